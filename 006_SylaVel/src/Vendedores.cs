/*
 * Maps one VENDEDORES record of sixteen columns between typed properties and a single-row table.
 * The constructor runs Nueva, which declares the columns, captions, length limits and key, and
 * starts every string property at empty text. SetTable then writes the properties into a freshly
 * cleared row, and SetProperty reads them back from a given row or from the first held one. Each
 * length passed to FuncionesComunes.Left in SetTable matches that column's MaxLength in Nueva, so
 * the two places must change together when a limit changes.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;



public class VENDEDORES : Tabla
{
      public Int16 NUMERO_ { get; set; }
      public String NOMBRE_ { get; set; }
      public Boolean DESHAB_ { get; set; }
      public String FORMU1_ { get; set; }
      public String FORMU2_ { get; set; }
      public Decimal FACTOR_ { get; set; }
      public Int16 USUARI_ { get; set; }
      public String CATEGO_ { get; set; }
      public DateTime FECING_ { get; set; }
      public String TAREA_ { get; set; }
      public String PRODUC_ { get; set; }
      public String ZONA_ { get; set; }
      public String MAIL_ { get; set; }
      public Int16 PERMISO_ { get; set; }
      public String PASSWD_ { get; set; }
      public DateTime ACTIVO_ { get; set; }

    public override void SetTable()
    {
        // Only one row is kept, because earlier rows are dropped before the new one is built.
        Rows.Clear();
        DataRow row = this.NewRow();
      
        row[EnumVENDEDORES.NUMERO_.ToString()] = NUMERO_;
        // Each string goes through Left with its column limit, for example NOMBRE_ with 40 and
        // MAIL_ with 250, matching the MaxLength values in Nueva.
        row[EnumVENDEDORES.NOMBRE_.ToString()] = FuncionesComunes.Left(NOMBRE_,40);
        row[EnumVENDEDORES.DESHAB_.ToString()] = DESHAB_;
        row[EnumVENDEDORES.FORMU1_.ToString()] = FuncionesComunes.Left(FORMU1_,100);
        row[EnumVENDEDORES.FORMU2_.ToString()] = FuncionesComunes.Left(FORMU2_,100);
        row[EnumVENDEDORES.FACTOR_.ToString()] = FACTOR_;
        row[EnumVENDEDORES.USUARI_.ToString()] = USUARI_;
        row[EnumVENDEDORES.CATEGO_.ToString()] = FuncionesComunes.Left(CATEGO_,40);
        // FECING_ and ACTIVO_ are DateTime values, so an object whose dates were never set writes
        // DateTime's default value instead of DBNull.
        row[EnumVENDEDORES.FECING_.ToString()] = FECING_;
        row[EnumVENDEDORES.TAREA_.ToString()] = FuncionesComunes.Left(TAREA_,40);
        row[EnumVENDEDORES.PRODUC_.ToString()] = FuncionesComunes.Left(PRODUC_,100);
        row[EnumVENDEDORES.ZONA_.ToString()] = FuncionesComunes.Left(ZONA_,40);
        row[EnumVENDEDORES.MAIL_.ToString()] = FuncionesComunes.Left(MAIL_,250);
        row[EnumVENDEDORES.PERMISO_.ToString()] = PERMISO_;
        row[EnumVENDEDORES.PASSWD_.ToString()] = FuncionesComunes.Left(PASSWD_,100);
        row[EnumVENDEDORES.ACTIVO_.ToString()] = ACTIVO_;
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument reads the first held row; if there is none, the lookup throws and
            // the empty catch swallows the exception. A failure partway through stops in the same
            // way, so earlier properties are updated and later ones stay as they were.
            if (r == null) r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt16(r[EnumVENDEDORES.NUMERO_.ToString()]);
            NOMBRE_ = FuncionesComunes.NNString(r[EnumVENDEDORES.NOMBRE_.ToString()]);
            DESHAB_ = FuncionesComunes.NNBoolean(r[EnumVENDEDORES.DESHAB_.ToString()]);
            FORMU1_ = FuncionesComunes.NNString(r[EnumVENDEDORES.FORMU1_.ToString()]);
            FORMU2_ = FuncionesComunes.NNString(r[EnumVENDEDORES.FORMU2_.ToString()]);
            FACTOR_ = FuncionesComunes.NNDecimal(r[EnumVENDEDORES.FACTOR_.ToString()]);
            USUARI_ = FuncionesComunes.NNInt16(r[EnumVENDEDORES.USUARI_.ToString()]);
            CATEGO_ = FuncionesComunes.NNString(r[EnumVENDEDORES.CATEGO_.ToString()]);
            FECING_ = FuncionesComunes.NNDateTime(r[EnumVENDEDORES.FECING_.ToString()]);
            TAREA_ = FuncionesComunes.NNString(r[EnumVENDEDORES.TAREA_.ToString()]);
            PRODUC_ = FuncionesComunes.NNString(r[EnumVENDEDORES.PRODUC_.ToString()]);
            ZONA_ = FuncionesComunes.NNString(r[EnumVENDEDORES.ZONA_.ToString()]);
            MAIL_ = FuncionesComunes.NNString(r[EnumVENDEDORES.MAIL_.ToString()]);
            PERMISO_ = FuncionesComunes.NNInt16(r[EnumVENDEDORES.PERMISO_.ToString()]);
            PASSWD_ = FuncionesComunes.NNString(r[EnumVENDEDORES.PASSWD_.ToString()]);
            ACTIVO_ = FuncionesComunes.NNDateTime(r[EnumVENDEDORES.ACTIVO_.ToString()]);
  
        }
        catch (Exception)
        { 
        }
    }

    /// <summary>
    /// Building the schema in the constructor makes sure the named columns exist before SetTable or
    /// SetProperty index into them.
    /// </summary>
    public VENDEDORES(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }
   
     private void Nueva()
    {
        
         TableName=EnumVENDEDORES.VENDEDORES.ToString();
      
         
      DataColumn dc;
 
      // NUMERO_, NOMBRE_ and PERMISO_ are the columns declared to reject DBNull, and NUMERO_ is
      // also the key.
      dc = Columns.Add(EnumVENDEDORES.NUMERO_.ToString(), Type.GetType("System.Int16"));
	  dc.Caption = "Número de vendedor ";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumVENDEDORES.NOMBRE_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Nombre y Apellido";
	  dc.MaxLength = 40;
	  // Setting the property to empty here, as Nueva does for every string column, means a new
	  // object hands SetTable empty text instead of null.
	  NOMBRE_= "";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumVENDEDORES.DESHAB_.ToString(), Type.GetType("System.Boolean"));
	  dc.Caption = "Deshabilitar el vendedor";
 
      dc = Columns.Add(EnumVENDEDORES.FORMU1_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Primera fórmula a aplicar";
	  dc.MaxLength = 100;
	  FORMU1_= "";
 
      dc = Columns.Add(EnumVENDEDORES.FORMU2_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Segunda fórmula a aplicar";
	  dc.MaxLength = 100;
	  FORMU2_= "";
 
      dc = Columns.Add(EnumVENDEDORES.FACTOR_.ToString(), Type.GetType("System.Decimal"));
	  dc.Caption = "Factor de multiplicación";
 
      dc = Columns.Add(EnumVENDEDORES.USUARI_.ToString(), Type.GetType("System.Int16"));
	  dc.Caption = "Número de usuario";
 
      dc = Columns.Add(EnumVENDEDORES.CATEGO_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Categoría";
	  dc.MaxLength = 40;
	  CATEGO_= "";
 
      dc = Columns.Add(EnumVENDEDORES.FECING_.ToString(), Type.GetType("System.DateTime"));
	  dc.Caption = "Fecha de ingreso";
 
      dc = Columns.Add(EnumVENDEDORES.TAREA_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Tarea a realizar por el vendedor";
	  dc.MaxLength = 40;
	  TAREA_= "";
 
      dc = Columns.Add(EnumVENDEDORES.PRODUC_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Productos que vende el vendedor";
	  dc.MaxLength = 100;
	  PRODUC_= "";
 
      dc = Columns.Add(EnumVENDEDORES.ZONA_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Código de la zona de venta";
	  dc.MaxLength = 40;
	  ZONA_= "";
 
      dc = Columns.Add(EnumVENDEDORES.MAIL_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Dirección de correo electrónico";
	  dc.MaxLength = 250;
	  MAIL_= "";
 
      dc = Columns.Add(EnumVENDEDORES.PERMISO_.ToString(), Type.GetType("System.Int16"));
	  dc.Caption = "Permiso de vendedor";
	  dc.AllowDBNull = false;
 
      dc = Columns.Add(EnumVENDEDORES.PASSWD_.ToString(), Type.GetType("System.String"));
	  dc.Caption = "Contraseña al iniciar Vendedores Web";
	  dc.MaxLength = 100;
	  PASSWD_= "";
 
      dc = Columns.Add(EnumVENDEDORES.ACTIVO_.ToString(), Type.GetType("System.DateTime"));
	  dc.Caption = "Activo";
 
      // A single-column key on NUMERO_ keeps seller numbers unique within the table.
      DataColumn[] PrimaryKeyColumns = new DataColumn[1];
      PrimaryKeyColumns[0] = Columns[EnumVENDEDORES.NUMERO_.ToString()];
      PrimaryKey = PrimaryKeyColumns;
      
      // PERMISO_ is the only column in this table tagged with a CategoriaForanea extended
      // property, and its value is the NUMERO_ column name.
      Columns[EnumVENDEDORES.PERMISO_.ToString()].ExtendedProperties.Add("CategoriaForanea", EnumVENDEDORES.NUMERO_.ToString());
                 
    }


}
