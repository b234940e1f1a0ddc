/*
 * Holds one five-field record as properties and as a single-row DataTable. The constructor's Nueva
 * call defines the columns, with NUMINT_ as the only primary-key column and extended-property tags
 * on CODART_ and DEPOSI_. SetTable clears the table and writes the properties as its only row;
 * SetProperty reads a row, or the first row when given null, back into them.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class NROSDESPACHOS : Tabla
{
	public int NUMINT_ { get; set; }
	public string CODART_ { get; set; }
	public string NRODES_ { get; set; }
	public int CANTID_ { get; set; }
	public short DEPOSI_ { get; set; }

	public override void SetTable()
	{
		Rows.Clear();

		DataRow r = this.NewRow();
		r[Cadenas.NUMINT_] = NUMINT_;
		// The Left limits 20 and 100 match the MaxLength Nueva gives these columns, so the
		// assignment stays within what the DataColumn accepts.
		r[Cadenas.CODART_] = FuncionesComunes.Left(CODART_, 20);
		r[Cadenas.NRODES_] = FuncionesComunes.Left(NRODES_, 100);
		r[Cadenas.CANTID_] = CANTID_;
		r[Cadenas.DEPOSI_] = DEPOSI_;

		this.Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// Null with an empty table makes Rows[0] throw; the catch leaves all properties as
			// they were.
			if (r == null)
				r = Rows[0];

			NUMINT_ = FuncionesComunes.NNInt32(r[Cadenas.NUMINT_]);
			CODART_ = FuncionesComunes.NNString(r[Cadenas.CODART_]);
			NRODES_ = FuncionesComunes.NNString(r[Cadenas.NRODES_]);
			CANTID_ = FuncionesComunes.NNInt32(r[Cadenas.CANTID_]);
			DEPOSI_ = FuncionesComunes.NNInt16(r[Cadenas.DEPOSI_]);
		}
		catch (Exception) { }
	}

	public NROSDESPACHOS(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
		this.TableName = Cadenas._NRODESPACHOS;

		var c = Columns.Add(Cadenas.NUMINT_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.ITEMNRO; c.AllowDBNull = false;
		// CODART_ and NRODES_ reject DBNull and start at DEFAULT_STRING rather than null.
		c = Columns.Add(Cadenas.CODART_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.CODARTICULO; c.MaxLength = 20; CODART_ = Cadenas.DEFAULT_STRING; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.NRODES_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.NRODESPACHO; c.MaxLength = 100; NRODES_ = Cadenas.DEFAULT_STRING; c.AllowDBNull = false;
		// CANTID_ is the only column here that accepts DBNull.
		c = Columns.Add(Cadenas.CANTID_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.CANTIDAD;
		c = Columns.Add(Cadenas.DEPOSI_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.DEPOSITO; c.AllowDBNull = false;

		// Only NUMINT_ is the key, so rows sharing article and dispatch number but differing in
		// NUMINT_ are distinct.
		this.PrimaryKey = new DataColumn[] { Columns[Cadenas.NUMINT_] };
		Columns[Cadenas.CODART_].ExtendedProperties.Add(Cadenas._ARTICULOS, Cadenas.CODIGO_);
		Columns[Cadenas.DEPOSI_].ExtendedProperties.Add(Cadenas.REL_DEPOSITOS, Cadenas.NUMERO_);
	}
}
