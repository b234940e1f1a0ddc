/*
 * Holds one five-field record as properties and as a single-row DataTable. Nueva defines the
 * columns and keys them on NUMERO_; SetTable writes the properties as the table's only row, and
 * SetProperty reads a row, or the first row when given null, back into them.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class OFERTA : Tabla
{
	public int NUMERO_ { get; set; }
	public string NOMBRE_ { get; set; }
	public string SUFIJO_ { get; set; }
	public DateTime DESDE_ { get; set; }
	public DateTime HASTA_ { get; set; }

	public override void SetTable()
	{
		Rows.Clear();

		DataRow r = this.NewRow();
		r[Cadenas.NUMERO_] = NUMERO_;
		// NOMBRE_ and SUFIJO_ both go through Left with 40, the MaxLength Nueva sets on their
		// columns.
		r[Cadenas.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);
		r[Cadenas.SUFIJO_] = FuncionesComunes.Left(SUFIJO_, 40);
		r[Cadenas.DESDE_] = DESDE_;
		r[Cadenas.HASTA_] = HASTA_;

		this.Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// With no rows Rows[0] throws; the catch keeps the previous values.
			if (r == null)
				r = Rows[0];

			NUMERO_ = FuncionesComunes.NNInt32(r[Cadenas.NUMERO_]);
			NOMBRE_ = FuncionesComunes.NNString(r[Cadenas.NOMBRE_]);
			SUFIJO_ = FuncionesComunes.NNString(r[Cadenas.SUFIJO_]);
			DESDE_ = FuncionesComunes.NNDateTime(r[Cadenas.DESDE_]);
			HASTA_ = FuncionesComunes.NNDateTime(r[Cadenas.HASTA_]);
		}
		catch (Exception) { }
	}

	public OFERTA(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
		this.TableName = Cadenas._OFERTA;

		var c = Columns.Add(Cadenas.NUMERO_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NUMERO; c.AllowDBNull = false;
		// NOMBRE_ rejects DBNull while SUFIJO_ accepts it; both start at DEFAULT_STRING rather
		// than null.
		c = Columns.Add(Cadenas.NOMBRE_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.OFNOMBRE; c.MaxLength = 40; NOMBRE_ = Cadenas.DEFAULT_STRING; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.SUFIJO_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.OFSUFIJO; c.MaxLength = 40; SUFIJO_ = Cadenas.DEFAULT_STRING;
		c = Columns.Add(Cadenas.DESDE_, System.Type.GetType(Cadenas.DateT)); c.Caption = Cadenas.OFDESDE;
		c = Columns.Add(Cadenas.HASTA_, System.Type.GetType(Cadenas.DateT)); c.Caption = Cadenas.OFHASTA;

		// Unlike the other record classes, no column here carries an extended-property tag.
		this.PrimaryKey = new DataColumn[] { Columns[Cadenas.NUMERO_] };
	}
}
