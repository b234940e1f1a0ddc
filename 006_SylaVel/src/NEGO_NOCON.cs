/*
 * Holds a pair of integers as properties and as a single-row DataTable. Nueva makes both columns
 * non-null and together the primary key; SetTable writes the pair as the only row and SetProperty
 * reads it back, using the first row when given null.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class NEGO_NOCON : Tabla
{
	public int NEGOCI_ { get; set; }
	public int NOCONT_ { get; set; }

	public override void SetTable()
	{
		Rows.Clear();

		DataRow r = this.NewRow();
		r[Cadenas.NEGOCI_] = NEGOCI_;
		r[Cadenas.NOCONT_] = NOCONT_;

		this.Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// With no rows Rows[0] throws, and the catch leaves both properties unchanged.
			if (r == null)
				r = Rows[0];

			NEGOCI_ = FuncionesComunes.NNInt32(r[Cadenas.NEGOCI_]);
			NOCONT_ = FuncionesComunes.NNInt32(r[Cadenas.NOCONT_]);
		}
		catch (Exception) { }
	}

	public NEGO_NOCON(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
		this.TableName = Cadenas._NEGO_NOCON;

		var c = Columns.Add(Cadenas.NEGOCI_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NEGOCIACION; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.NOCONT_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NOCONSUMIBLE; c.AllowDBNull = false;

		// Because the key is the pair, one NEGOCI_ value may appear with many NOCONT_ values, but
		// each pair only once.
		this.PrimaryKey = new DataColumn[] { Columns[Cadenas.NEGOCI_], Columns[Cadenas.NOCONT_] };
		Columns[Cadenas.NEGOCI_].ExtendedProperties.Add(Cadenas.REL_NEGOCIACIONES, Cadenas.NUMERO_);
		Columns[Cadenas.NOCONT_].ExtendedProperties.Add(Cadenas._NO_CONSUMIBLES, Cadenas.NUMINT_);
	}
}
