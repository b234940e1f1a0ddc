/*
 * Holds one record of twelve fields both as properties and as a single-row DataTable. Nueva, run
 * from the constructor, defines the typed columns, makes NUMERO_ the only primary-key column and
 * tags CODART_ with an extended property. SetTable clears the table and rebuilds its only row from
 * the properties; SetProperty reads a given row, or the first one when passed null, back into
 * them.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class NEGOCIACIONES : Tabla
{
	public int NUMERO_ { get; set; }
	public string CODART_ { get; set; }
	public decimal PRECIO_ { get; set; }
	public decimal CANTID_ { get; set; }
	public DateTime FECINI_ { get; set; }
	public TimeSpan HORINI_ { get; set; }
	public DateTime FECFIN_ { get; set; }
	public TimeSpan HORFIN_ { get; set; }
	public decimal COMISI_ { get; set; }
	public int AUTORI_ { get; set; }
	public bool ENVIAD_ { get; set; }
	public decimal MAXBON_ { get; set; }

	public override void SetTable()
	{
		// Clearing before adding keeps the table at one row, so SetProperty with null reads back
		// exactly this record.
		Rows.Clear();

		DataRow r = this.NewRow();
		r[Cadenas.NUMERO_] = NUMERO_;
		// CODART_ goes through Left with 20, matching the column's MaxLength of 20, since a longer
		// string would make the assignment throw.
		r[Cadenas.CODART_] = FuncionesComunes.Left(CODART_, 20);
		r[Cadenas.PRECIO_] = PRECIO_;
		r[Cadenas.CANTID_] = CANTID_;
		r[Cadenas.FECINI_] = FECINI_;
		r[Cadenas.HORINI_] = HORINI_;
		r[Cadenas.FECFIN_] = FECFIN_;
		r[Cadenas.HORFIN_] = HORFIN_;
		r[Cadenas.COMISI_] = COMISI_;
		r[Cadenas.AUTORI_] = AUTORI_;
		r[Cadenas.ENVIAD_] = ENVIAD_;
		r[Cadenas.MAXBON_] = MAXBON_;

		this.Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// With null and an empty table, Rows[0] throws and the catch leaves every property
			// unchanged; a failure midway leaves earlier fields updated and later ones not.
			if (r == null)
				r = Rows[0];

			NUMERO_ = FuncionesComunes.NNInt32(r[Cadenas.NUMERO_]);
			CODART_ = FuncionesComunes.NNString(r[Cadenas.CODART_]);
			PRECIO_ = FuncionesComunes.NNDecimal(r[Cadenas.PRECIO_]);
			CANTID_ = FuncionesComunes.NNDecimal(r[Cadenas.CANTID_]);
			FECINI_ = FuncionesComunes.NNDateTime(r[Cadenas.FECINI_]);
			HORINI_ = FuncionesComunes.NNTimeSpan(r[Cadenas.HORINI_]);
			FECFIN_ = FuncionesComunes.NNDateTime(r[Cadenas.FECFIN_]);
			HORFIN_ = FuncionesComunes.NNTimeSpan(r[Cadenas.HORFIN_]);
			COMISI_ = FuncionesComunes.NNDecimal(r[Cadenas.COMISI_]);
			AUTORI_ = FuncionesComunes.NNInt32(r[Cadenas.AUTORI_]);
			ENVIAD_ = FuncionesComunes.NNBoolean(r[Cadenas.ENVIAD_]);
			MAXBON_ = FuncionesComunes.NNDecimal(r[Cadenas.MAXBON_]);
		}
		catch (Exception) { }
	}

	public NEGOCIACIONES(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
		this.TableName = Cadenas._NEGOCIACIONES;

		// Only NUMERO_ rejects DBNull; the other columns accept it, though SetTable writes a value
		// into each non-string one because those properties are value types.
		var c = Columns.Add(Cadenas.NUMERO_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NUMERO; c.AllowDBNull = false;
		// CODART_ starts at DEFAULT_STRING rather than null.
		c = Columns.Add(Cadenas.CODART_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.CODARTICULO; c.MaxLength = 20; CODART_ = Cadenas.DEFAULT_STRING;
		c = Columns.Add(Cadenas.PRECIO_, System.Type.GetType(Cadenas.Decimal)); c.Caption = Cadenas.NEGPRECIO;
		c = Columns.Add(Cadenas.CANTID_, System.Type.GetType(Cadenas.Decimal)); c.Caption = Cadenas.CANTIDAD;
		c = Columns.Add(Cadenas.FECINI_, System.Type.GetType(Cadenas.DateT)); c.Caption = Cadenas.NEGFECINI;
		c = Columns.Add(Cadenas.HORINI_, System.Type.GetType(Cadenas.TimeS)); c.Caption = Cadenas.NEGHORINI;
		c = Columns.Add(Cadenas.FECFIN_, System.Type.GetType(Cadenas.DateT)); c.Caption = Cadenas.NEGFECFIN;
		c = Columns.Add(Cadenas.HORFIN_, System.Type.GetType(Cadenas.TimeS)); c.Caption = Cadenas.NEGHORFIN;
		c = Columns.Add(Cadenas.COMISI_, System.Type.GetType(Cadenas.Decimal)); c.Caption = Cadenas.NEGCOMISION;
		c = Columns.Add(Cadenas.AUTORI_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NEGAUTORIZANTE;
		c = Columns.Add(Cadenas.ENVIAD_, System.Type.GetType(Cadenas.Boolean)); c.Caption = Cadenas.NEGENVIAD;
		c = Columns.Add(Cadenas.MAXBON_, System.Type.GetType(Cadenas.Decimal)); c.Caption = Cadenas.NEGMAXBON;

		this.PrimaryKey = new DataColumn[] { Columns[Cadenas.NUMERO_] };
		Columns[Cadenas.CODART_].ExtendedProperties.Add(Cadenas._ARTICULOS, Cadenas.CODIGO_);
	}
}
