/*
 * Maps one ZONAS record (a zone number and a name) between typed properties and a single-row
 * table. Nueva declares the schema in the constructor, before any column is accessed by name.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;



public class ZONAS : Tabla
{
      public Int16 NUMERO_ { get; set; }
      public String NOMBRE_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow row = this.NewRow();
      
        row[EnumZONAS.NUMERO_.ToString()] = NUMERO_;
        // The 40 given to Left matches NOMBRE_'s MaxLength in Nueva.
        row[EnumZONAS.NOMBRE_.ToString()] = FuncionesComunes.Left(NOMBRE_,40);
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument reads the first held row, and an empty table makes the lookup throw
            // into the empty catch.
            if (r == null) r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt16(r[EnumZONAS.NUMERO_.ToString()]);
            NOMBRE_ = FuncionesComunes.NNString(r[EnumZONAS.NOMBRE_.ToString()]);
  
        }
        catch (Exception)
        { 
        }
    }

    public ZONAS(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }
   
     private void Nueva()
    {
        
         TableName=EnumZONAS.ZONAS.ToString();
      
         
      DataColumn dc;
 
      dc = Columns.Add(EnumZONAS.NUMERO_.ToString(), Type.GetType("System.Int16"));
	  dc.Caption = "Número de zona";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumZONAS.NOMBRE_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Nombre";
	  dc.MaxLength = 40;
	  NOMBRE_= "";
	  // Both columns reject DBNull, and NOMBRE_ starts as empty text so a new object still
	  // supplies a non-null name.
	  dc.AllowDBNull = false;
 
      DataColumn[] PrimaryKeyColumns = new DataColumn[1];
      PrimaryKeyColumns[0] = Columns[EnumZONAS.NUMERO_.ToString()];
      PrimaryKey = PrimaryKeyColumns;
      
                 
    }


}
