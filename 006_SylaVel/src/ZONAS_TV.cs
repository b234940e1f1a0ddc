/*
 * Maps one ZONAS_TV record (a zone number, a name and a count captioned as audio connections)
 * between typed properties and a single-row table built in the constructor.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;



public class ZONAS_TV : Tabla
{
      /// <summary>
      /// Unlike in ZONAS, the zone number here is an Int32, matching the Int32 column declared in
      /// Nueva.
      /// </summary>
      public Int32 NUMERO_ { get; set; }
      public String NOMBRE_ { get; set; }
      public Int16 CONAUD_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow row = this.NewRow();
      
        row[EnumZONAS_TV.NUMERO_.ToString()] = NUMERO_;
        // NOMBRE_ uses a limit of 100 here, matching its MaxLength in Nueva and differing from the
        // 40 used in ZONAS.
        row[EnumZONAS_TV.NOMBRE_.ToString()] = FuncionesComunes.Left(NOMBRE_,100);
        row[EnumZONAS_TV.CONAUD_.ToString()] = CONAUD_;
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // Given null, the first held row is read; an empty table throws inside the try, and
            // the properties keep their values.
            if (r == null) r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt32(r[EnumZONAS_TV.NUMERO_.ToString()]);
            NOMBRE_ = FuncionesComunes.NNString(r[EnumZONAS_TV.NOMBRE_.ToString()]);
            CONAUD_ = FuncionesComunes.NNInt16(r[EnumZONAS_TV.CONAUD_.ToString()]);
  
        }
        catch (Exception)
        { 
        }
    }

    public ZONAS_TV(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }
   
     private void Nueva()
    {
        
         TableName=EnumZONAS_TV.ZONAS_TV.ToString();
      
         
      DataColumn dc;
 
      dc = Columns.Add(EnumZONAS_TV.NUMERO_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Número de zona";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumZONAS_TV.NOMBRE_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Nombre";
	  dc.MaxLength = 100;
	  NOMBRE_= "";
 
      dc = Columns.Add(EnumZONAS_TV.CONAUD_.ToString(), Type.GetType("System.Int16"));
	  dc.Caption = "Conexiones de audio";
 
      // Only NUMERO_ rejects DBNull and forms the key, while NOMBRE_ and CONAUD_ accept DBNull.
      DataColumn[] PrimaryKeyColumns = new DataColumn[1];
      PrimaryKeyColumns[0] = Columns[EnumZONAS_TV.NUMERO_.ToString()];
      PrimaryKey = PrimaryKeyColumns;
      
                 
    }


}
