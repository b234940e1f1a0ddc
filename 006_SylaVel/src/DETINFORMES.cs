/*
 * Maps a thirteen-field record onto a single-row table keyed on NUMINT_ rather than NUMERO_. The
 * constructor runs Nueva to add the typed columns, captions, lengths and metadata. SetTable clears
 * the table and adds one row built from the properties. SetProperty copies a row, or the first row
 * when given null, back into them. Short properties pair with Int16 columns and are read through
 * NNInt16, int properties through NNInt32.
 */
using Comunes;
using SylaVel;
using System.Data;

public class DETINFORMES : Tabla
{
	public int NUMINT_ { get ; set; }
	public int NUMERO_ { get ; set; }
	public string CODIGO_ { get ; set; }
	public string DESCRI_ { get ; set; }
	public string CUENTA_ { get ; set; }
	public string GRUPO_ { get ; set; }
	public string FORMUL_ { get ; set; }
	public string PORCEN_ { get ; set; }
	public short GRAFIC_ { get ; set; }
	public short SUBTOT_ { get ; set; }
	public int COLOR_ { get ; set; }
	public short UNIDAD_ { get ; set; }
	public short VISIBLE_ { get ; set; }

	public override void SetTable()
    {
		Rows.Clear();
		DataRow  fila  = NewRow();
		fila["NUMINT_"] = NUMINT_;
		fila["NUMERO_"] = NUMERO_;
		// Each Left length (10, 60, 12, 10, 250, 10) equals the MaxLength of its column in Nueva;
		// if a limit here were larger than the column's, a longer value would make the DataRow
		// assignment throw an ArgumentException.
		fila["CODIGO_"] = FuncionesComunes.Left(CODIGO_ , 10);
		fila["DESCRI_"] = FuncionesComunes.Left(DESCRI_ , 60);
		fila["CUENTA_"] = FuncionesComunes.Left(CUENTA_ , 12);
		fila["GRUPO_"] = FuncionesComunes.Left(GRUPO_ , 10);
		fila["FORMUL_"] = FuncionesComunes.Left(FORMUL_ , 250);
		fila["PORCEN_"] = FuncionesComunes.Left(PORCEN_ , 10);
		// GRAFIC_, SUBTOT_, UNIDAD_ and VISIBLE_ are short properties written into Int16 columns,
		// so no narrowing happens here.
		fila["GRAFIC_"] = GRAFIC_;
		fila["SUBTOT_"] = SUBTOT_;
		fila["COLOR_"] = COLOR_;
		fila["UNIDAD_"] = UNIDAD_;
		fila["VISIBLE_"] = VISIBLE_;
		Rows.Add(fila);
    }

    public override void SetProperty(DataRow r)
	{
		try
		{
			// With an empty table and a null argument, Rows[0] throws and the catch returns
			// silently with the properties untouched. A failure on a later column leaves the
			// earlier properties already changed.
			if (r == null) r = Rows[0];
			NUMINT_ = FuncionesComunes.NNInt32(r["NUMINT_"]);
			NUMERO_ = FuncionesComunes.NNInt32(r["NUMERO_"]);
			CODIGO_ = FuncionesComunes.NNString(r["CODIGO_"]);
			DESCRI_ = FuncionesComunes.NNString(r["DESCRI_"]);
			CUENTA_ = FuncionesComunes.NNString(r["CUENTA_"]);
			GRUPO_ = FuncionesComunes.NNString(r["GRUPO_"]);
			FORMUL_ = FuncionesComunes.NNString(r["FORMUL_"]);
			PORCEN_ = FuncionesComunes.NNString(r["PORCEN_"]);
			GRAFIC_ = FuncionesComunes.NNInt16(r["GRAFIC_"]);
			SUBTOT_ = FuncionesComunes.NNInt16(r["SUBTOT_"]);
			COLOR_ = FuncionesComunes.NNInt32(r["COLOR_"]);
			UNIDAD_ = FuncionesComunes.NNInt16(r["UNIDAD_"]);
			VISIBLE_ = FuncionesComunes.NNInt16(r["VISIBLE_"]);
		}
		catch(System.Exception) { }
	}

    public DETINFORMES(Entorno ENr):base(ENr)
    {
		Nueva() ;
    }

	private void Nueva()
	{
		TableName = " DETINFORMES" ;
		DataColumn columna;

		columna = Columns.Add("NUMINT_", System.Type.GetType("System.Int32"));
		// This key column gets an empty caption, unlike every other column here.
		columna.Caption = "" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("NUMERO_", System.Type.GetType("System.Int32"));
		columna.Caption = "Numero" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("CODIGO_", System.Type.GetType("System.String"));
		columna.Caption = "Codigo" ;
		columna.MaxLength = 10;
		this.CODIGO_ = "";
		columna.AllowDBNull = false;
		columna = Columns.Add("DESCRI_", System.Type.GetType("System.String"));
		columna.Caption = "Descripcion" ;
		columna.MaxLength = 60;
		this.DESCRI_ = "";
		columna.AllowDBNull = false;
		columna = Columns.Add("CUENTA_", System.Type.GetType("System.String"));
		columna.Caption = "Cuenta" ;
		columna.MaxLength = 12;
		this.CUENTA_ = "";
		columna.AllowDBNull = false;
		columna = Columns.Add("GRUPO_", System.Type.GetType("System.String"));
		columna.Caption = "Grupo" ;
		columna.MaxLength = 10;
		this.GRUPO_ = "";
		columna.AllowDBNull = false;
		columna = Columns.Add("FORMUL_", System.Type.GetType("System.String"));
		columna.Caption = "Formula" ;
		columna.MaxLength = 250;
		this.FORMUL_ = "";
		columna.AllowDBNull = false;
		columna = Columns.Add("PORCEN_", System.Type.GetType("System.String"));
		columna.Caption = "Porcentaje" ;
		columna.MaxLength = 10;
		// PORCEN_ is the only string column left nullable; the five string columns before it
		// reject DBNull.
		this.PORCEN_ = "";
		columna = Columns.Add("GRAFIC_", System.Type.GetType("System.Int16"));
		columna.Caption = "Grafica" ;
		columna = Columns.Add("SUBTOT_", System.Type.GetType("System.Int16"));
		columna.Caption = "Subtotal" ;
		columna = Columns.Add("COLOR_", System.Type.GetType("System.Int32"));
		columna.Caption = "Color" ;
		columna = Columns.Add("UNIDAD_", System.Type.GetType("System.Int16"));
		columna.Caption = "Unidad" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("VISIBLE_", System.Type.GetType("System.Int16"));
		columna.Caption = "Visible" ;
		// NUMINT_ alone is the key, so NUMERO_ values may repeat across rows of this table.
		System.Data.DataColumn[] keys = new System.Data.DataColumn[1];
		keys[0] = Columns["NUMINT_"];
		this.PrimaryKey = keys;
		// CUENTA_ gets a Padre_destino entry, a different key from the Parent_class entries on
		// NUMERO_ and UNIDAD_; this class stores both and reads neither.
		this.Columns["CUENTA_"].ExtendedProperties.Add("Padre_destino", "CUENTA_");
		this.Columns["NUMERO_"].ExtendedProperties.Add("Parent_class", "NUMERO_");
		this.Columns["UNIDAD_"].ExtendedProperties.Add("Parent_class", "NUMERO_");
	}

}
