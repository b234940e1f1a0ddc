/*
 * Maps one VISITAS record (an internal number, a reason number and a code) between typed
 * properties and a single-row table. The constructor builds the schema before SetTable or
 * SetProperty use it.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;



public class VISITAS : Tabla
{
      public Int32 NUMINT_ { get; set; }
      public Int32 MOTIVO_ { get; set; }
      public String CODIGO_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow row = this.NewRow();
      
        row[EnumVISITAS.NUMINT_.ToString()] = NUMINT_;
        row[EnumVISITAS.MOTIVO_.ToString()] = MOTIVO_;
        // CODIGO_ is passed to Left with 10, the same limit set as MaxLength on its column in
        // Nueva.
        row[EnumVISITAS.CODIGO_.ToString()] = FuncionesComunes.Left(CODIGO_,10);
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument reads the first held row; if there is none, the exception is
            // swallowed and no property changes.
            if (r == null) r = Rows[0];
            NUMINT_ = FuncionesComunes.NNInt32(r[EnumVISITAS.NUMINT_.ToString()]);
            MOTIVO_ = FuncionesComunes.NNInt32(r[EnumVISITAS.MOTIVO_.ToString()]);
            CODIGO_ = FuncionesComunes.NNString(r[EnumVISITAS.CODIGO_.ToString()]);
  
        }
        catch (Exception)
        { 
        }
    }

    public VISITAS(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }
   
     private void Nueva()
    {
        
         TableName=EnumVISITAS.VISITAS.ToString();
      
         
      DataColumn dc;
 
      dc = Columns.Add(EnumVISITAS.NUMINT_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Número interno";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumVISITAS.MOTIVO_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Número de motivo";
 
      dc = Columns.Add(EnumVISITAS.CODIGO_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Código del PDV";
	  dc.MaxLength = 10;
	  // Starting CODIGO_ at empty keeps a new object from handing null to SetTable.
	  CODIGO_= "";
 
      // NUMINT_ is the only key column and the only one that rejects DBNull.
      DataColumn[] PrimaryKeyColumns = new DataColumn[1];
      PrimaryKeyColumns[0] = Columns[EnumVISITAS.NUMINT_.ToString()];
      PrimaryKey = PrimaryKeyColumns;
      
      Columns[EnumVISITAS.MOTIVO_.ToString()].ExtendedProperties.Add("CategoriaForanea", EnumVENDEDORES.NUMERO_.ToString());
                 
    }


}
