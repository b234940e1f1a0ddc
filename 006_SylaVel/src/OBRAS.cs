/*
 * Holds one ten-field record as properties and as a single-row DataTable. Nueva, run from the
 * constructor, defines typed columns with captions, text limits and null rules, keys the table on
 * NUMINT_ and tags CUENTA_, DEPOSI_ and LISPRE_ with extended properties. SetTable turns the
 * properties into the table's only row, and SetProperty copies a row, or the first row when given
 * null, back; both directions must list the same columns.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class OBRAS : Tabla
{
	public int NUMINT_ { get; set; }
	public int CUENTA_ { get; set; }
	public string DESCRI_ { get; set; }
	public short LISPRE_ { get; set; }
	public short DIAVEN_ { get; set; }
	public DateTime FECVEN_ { get; set; }
	public string OBSERV_ { get; set; }
	public decimal KILOME_ { get; set; }
	public decimal COSTO_ { get; set; }
	public short DEPOSI_ { get; set; }

	public override void SetTable()
	{
		// Clearing first means the table holds just this record afterwards, which is the row
		// SetProperty reads by default.
		Rows.Clear();

		DataRow r = this.NewRow();
		r[Cadenas.NUMINT_] = NUMINT_;
		r[Cadenas.CUENTA_] = CUENTA_;
		// DESCRI_ is cut with Left to 40 and OBSERV_ to 100, the same values Nueva uses as
		// MaxLength, since a longer string would make the assignment throw.
		r[Cadenas.DESCRI_] = FuncionesComunes.Left(DESCRI_, 40);
		r[Cadenas.LISPRE_] = LISPRE_;
		r[Cadenas.DIAVEN_] = DIAVEN_;
		r[Cadenas.FECVEN_] = FECVEN_;
		r[Cadenas.OBSERV_] = FuncionesComunes.Left(OBSERV_, 100);
		r[Cadenas.KILOME_] = KILOME_;
		r[Cadenas.COSTO_] = COSTO_;
		r[Cadenas.DEPOSI_] = DEPOSI_;

		this.Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// An empty table makes Rows[0] throw; the catch swallows it, and a throw partway
			// leaves earlier properties updated and later ones old.
			if (r == null)
				r = Rows[0];

			NUMINT_ = FuncionesComunes.NNInt32(r[Cadenas.NUMINT_]);
			CUENTA_ = FuncionesComunes.NNInt32(r[Cadenas.CUENTA_]);
			DESCRI_ = FuncionesComunes.NNString(r[Cadenas.DESCRI_]);
			LISPRE_ = FuncionesComunes.NNInt16(r[Cadenas.LISPRE_]);
			DIAVEN_ = FuncionesComunes.NNInt16(r[Cadenas.DIAVEN_]);
			FECVEN_ = FuncionesComunes.NNDateTime(r[Cadenas.FECVEN_]);
			OBSERV_ = FuncionesComunes.NNString(r[Cadenas.OBSERV_]);
			KILOME_ = FuncionesComunes.NNDecimal(r[Cadenas.KILOME_]);
			COSTO_ = FuncionesComunes.NNDecimal(r[Cadenas.COSTO_]);
			DEPOSI_ = FuncionesComunes.NNInt16(r[Cadenas.DEPOSI_]);
		}
		catch (Exception) { }
	}

	public OBRAS(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
		this.TableName = Cadenas._OBRAS;

		// NUMINT_, CUENTA_, DESCRI_ and DEPOSI_ reject DBNull; LISPRE_, DIAVEN_, FECVEN_, OBSERV_,
		// KILOME_ and COSTO_ accept it.
		var c = Columns.Add(Cadenas.NUMINT_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.ITEMNRO; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.CUENTA_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.CUENTA; c.AllowDBNull = false;
		// DESCRI_ and OBSERV_ start at DEFAULT_STRING instead of null.
		c = Columns.Add(Cadenas.DESCRI_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.DESCRIP; c.MaxLength = 40; DESCRI_ = Cadenas.DEFAULT_STRING; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.LISPRE_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.LISTADEPRECIOS;
		c = Columns.Add(Cadenas.DIAVEN_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.DIASVENCIMIENTO;
		c = Columns.Add(Cadenas.FECVEN_, System.Type.GetType(Cadenas.DateT)); c.Caption = Cadenas.VENCIMIENTO;
		c = Columns.Add(Cadenas.OBSERV_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.OBSERVACIONES; c.MaxLength = 100; OBSERV_ = Cadenas.DEFAULT_STRING;
		c = Columns.Add(Cadenas.KILOME_, System.Type.GetType(Cadenas.Decimal)); c.Caption = Cadenas.KILOMETROS;
		c = Columns.Add(Cadenas.COSTO_, System.Type.GetType(Cadenas.Decimal)); c.Caption = Cadenas.REMUNERACION;
		c = Columns.Add(Cadenas.DEPOSI_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.DEPOSITO; c.AllowDBNull = false;

		// Each tag pairs its column with a table-name constant as key and a column-name constant
		// as value; this class only writes them.
		this.PrimaryKey = new DataColumn[] { Columns[Cadenas.NUMINT_] };
		Columns[Cadenas.CUENTA_].ExtendedProperties.Add(Cadenas._CLIENTES, Cadenas.NUMINT_);
		Columns[Cadenas.DEPOSI_].ExtendedProperties.Add(Cadenas.REL_DEPOSITOS, Cadenas.NUMERO_);
		Columns[Cadenas.LISPRE_].ExtendedProperties.Add(Cadenas.REL_LISTASPRECIOS, Cadenas.NUMERO_);
	}
}
