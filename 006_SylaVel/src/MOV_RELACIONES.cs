/*
 * Keeps one record both as typed properties and as a single-row DataTable so values can move
 * between the two forms. The constructor runs Nueva, which builds sixteen typed columns with
 * captions, length limits and null rules, makes NUMERO_ the primary key and tags six columns with
 * extended properties. SetTable writes the properties as the table's only row, and SetProperty
 * reads a row, or the first row when given null, back into the properties. Both directions use the
 * same Cadenas column constants, so a new field needs a property plus matching lines in SetTable,
 * SetProperty and Nueva.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class MOV_RELACIONES : Tabla
{
	public int NUMERO_ { get; set; }
	public short TIPREL_ { get; set; }
	public int CUENTA_ { get; set; }
	public short ESTADO_ { get; set; }
	public DateTime FECALT_ { get; set; }
	public TimeSpan HORALT_ { get; set; }
	public string DESPRO_ { get; set; }
	public DateTime FECVEN_ { get; set; }
	public TimeSpan HORVEN_ { get; set; }
	public string DESSOL_ { get; set; }
	public short RESPON_ { get; set; }
	public DateTime FECREA_ { get; set; }
	public TimeSpan HORREA_ { get; set; }
	public short NUMMOT_ { get; set; }
	public short PAGO_ { get; set; }
	public short USUARI_ { get; set; }

	public override void SetTable()
	{
		// Clearing first leaves exactly one row after each call, so Rows[0] in SetProperty sees
		// what was just written and the NUMERO_ key cannot clash with an older row.
		Rows.Clear();

		DataRow r = this.NewRow();
		r[Cadenas.NUMERO_] = NUMERO_;
		r[Cadenas.TIPREL_] = TIPREL_;
		r[Cadenas.CUENTA_] = CUENTA_;
		r[Cadenas.ESTADO_] = ESTADO_;
		r[Cadenas.FECALT_] = FECALT_;
		r[Cadenas.HORALT_] = HORALT_;
		// Both long text fields go through Left with 2500, the same limit Nueva sets as MaxLength;
		// a DataColumn throws on longer strings, so the two limits must change together.
		r[Cadenas.DESPRO_] = FuncionesComunes.Left(DESPRO_, 2500);
		r[Cadenas.FECVEN_] = FECVEN_;
		r[Cadenas.HORVEN_] = HORVEN_;
		r[Cadenas.DESSOL_] = FuncionesComunes.Left(DESSOL_, 2500);
		r[Cadenas.RESPON_] = RESPON_;
		r[Cadenas.FECREA_] = FECREA_;
		r[Cadenas.HORREA_] = HORREA_;
		r[Cadenas.NUMMOT_] = NUMMOT_;
		r[Cadenas.PAGO_] = PAGO_;
		r[Cadenas.USUARI_] = USUARI_;

		this.Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// With null and an empty table, Rows[0] throws and the catch below leaves every
			// property as it was.
			if (r == null)
				r = Rows[0];

			// Assignments run top to bottom, so if one conversion throws, fields above it hold the
			// row's values and those below keep their old ones.
			NUMERO_ = FuncionesComunes.NNInt32(r[Cadenas.NUMERO_]);
			TIPREL_ = FuncionesComunes.NNInt16(r[Cadenas.TIPREL_]);
			CUENTA_ = FuncionesComunes.NNInt32(r[Cadenas.CUENTA_]);
			ESTADO_ = FuncionesComunes.NNInt16(r[Cadenas.ESTADO_]);
			FECALT_ = FuncionesComunes.NNDateTime(r[Cadenas.FECALT_]);
			HORALT_ = FuncionesComunes.NNTimeSpan(r[Cadenas.HORALT_]);
			DESPRO_ = FuncionesComunes.NNString(r[Cadenas.DESPRO_]);
			FECVEN_ = FuncionesComunes.NNDateTime(r[Cadenas.FECVEN_]);
			HORVEN_ = FuncionesComunes.NNTimeSpan(r[Cadenas.HORVEN_]);
			DESSOL_ = FuncionesComunes.NNString(r[Cadenas.DESSOL_]);
			RESPON_ = FuncionesComunes.NNInt16(r[Cadenas.RESPON_]);
			FECREA_ = FuncionesComunes.NNDateTime(r[Cadenas.FECREA_]);
			HORREA_ = FuncionesComunes.NNTimeSpan(r[Cadenas.HORREA_]);
			NUMMOT_ = FuncionesComunes.NNInt16(r[Cadenas.NUMMOT_]);
			PAGO_ = FuncionesComunes.NNInt16(r[Cadenas.PAGO_]);
			USUARI_ = FuncionesComunes.NNInt16(r[Cadenas.USUARI_]);
		}
		catch (Exception) { }
	}

	public MOV_RELACIONES(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
		// NUMERO_, NUMMOT_ and USUARI_ reject DBNull; SetTable always fills them because their
		// properties are value types.
		this.TableName = Cadenas._MOV_RELACIONES;

		var c = Columns.Add(Cadenas.NUMERO_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.NUMERO; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.TIPREL_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.RELTIPO;
		c = Columns.Add(Cadenas.CUENTA_, System.Type.GetType(Cadenas.Int32)); c.Caption = Cadenas.CUENTA;
		c = Columns.Add(Cadenas.ESTADO_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.RELESTADO;
		c = Columns.Add(Cadenas.FECALT_, System.Type.GetType(Cadenas.DateT)); c.Caption = Cadenas.RELFECHA;
		c = Columns.Add(Cadenas.HORALT_, System.Type.GetType(Cadenas.TimeS)); c.Caption = Cadenas.RELHORA;
		// DESPRO_ and DESSOL_ start at DEFAULT_STRING here instead of null.
		c = Columns.Add(Cadenas.DESPRO_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.RELDETALLE; c.MaxLength = 2500; DESPRO_ = Cadenas.DEFAULT_STRING;
		c = Columns.Add(Cadenas.FECVEN_, System.Type.GetType(Cadenas.DateT)); c.Caption = Cadenas.RELVENFEC;
		c = Columns.Add(Cadenas.HORVEN_, System.Type.GetType(Cadenas.TimeS)); c.Caption = Cadenas.RELVENHOR;
		c = Columns.Add(Cadenas.DESSOL_, System.Type.GetType(Cadenas.String)); c.Caption = Cadenas.RELSOLUCION; c.MaxLength = 2500; DESSOL_ = Cadenas.DEFAULT_STRING;
		c = Columns.Add(Cadenas.RESPON_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.RELRESPONSABLE;
		c = Columns.Add(Cadenas.FECREA_, System.Type.GetType(Cadenas.DateT)); c.Caption = Cadenas.RELVENINICIDEN;
		c = Columns.Add(Cadenas.HORREA_, System.Type.GetType(Cadenas.TimeS)); c.Caption = Cadenas.RELVENINIHORA;
		c = Columns.Add(Cadenas.NUMMOT_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.RELMOTIVO; c.AllowDBNull = false;
		c = Columns.Add(Cadenas.PAGO_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.RELPAGO;
		c = Columns.Add(Cadenas.USUARI_, System.Type.GetType(Cadenas.Int16)); c.Caption = Cadenas.RELVENUSUARI; c.AllowDBNull = false;

		this.PrimaryKey = new DataColumn[] { Columns[Cadenas.NUMERO_] };
		// Each tag pairs a column with a table-name constant as key and a column-name constant as
		// value; nothing in this class reads them back.
		Columns[Cadenas.CUENTA_].ExtendedProperties.Add(Cadenas._CLIENTES, Cadenas.NUMINT_);
		Columns[Cadenas.ESTADO_].ExtendedProperties.Add(Cadenas.REL_ESTADOS, Cadenas.NUMERO_);
		Columns[Cadenas.NUMMOT_].ExtendedProperties.Add(Cadenas.REL_MOTIVOS, Cadenas.NUMERO_);
		Columns[Cadenas.RESPON_].ExtendedProperties.Add(Cadenas.REL_RESPONSABLES, Cadenas.NUMERO_);
		Columns[Cadenas.TIPREL_].ExtendedProperties.Add(Cadenas.REL_TIPOS, Cadenas.NUMERO_);
		Columns[Cadenas.USUARI_].ExtendedProperties.Add(Cadenas.REL_USUARIOS, Cadenas.NUMERO_);
	}
}
