/*
 * Keeps one record with decimal amount columns as a single-row table. Nueva builds the schema and
 * a two-column key, SetTable replaces the table's contents with one row built from the properties,
 * and SetProperty fills the properties from a row through the NN conversion helpers. No column
 * holds a string, so no value passes through Left.
 */
using Comunes;
using SylaVel;
using System.Data;

public class DETIMPUESTOS : Tabla
{
	public int ASIENTO_ { get ; set; }
	public int NUMIMP_ { get ; set; }
	public decimal BASEIM_ { get ; set; }
	public decimal ALICUO_ { get ; set; }
	public decimal MONTO_ { get ; set; }
	public int LIQPRO_ { get ; set; }

	public override void SetTable()
    {
		Rows.Clear();
		DataRow  fila  = NewRow();
		fila["ASIENTO_"] = ASIENTO_;
		fila["NUMIMP_"] = NUMIMP_;
		fila["BASEIM_"] = BASEIM_;
		fila["ALICUO_"] = ALICUO_;
		fila["MONTO_"] = MONTO_;
		fila["LIQPRO_"] = LIQPRO_;
		Rows.Add(fila);
    }

    public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null) r = Rows[0];
			ASIENTO_ = FuncionesComunes.NNInt32(r["ASIENTO_"]);
			NUMIMP_ = FuncionesComunes.NNInt32(r["NUMIMP_"]);
			BASEIM_ = FuncionesComunes.NNDecimal(r["BASEIM_"]);
			ALICUO_ = FuncionesComunes.NNDecimal(r["ALICUO_"]);
			MONTO_ = FuncionesComunes.NNDecimal(r["MONTO_"]);
			LIQPRO_ = FuncionesComunes.NNInt32(r["LIQPRO_"]);
		}
		catch(System.Exception) { }
	}

    public DETIMPUESTOS(Entorno ENr):base(ENr)
    {
		Nueva() ;
    }

	private void Nueva()
	{
		TableName = " DETIMPUESTOS" ;
		DataColumn columna;

		columna = Columns.Add("ASIENTO_", System.Type.GetType("System.Int32"));
		columna.Caption = "Asiento" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("NUMIMP_", System.Type.GetType("System.Int32"));
		columna.Caption = "Impuesto" ;
		columna.AllowDBNull = false;
		columna = Columns.Add("BASEIM_", System.Type.GetType("System.Decimal"));
		columna.Caption = "Base imp." ;
		columna = Columns.Add("ALICUO_", System.Type.GetType("System.Decimal"));
		columna.Caption = "Alicuota" ;
		columna = Columns.Add("MONTO_", System.Type.GetType("System.Decimal"));
		columna.Caption = "Monto" ;
		columna = Columns.Add("LIQPRO_", System.Type.GetType("System.Int32"));
		columna.Caption = "Liq. Prov." ;
		// The key is the pair ASIENTO_, NUMIMP_. Rows (5, 1) and (5, 2) may coexist in this table,
		// but adding a second (5, 1) raises a ConstraintException.
		System.Data.DataColumn[] keys = new System.Data.DataColumn[2];
		keys[0] = Columns["ASIENTO_"];
		keys[1] = Columns["NUMIMP_"];
		this.PrimaryKey = keys;
		// ASIENTO_'s Parent_class entry names NFA_ASIENTOS, while NUMIMP_'s names NUMERO_.
		this.Columns["ASIENTO_"].ExtendedProperties.Add("Parent_class", "NFA_ASIENTOS");
		this.Columns["NUMIMP_"].ExtendedProperties.Add("Parent_class", "NUMERO_");
	}

}
