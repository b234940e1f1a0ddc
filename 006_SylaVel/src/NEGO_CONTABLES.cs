/*
 * Holds a three-integer link record as properties and as a single-row DataTable. Nueva defines
 * three non-null columns forming one composite primary key; SetTable writes the properties as the
 * table's only row, and SetProperty reads a row, or the first row when given null, back.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class NEGO_CONTABLES : Tabla
{
	public int NEGOCI_ { get; set; }
	public int ASIENT_ { get; set; }
	public short REGLON_ { get; set; }

	public override void SetTable()
	{
		Rows.Clear();

		DataRow r = this.NewRow();
		r[Cadenas.NEGOCI_] = NEGOCI_;
		r[Cadenas.ASIENT_] = ASIENT_;
		r[Cadenas.REGLON_] = REGLON_;

		this.Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// An empty table makes Rows[0] throw; the catch keeps the previous values.
			if (r == null)
				r = Rows[0];

			NEGOCI_ = FuncionesComunes.NNInt32(r[Cadenas.NEGOCI_]);
			ASIENT_ = FuncionesComunes.NNInt32(r[Cadenas.ASIENT_]);
			REGLON_ = FuncionesComunes.NNInt16(r[Cadenas.REGLON_]);
		}
		catch (Exception) { }
	}

	public NEGO_CONTABLES(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
		this.TableName = Cadenas._NEGO_CONTABLES;

		var c = Columns.Add(Cadenas.NEGOCI_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NEGOCIACION; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.ASIENT_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.ASIENTO; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.REGLON_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.REGLON; c.AllowDBNull = false;

		// Rows differing only in REGLON_, e.g. (5, 100, 1) and (5, 100, 2), are distinct keys;
		// ASIENT_ and REGLON_ can both carry a tag under _MOV_CONTABLE because each column has its
		// own ExtendedProperties.
		this.PrimaryKey = new DataColumn[] { Columns[Cadenas.NEGOCI_], Columns[Cadenas.ASIENT_], Columns[Cadenas.REGLON_] };
		Columns[Cadenas.ASIENT_].ExtendedProperties.Add(Cadenas._MOV_CONTABLE, Cadenas.ASIENT_);
		Columns[Cadenas.REGLON_].ExtendedProperties.Add(Cadenas._MOV_CONTABLE, Cadenas.REGLON_);
		Columns[Cadenas.NEGOCI_].ExtendedProperties.Add(Cadenas.REL_NEGOCIACIONES, Cadenas.NUMERO_);
	}
}
