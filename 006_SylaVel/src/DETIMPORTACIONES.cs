/*
 * Holds one import-detail record in a single-row table. The constructor's call to Nueva defines
 * six columns keyed on NUMERO_. SetTable writes the properties as the sole row, and SetProperty
 * reads a given row, or the first row when passed null, back into them. TABLA_ and ACCION_ go
 * through FuncionesComunes.Left with 20, matching their MaxLength.
 */
using Comunes;
using SylaVel;
using System.Data;

public class DETIMPORTACIONES : Tabla
{
	public int NUMERO_ { get ; set; }
	public int NUMIMP_ { get ; set; }
	public int NUMARC_ { get ; set; }
	public string TABLA_ { get ; set; }
	public string ACCION_ { get ; set; }
	public int ORDEN_ { get ; set; }

	public override void SetTable()
    {
		Rows.Clear();
		DataRow  fila  = NewRow();
		fila["NUMERO_"] = NUMERO_;
		fila["NUMIMP_"] = NUMIMP_;
		fila["NUMARC_"] = NUMARC_;
		fila["TABLA_"] = FuncionesComunes.Left(TABLA_ , 20);
		fila["ACCION_"] = FuncionesComunes.Left(ACCION_ , 20);
		fila["ORDEN_"] = ORDEN_;
		Rows.Add(fila);
    }

    public override void SetProperty(DataRow r)
	{
		try
		{
			// With no row passed and an empty table, Rows[0] throws; the empty catch swallows this
			// and the properties keep their prior values.
			if (r == null) r = Rows[0];
			NUMERO_ = FuncionesComunes.NNInt32(r["NUMERO_"]);
			NUMIMP_ = FuncionesComunes.NNInt32(r["NUMIMP_"]);
			NUMARC_ = FuncionesComunes.NNInt32(r["NUMARC_"]);
			TABLA_ = FuncionesComunes.NNString(r["TABLA_"]);
			ACCION_ = FuncionesComunes.NNString(r["ACCION_"]);
			ORDEN_ = FuncionesComunes.NNInt32(r["ORDEN_"]);
		}
		catch(System.Exception) { }
	}

    public DETIMPORTACIONES(Entorno ENr):base(ENr)
    {
		Nueva() ;
    }

	private void Nueva()
	{
		TableName = " DETIMPORTACIONES" ;
		DataColumn columna;

		columna = Columns.Add("NUMERO_", System.Type.GetType("System.Int32"));
		columna.Caption = "Numero" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("NUMIMP_", System.Type.GetType("System.Int32"));
		columna.Caption = "Importacion" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("NUMARC_", System.Type.GetType("System.Int32"));
		columna.Caption = "Archivo" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("TABLA_", System.Type.GetType("System.String"));
		columna.Caption = "Tabla" ;
		columna.MaxLength = 20;
		// String properties start as empty text here, while the int properties keep 0 until
		// assigned.
		this.TABLA_ = "";
		columna = Columns.Add("ACCION_", System.Type.GetType("System.String"));
		columna.Caption = "Accion" ;
		columna.MaxLength = 20;
		this.ACCION_ = "";
		columna = Columns.Add("ORDEN_", System.Type.GetType("System.Int32"));
		columna.Caption = "Orden" ;
		System.Data.DataColumn[] keys = new System.Data.DataColumn[1];
		keys[0] = Columns["NUMERO_"];
		this.PrimaryKey = keys;
		// NUMARC_ and NUMIMP_ both carry a Parent_class entry naming NUMERO_; this class only
		// stores that metadata and never reads it.
		this.Columns["NUMARC_"].ExtendedProperties.Add("Parent_class", "NUMERO_");
		this.Columns["NUMIMP_"].ExtendedProperties.Add("Parent_class", "NUMERO_");
	}

}
