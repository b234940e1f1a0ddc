/*
 * Holds a pair of integers as properties and as a single-row DataTable. Nueva, called by the
 * constructor, adds both non-null columns, keys the table on the pair and tags each column;
 * SetTable writes the pair as the only row, and SetProperty reads it back, taking the first row
 * when given null.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class NOCONXCON : Tabla
{
	public int NUMNCO_ { get; set; }
	public int NUMCON_ { get; set; }

	public override void SetTable()
	{
		Rows.Clear();

		DataRow r = this.NewRow();
		r[Cadenas.NUMNCO_] = NUMNCO_;
		r[Cadenas.NUMCON_] = NUMCON_;

		this.Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// Reading from an empty table throws at Rows[0]; the catch ignores it, so both
			// properties keep their prior values.
			if (r == null)
				r = Rows[0];

			NUMNCO_ = FuncionesComunes.NNInt32(r[Cadenas.NUMNCO_]);
			NUMCON_ = FuncionesComunes.NNInt32(r[Cadenas.NUMCON_]);
		}
		catch (Exception) { }
	}

	public NOCONXCON(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
		this.TableName = Cadenas._NOCONXCON;

		var c = Columns.Add(Cadenas.NUMNCO_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NOCONXNUMERO; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.NUMCON_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NOCONXCONSUMIBLE; c.AllowDBNull = false;

		// The composite key allows one NUMNCO_ with several NUMCON_ values, but rejects a repeated
		// pair.
		this.PrimaryKey = new DataColumn[] { Columns[Cadenas.NUMNCO_], Columns[Cadenas.NUMCON_] };
		Columns[Cadenas.NUMCON_].ExtendedProperties.Add(Cadenas._CONSUMIBLES, Cadenas.ASIENT_);
		Columns[Cadenas.NUMNCO_].ExtendedProperties.Add(Cadenas.REL_NOCONSUMIBLES, Cadenas.NUMINT_);
	}
}
