/*
 * Maps one VISITA_X_TURNOS pairing of a visit number and a shift number to and from a single-row
 * table. The schema is built once in the constructor, before SetTable or SetProperty reach columns
 * by name.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;



public class VISITA_X_TURNOS : Tabla
{
      public Int32 VISITA_ { get; set; }
      public Int32 TURNO_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow row = this.NewRow();
      
        row[EnumVISITA_X_TURNOS.VISITA_.ToString()] = VISITA_;
        row[EnumVISITA_X_TURNOS.TURNO_.ToString()] = TURNO_;
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // If r is null and the table holds no row, the Rows[0] lookup throws and the empty
            // catch leaves both properties as they were.
            if (r == null) r = Rows[0];
            VISITA_ = FuncionesComunes.NNInt32(r[EnumVISITA_X_TURNOS.VISITA_.ToString()]);
            TURNO_ = FuncionesComunes.NNInt32(r[EnumVISITA_X_TURNOS.TURNO_.ToString()]);
  
        }
        catch (Exception)
        { 
        }
    }

    public VISITA_X_TURNOS(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }
   
     private void Nueva()
    {
        
         TableName=EnumVISITA_X_TURNOS.VISITA_X_TURNOS.ToString();
      
         
      DataColumn dc;
 
      dc = Columns.Add(EnumVISITA_X_TURNOS.VISITA_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Número de visita";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumVISITA_X_TURNOS.TURNO_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Número de turno";
	  dc.AllowDBNull = false;
 
      // The key spans both columns, so one visit can pair with several shifts. For example, rows
      // (5, 1) and (5, 2) can coexist, while a second (5, 1) would break the key.
      DataColumn[] PrimaryKeyColumns = new DataColumn[2];
      PrimaryKeyColumns[0] = Columns[EnumVISITA_X_TURNOS.VISITA_.ToString()];
      PrimaryKeyColumns[1] = Columns[EnumVISITA_X_TURNOS.TURNO_.ToString()];
      PrimaryKey = PrimaryKeyColumns;
      
      Columns[EnumVISITA_X_TURNOS.VISITA_.ToString()].ExtendedProperties.Add("CategoriaForanea", EnumVISITAS.NUMINT_.ToString());
                 
    }


}
