/*
 * Maps one VISITAS_MOV record between typed properties and a single-row table. The constructor
 * builds the column schema through Nueva, SetTable copies the properties into a freshly cleared
 * row, and SetProperty reads them back from a given row or from the first held row. Nueva must run
 * before either of the other two, because both look up columns by names taken from
 * EnumVISITAS_MOV, and a missing column makes the row indexer throw.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;



public class VISITAS_MOV : Tabla
{
      public Int32 NUMINT_ { get; set; }
      public Int32 VISITA_ { get; set; }
      public DateTime FECHA_ { get; set; }
      public TimeSpan HORA_ { get; set; }
      public Int32 ESTADO_ { get; set; }
      public Int32 ZONATV_ { get; set; }
      public Int16 USUARI_ { get; set; }
      public Int32 NROBOX_ { get; set; }
      public Boolean SHOWTV_ { get; set; }

    public override void SetTable()
    {
        // Clearing first means the table never holds more than this one row after the call, so a
        // second SetTable replaces the row rather than appending to it.
        Rows.Clear();
        DataRow row = this.NewRow();
      
        row[EnumVISITAS_MOV.NUMINT_.ToString()] = NUMINT_;
        row[EnumVISITAS_MOV.VISITA_.ToString()] = VISITA_;
        row[EnumVISITAS_MOV.FECHA_.ToString()] = FECHA_;
        row[EnumVISITAS_MOV.HORA_.ToString()] = HORA_;
        row[EnumVISITAS_MOV.ESTADO_.ToString()] = ESTADO_;
        row[EnumVISITAS_MOV.ZONATV_.ToString()] = ZONATV_;
        row[EnumVISITAS_MOV.USUARI_.ToString()] = USUARI_;
        row[EnumVISITAS_MOV.NROBOX_.ToString()] = NROBOX_;
        row[EnumVISITAS_MOV.SHOWTV_.ToString()] = SHOWTV_;
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument falls back to the first held row, so SetProperty(null) only works
            // after SetTable or a load has put a row in place. With no rows the lookup throws, and
            // the empty catch swallows it, leaving every property unchanged.
            if (r == null) r = Rows[0];
            NUMINT_ = FuncionesComunes.NNInt32(r[EnumVISITAS_MOV.NUMINT_.ToString()]);
            VISITA_ = FuncionesComunes.NNInt32(r[EnumVISITAS_MOV.VISITA_.ToString()]);
            FECHA_ = FuncionesComunes.NNDateTime(r[EnumVISITAS_MOV.FECHA_.ToString()]);
            HORA_ = FuncionesComunes.NNTimeSpan(r[EnumVISITAS_MOV.HORA_.ToString()]);
            ESTADO_ = FuncionesComunes.NNInt32(r[EnumVISITAS_MOV.ESTADO_.ToString()]);
            ZONATV_ = FuncionesComunes.NNInt32(r[EnumVISITAS_MOV.ZONATV_.ToString()]);
            USUARI_ = FuncionesComunes.NNInt16(r[EnumVISITAS_MOV.USUARI_.ToString()]);
            NROBOX_ = FuncionesComunes.NNInt32(r[EnumVISITAS_MOV.NROBOX_.ToString()]);
            // An exception on any column stops the copy at that point, so the properties assigned
            // before it keep their new values and the later ones keep their old values.
            SHOWTV_ = FuncionesComunes.NNBoolean(r[EnumVISITAS_MOV.SHOWTV_.ToString()]);
  
        }
        catch (Exception)
        { 
        }
    }

    public VISITAS_MOV(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }
   
     private void Nueva()
    {
        
         TableName=EnumVISITAS_MOV.VISITAS_MOV.ToString();
      
         
      DataColumn dc;
 
      // NUMINT_ and USUARI_ are the only columns here that reject DBNull. Their int and short
      // properties can't be null, so SetTable always gives them a value.
      dc = Columns.Add(EnumVISITAS_MOV.NUMINT_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Número interno";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumVISITAS_MOV.VISITA_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Número de visita";
 
      dc = Columns.Add(EnumVISITAS_MOV.FECHA_.ToString(), Type.GetType("System.DateTime"));
	  dc.Caption = "Fecha";
 
      dc = Columns.Add(EnumVISITAS_MOV.HORA_.ToString(), Type.GetType("System.TimeSpan"));
	  dc.Caption = "Horario de visita";
 
      dc = Columns.Add(EnumVISITAS_MOV.ESTADO_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Estado visto por el cliente";
 
      dc = Columns.Add(EnumVISITAS_MOV.ZONATV_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Zona de TV";
 
      dc = Columns.Add(EnumVISITAS_MOV.USUARI_.ToString(), Type.GetType("System.Int16"));
	  dc.Caption = "Número de usuario";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumVISITAS_MOV.NROBOX_.ToString(), Type.GetType("System.Int32"));
	  dc.Caption = "Número de box";
 
      dc = Columns.Add(EnumVISITAS_MOV.SHOWTV_.ToString(), Type.GetType("System.Boolean"));
	  dc.Caption = "Mostrar en TV";
 
      // NUMINT_ alone forms the key, so two rows can't share an internal number.
      DataColumn[] PrimaryKeyColumns = new DataColumn[1];
      PrimaryKeyColumns[0] = Columns[EnumVISITAS_MOV.NUMINT_.ToString()];
      PrimaryKey = PrimaryKeyColumns;
      
      // These lines add a CategoriaForanea extended property to four columns, each holding a
      // column-name string taken from an enum. They don't change how rows are stored or checked in
      // this table.
      Columns[EnumVISITAS_MOV.ESTADO_.ToString()].ExtendedProperties.Add("CategoriaForanea", EnumVENDEDORES.NUMERO_.ToString());
      Columns[EnumVISITAS_MOV.USUARI_.ToString()].ExtendedProperties.Add("CategoriaForanea", EnumVENDEDORES.NUMERO_.ToString());
      Columns[EnumVISITAS_MOV.VISITA_.ToString()].ExtendedProperties.Add("CategoriaForanea", EnumVISITAS_MOV.NUMINT_.ToString());
      Columns[EnumVISITAS_MOV.ZONATV_.ToString()].ExtendedProperties.Add("CategoriaForanea", EnumZONAS_TV.NUMERO_.ToString());
                 
    }


}
