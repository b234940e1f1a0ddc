/*
 * Uses the same single-row mapping for a four-field record. Nueva builds the schema with NUMERO_
 * as the key, SetTable writes the properties as the table's only row, and SetProperty copies a row
 * back, reading NUMFAL_ through NNInt16 to match its short property and Int16 column.
 */
using Comunes;
using SylaVel;
using System.Data;

public class DETFALLASOR : Tabla
{
	public int NUMERO_ { get ; set; }
	public int ORDREP_ { get ; set; }
	public short NUMFAL_ { get ; set; }
	public string DESCRI_ { get ; set; }

	public override void SetTable()
    {
		Rows.Clear();
		DataRow  fila  = NewRow();
		fila["NUMERO_"] = NUMERO_;
		fila["ORDREP_"] = ORDREP_;
		fila["NUMFAL_"] = NUMFAL_;
		fila["DESCRI_"] = FuncionesComunes.Left(DESCRI_ , 250);
		Rows.Add(fila);
    }

    public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null) r = Rows[0];
			NUMERO_ = FuncionesComunes.NNInt32(r["NUMERO_"]);
			ORDREP_ = FuncionesComunes.NNInt32(r["ORDREP_"]);
			NUMFAL_ = FuncionesComunes.NNInt16(r["NUMFAL_"]);
			DESCRI_ = FuncionesComunes.NNString(r["DESCRI_"]);
		}
		catch(System.Exception) { }
	}

    public DETFALLASOR(Entorno ENr):base(ENr)
    {
		Nueva() ;
    }

	private void Nueva()
	{
		TableName = " DETFALLASOR" ;
		DataColumn columna;

		columna = Columns.Add("NUMERO_", System.Type.GetType("System.Int32"));
		columna.Caption = "Numero" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("ORDREP_", System.Type.GetType("System.Int32"));
		columna.Caption = "Orden" ;
		// ORDREP_, NUMFAL_ and DESCRI_ are left nullable, unlike NUMERO_, which is also forced
		// non-null by being the primary key.
		columna = Columns.Add("NUMFAL_", System.Type.GetType("System.Int16"));
		columna.Caption = "Falla" ;
		columna = Columns.Add("DESCRI_", System.Type.GetType("System.String"));
		columna.Caption = "Descripcion" ;
		columna.MaxLength = 250;
		this.DESCRI_ = "";
		System.Data.DataColumn[] keys = new System.Data.DataColumn[1];
		keys[0] = Columns["NUMERO_"];
		this.PrimaryKey = keys;
		// Each ExtendedProperties.Add throws on a key that is already present, so Nueva must run
		// only once per instance, as the constructor does.
		this.Columns["NUMFAL_"].ExtendedProperties.Add("Parent_class", "NUMERO_");
		this.Columns["ORDREP_"].ExtendedProperties.Add("Parent_class", "NUMERO_");
	}

}
