/*
 * Carries one MOVBANCOS record of fourteen fields, among them dates, amounts and text, between
 * properties and a single-row table whose identity is the triple NUMERO_, ASIENT_ and REGLON_. The
 * constructor runs Nueva to create the columns, the key and several extended-property tags.
 * SetTable clears the table and adds one row from the properties, and SetProperty copies a given
 * row, or that sole row, back.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class MOVBANCOS : Tabla
{
    #region Miembros públicos de la clase MOVBANCOS
    public Int16 NUMERO_ { get; set; }
    public DateTime FECHA_ { get; set; }
    public DateTime FECVEN_ { get; set; }
    public Int16 TIPMOV_ { get; set; }
    public decimal MONTO_ { get; set; }
    public Int32 ASIENT_ { get; set; }
    public Int16 REGLON_ { get; set; }
    public string OBSERV_ { get; set; }
    public string NROCOM_ { get; set; }
    public Int16 MESCON_ { get; set; }
    public Int16 ANICON_ { get; set; }
    public DateTime FECCON_ { get; set; }
    public string EXTCON_ { get; set; }
    public decimal ALICUO_ { get; set; }


    public override void SetTable()
    {
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(NUMERO_)] = NUMERO_;
        // Dates are written as the properties hold them, so an unassigned FECVEN_ or FECCON_ is
        // stored as DateTime.MinValue rather than DBNull.
        d[nameof(FECHA_)] = FECHA_;
        d[nameof(FECVEN_)] = FECVEN_;
        d[nameof(TIPMOV_)] = TIPMOV_;
        d[nameof(MONTO_)] = MONTO_;
        d[nameof(ASIENT_)] = ASIENT_;
        d[nameof(REGLON_)] = REGLON_;
        // The Left lengths of 50, 20 and 40 match the MaxLength values that Nueva gives OBSERV_,
        // NROCOM_ and EXTCON_.
        d[nameof(OBSERV_)] = FuncionesComunes.Left(OBSERV_, 50);
        d[nameof(NROCOM_)] = FuncionesComunes.Left(NROCOM_, 20);
        d[nameof(MESCON_)] = MESCON_;
        d[nameof(ANICON_)] = ANICON_;
        d[nameof(FECCON_)] = FECCON_;
        d[nameof(EXTCON_)] = FuncionesComunes.Left(EXTCON_, 40);
        d[nameof(ALICUO_)] = ALICUO_;
        Rows.Add(d);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // Reads run in declaration order. If the read of FECVEN_ throws, for example, NUMERO_
            // and FECHA_ are already updated, the remaining twelve properties keep their old
            // values, and the caller gets no signal.
            if (r == null)
                r = Rows[0];
            this.NUMERO_ = FuncionesComunes.NNInt16(r[nameof(NUMERO_)]);
            this.FECHA_ = FuncionesComunes.NNDateTime(r[nameof(FECHA_)]);
            this.FECVEN_ = FuncionesComunes.NNDateTime(r[nameof(FECVEN_)]);
            this.TIPMOV_ = FuncionesComunes.NNInt16(r[nameof(TIPMOV_)]);
            this.MONTO_ = FuncionesComunes.NNDecimal(r[nameof(MONTO_)]);
            this.ASIENT_ = FuncionesComunes.NNInt32(r[nameof(ASIENT_)]);
            this.REGLON_ = FuncionesComunes.NNInt16(r[nameof(REGLON_)]);
            this.OBSERV_ = FuncionesComunes.NNString(r[nameof(OBSERV_)]);
            this.NROCOM_ = FuncionesComunes.NNString(r[nameof(NROCOM_)]);
            this.MESCON_ = FuncionesComunes.NNInt16(r[nameof(MESCON_)]);
            this.ANICON_ = FuncionesComunes.NNInt16(r[nameof(ANICON_)]);
            this.FECCON_ = FuncionesComunes.NNDateTime(r[nameof(FECCON_)]);
            this.EXTCON_ = FuncionesComunes.NNString(r[nameof(EXTCON_)]);
            this.ALICUO_ = FuncionesComunes.NNDecimal(r[nameof(ALICUO_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MOVBANCOS


    #region Constructors
    public MOVBANCOS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MOVBANCOS

    void Nueva()
    {
        TableName = nameof(MOVBANCOS);

        DataColumn c = Columns.Add(nameof(NUMERO_), Type.GetType("System.Int16"));
        c.Caption = "Numero";
        c.AllowDBNull = false;

        // FECHA_, TIPMOV_, MONTO_, ASIENT_ and REGLON_ reject DBNull. SetTable always writes the
        // property values into these columns, so the rule bites on rows that are filled in some
        // other way.
        c = Columns.Add(nameof(FECHA_), Type.GetType("System.DateTime"));
        c.Caption = "Fecha";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(FECVEN_), Type.GetType("System.DateTime"));
        c.Caption = "Fec.Venc.";

        c = Columns.Add(nameof(TIPMOV_), Type.GetType("System.Int16"));
        c.Caption = "Tipo";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(MONTO_), Type.GetType("System.Decimal"));
        c.Caption = "Monto";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(ASIENT_), Type.GetType("System.Int32"));
        c.Caption = "Asien.";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(REGLON_), Type.GetType("System.Int16"));
        c.Caption = "Reglon";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(OBSERV_), Type.GetType("System.String"));
        c.Caption = "Observ";
        c.MaxLength = 50;
        OBSERV_ = "";

        c = Columns.Add(nameof(NROCOM_), Type.GetType("System.String"));
        c.Caption = "N° Com.";
        c.MaxLength = 20;
        NROCOM_ = "";

        c = Columns.Add(nameof(MESCON_), Type.GetType("System.Int16"));
        c.Caption = "Mes";

        c = Columns.Add(nameof(ANICON_), Type.GetType("System.Int16"));
        c.Caption = "Año";

        c = Columns.Add(nameof(FECCON_), Type.GetType("System.DateTime"));
        c.Caption = "Fecha";

        c = Columns.Add(nameof(EXTCON_), Type.GetType("System.String"));
        c.Caption = "Extra";
        c.MaxLength = 40;
        EXTCON_ = "";

        c = Columns.Add(nameof(ALICUO_), Type.GetType("System.Decimal"));
        c.Caption = "Alcu.";

        // Only the combination of the three key columns must be unique: NUMERO_ 1, ASIENT_ 10,
        // REGLON_ 1 and NUMERO_ 1, ASIENT_ 10, REGLON_ 2 can both be present.
        DataColumn[] key = new DataColumn[3];
        key[0] = Columns[nameof(NUMERO_)];
        key[1] = Columns[nameof(ASIENT_)];
        key[2] = Columns[nameof(REGLON_)];
        this.PrimaryKey = key;
        // nameof yields the plain strings "NUMERO_" and "REGLON_" here, so renaming those
        // properties also changes the stored tag values.
        Columns[nameof(ASIENT_)].ExtendedProperties.Add("TABLA_BASE_DATOS", nameof(NUMERO_)); ;
        Columns[nameof(REGLON_)].ExtendedProperties.Add("TABLA_BASE_DATOS", nameof(REGLON_)); ;
        Columns[nameof(NUMERO_)].ExtendedProperties.Add("SETZEROKEY", nameof(NUMERO_)); ;
        // Each column gets at most one tag, so none of these Add calls hits a duplicate key in a
        // column's ExtendedProperties.
        Columns[nameof(TIPMOV_)].ExtendedProperties.Add("SETDATADORKEY", nameof(NUMERO_));
    }
    #endregion Métodos Privados de la Clase MOVBANCOS

}
