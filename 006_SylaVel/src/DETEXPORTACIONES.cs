/*
 * Maps one export-detail record onto a single-row table and back. The constructor calls Nueva,
 * which defines eight typed columns, a NUMERO_ primary key and column metadata. SetTable copies
 * the public properties into a new sole row. SetProperty reads a row back into the properties.
 * Each string value passes through FuncionesComunes.Left with the same length as its column's
 * MaxLength.
 */
using Comunes;
using SylaVel;
using System.Data;

public class DETEXPORTACIONES : Tabla
{
	public int NUMERO_ { get ; set; }
	public int NUMEXP_ { get ; set; }
	public string NOMBRE_ { get ; set; }
	public string ARCHIV_ { get ; set; }
	public int TIPO_ { get ; set; }
	public string SQL_ { get ; set; }
	public string SEPARA_ { get ; set; }
	public bool SINCAB_ { get ; set; }

	public override void SetTable()
    {
		// Clearing first leaves exactly one row after each call, so the NUMERO_ primary key never
		// clashes with an earlier row.
		Rows.Clear();
		DataRow  fila  = NewRow();
		fila["NUMERO_"] = NUMERO_;
		fila["NUMEXP_"] = NUMEXP_;
		fila["NOMBRE_"] = FuncionesComunes.Left(NOMBRE_ , 50);
		fila["ARCHIV_"] = FuncionesComunes.Left(ARCHIV_ , 50);
		fila["TIPO_"] = TIPO_;
		// 10242 must stay equal to the SQL_ column's MaxLength set in Nueva, and each other Left
		// length likewise mirrors its column; a value longer than MaxLength makes the DataRow
		// assignment throw.
		fila["SQL_"] = FuncionesComunes.Left(SQL_ , 10242);
		fila["SEPARA_"] = FuncionesComunes.Left(SEPARA_ , 5);
		fila["SINCAB_"] = SINCAB_;
		Rows.Add(fila);
    }

    public override void SetProperty(DataRow r)
	{
		try
		{
			// A null argument means the table's own first row; with an empty table Rows[0] throws
			// and the catch leaves every property unchanged. A failure on a later column leaves
			// the earlier properties already overwritten.
			if (r == null) r = Rows[0];
			NUMERO_ = FuncionesComunes.NNInt32(r["NUMERO_"]);
			NUMEXP_ = FuncionesComunes.NNInt32(r["NUMEXP_"]);
			NOMBRE_ = FuncionesComunes.NNString(r["NOMBRE_"]);
			ARCHIV_ = FuncionesComunes.NNString(r["ARCHIV_"]);
			TIPO_ = FuncionesComunes.NNInt32(r["TIPO_"]);
			SQL_ = FuncionesComunes.NNString(r["SQL_"]);
			SEPARA_ = FuncionesComunes.NNString(r["SEPARA_"]);
			SINCAB_ = FuncionesComunes.NNBoolean(r["SINCAB_"]);
		}
		catch(System.Exception) { }
	}

    public DETEXPORTACIONES(Entorno ENr):base(ENr)
    {
		Nueva() ;
    }

	private void Nueva()
	{
		TableName = " DETEXPORTACIONES" ;
		DataColumn columna;

		columna = Columns.Add("NUMERO_", System.Type.GetType("System.Int32"));
		columna.Caption = "Numero" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("NUMEXP_", System.Type.GetType("System.Int32"));
		columna.Caption = "Exportacion" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("NOMBRE_", System.Type.GetType("System.String"));
		columna.Caption = "Nombre" ;
		columna.MaxLength = 50;
		this.NOMBRE_ = "";
		columna.AllowDBNull = false;
		columna = Columns.Add("ARCHIV_", System.Type.GetType("System.String"));
		columna.Caption = "Archivo" ;
		columna.MaxLength = 50;
		this.ARCHIV_ = "";
		columna.AllowDBNull = false;
		columna = Columns.Add("TIPO_", System.Type.GetType("System.Int32"));
		columna.Caption = "Tipo" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("SQL_", System.Type.GetType("System.String"));
		columna.Caption = "Sql" ;
		columna.MaxLength = 10242;
		this.SQL_ = "";
		columna = Columns.Add("SEPARA_", System.Type.GetType("System.String"));
		columna.Caption = "Separa" ;
		columna.MaxLength = 5;
		this.SEPARA_ = "";
		columna = Columns.Add("SINCAB_", System.Type.GetType("System.Boolean"));
		columna.Caption = "Sin cabecera" ;
		System.Data.DataColumn[] keys = new System.Data.DataColumn[1];
		keys[0] = Columns["NUMERO_"];
		this.PrimaryKey = keys;
		// ExtendedProperties.Add throws if the key already exists, and Columns.Add throws on a
		// repeated name, so Nueva may run only once per instance.
		this.Columns["NUMEXP_"].ExtendedProperties.Add("Parent_class", "NUMERO_");
	}

}
