/*
 * Keeps one IMPUESTOS record, with text, short, int, boolean and decimal fields, in step with a
 * single DataRow of this table. Nueva, run from the constructor after the base class gets the
 * environment, defines every column, its caption, its MaxLength for text, which columns refuse
 * null, and the NUMERO_ key. SetTable and SetProperty then move values in opposite directions
 * between the properties and that row. Both depend on the column keys defined in Nueva, so adding
 * a field means touching all three methods.
 */
using System;
using System.Data;
using Comunes;

public class IMPUESTOS : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }

    public string NOMBRE_ { get; set; }

    public string DESCRI_ { get; set; }

    public short TIPO_ { get; set; }

    public bool ACTIVO_ { get; set; }

    public short GENERA_ { get; set; }

    public short PROVIN_ { get; set; }

    public int LOCALI_ { get; set; }

    public bool PTODOS_ { get; set; }

    public string TIPPRO_ { get; set; }

    public short TIPCOM_ { get; set; }

    public string COMPRO_ { get; set; }

    public string NOSUJE_ { get; set; }

    public int VALSUJ_ { get; set; }

    public bool ALICLI_ { get; set; }

    public decimal ALICUO_ { get; set; }

    public decimal MINIMO_ { get; set; }

    public decimal IVA_ { get; set; }

    public bool PADRON_ { get; set; }

    public string URLPAD_ { get; set; }

    public string CUENTA_ { get; set; }

    public string CODIGO_ { get; set; }

    public short NROCMU_ { get; set; }

    public decimal PORCMU_ { get; set; }

    /// <summary>
    /// Rows are cleared before one new row is added, so the table ends with a single row mirroring
    /// the properties. Each Left length (40, 250, 250, 250, 250, 100, 12, 10) equals the MaxLength
    /// that Nueva sets for that column. A longer string would make the DataRow throw, so keep the
    /// two lists aligned. Booleans, shorts, ints and decimals are copied unchanged.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();

        DataRow NewRow = this.NewRow();

        NewRow[m.NUMERO_] = this.NUMERO_;
        NewRow[m.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_, 40);
        NewRow[m.DESCRI_] = FuncionesComunes.Left(this.DESCRI_, 250);
        NewRow[m.TIPO_] = this.TIPO_;
        NewRow[m.ACTIVO_] = this.ACTIVO_;
        NewRow[m.GENERA_] = this.GENERA_;
        NewRow[m.PROVIN_] = this.PROVIN_;
        NewRow[m.LOCALI_] = this.LOCALI_;
        NewRow[m.PTODOS_] = this.PTODOS_;
        NewRow[m.TIPPRO_] = FuncionesComunes.Left(this.TIPPRO_, 250);
        NewRow[m.TIPCOM_] = this.TIPCOM_;
        NewRow[m.COMPRO_] = FuncionesComunes.Left(this.COMPRO_, 250);
        NewRow[m.NOSUJE_] = FuncionesComunes.Left(this.NOSUJE_, 250);
        NewRow[m.VALSUJ_] = this.VALSUJ_;
        NewRow[m.ALICLI_] = this.ALICLI_;
        NewRow[m.ALICUO_] = this.ALICUO_;
        NewRow[m.MINIMO_] = this.MINIMO_;
        NewRow[m.IVA_] = this.IVA_;
        NewRow[m.PADRON_] = this.PADRON_;
        NewRow[m.URLPAD_] = FuncionesComunes.Left(this.URLPAD_, 100);
        NewRow[m.CUENTA_] = FuncionesComunes.Left(this.CUENTA_, 12);
        NewRow[m.CODIGO_] = FuncionesComunes.Left(this.CODIGO_, 10);
        NewRow[m.NROCMU_] = this.NROCMU_;
        NewRow[m.PORCMU_] = this.PORCMU_;

        Rows.Add(NewRow);
    }

    /// <summary>
    /// When no row is passed, the first row of this table is read, so SetTable or a load must come
    /// first. An empty table, a missing column or a failed conversion throws inside the try and is
    /// silently caught. Fields already read keep their new values and later ones keep their
    /// previous values.
    /// </summary>
    public override void SetProperty(DataRow Read)
    {
        try
        {
            if (Read == null)
                Read = Rows[0];

            this.NUMERO_ = FuncionesComunes.NNInt32(Read[m.NUMERO_]);
            this.NOMBRE_ = FuncionesComunes.NNString(Read[m.NOMBRE_]);
            this.DESCRI_ = FuncionesComunes.NNString(Read[m.DESCRI_]);
            this.TIPO_ = FuncionesComunes.NNInt16(Read[m.TIPO_]);
            this.ACTIVO_ = FuncionesComunes.NNBoolean(Read[m.ACTIVO_]);
            this.GENERA_ = FuncionesComunes.NNInt16(Read[m.GENERA_]);
            this.PROVIN_ = FuncionesComunes.NNInt16(Read[m.PROVIN_]);
            this.LOCALI_ = FuncionesComunes.NNInt32(Read[m.LOCALI_]);
            this.PTODOS_ = FuncionesComunes.NNBoolean(Read[m.PTODOS_]);
            this.TIPPRO_ = FuncionesComunes.NNString(Read[m.TIPPRO_]);
            this.TIPCOM_ = FuncionesComunes.NNInt16(Read[m.TIPCOM_]);
            this.COMPRO_ = FuncionesComunes.NNString(Read[m.COMPRO_]);
            this.NOSUJE_ = FuncionesComunes.NNString(Read[m.NOSUJE_]);
            this.VALSUJ_ = FuncionesComunes.NNInt32(Read[m.VALSUJ_]);
            this.ALICLI_ = FuncionesComunes.NNBoolean(Read[m.ALICLI_]);
            this.ALICUO_ = FuncionesComunes.NNDecimal(Read[m.ALICUO_]);
            this.MINIMO_ = FuncionesComunes.NNDecimal(Read[m.MINIMO_]);
            this.IVA_ = FuncionesComunes.NNDecimal(Read[m.IVA_]);
            this.PADRON_ = FuncionesComunes.NNBoolean(Read[m.PADRON_]);
            this.URLPAD_ = FuncionesComunes.NNString(Read[m.URLPAD_]);
            this.CUENTA_ = FuncionesComunes.NNString(Read[m.CUENTA_]);
            this.CODIGO_ = FuncionesComunes.NNString(Read[m.CODIGO_]);
            this.NROCMU_ = FuncionesComunes.NNInt16(Read[m.NROCMU_]);
            this.PORCMU_ = FuncionesComunes.NNDecimal(Read[m.PORCMU_]);
        }
        catch (Exception ex)
        {
        }
    }

    public IMPUESTOS(SylaVel.Entorno ENr)
        : base(ENr) => this.Nueva();

    /// <summary>
    /// The schema is built in the same column order that SetTable writes. Only NUMERO_, PROVIN_,
    /// LOCALI_ and CUENTA_ refuse null.
    /// </summary>
    private void Nueva()
    {
        TableName = m.IMPUESTOS;
        
        DataColumn newCol = Columns.Add(m.NUMERO_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.Número;
        newCol.AllowDBNull = false;
        // Here NOMBRE_ does not get AllowDBNull = false, unlike NUMERO_ just above.
        newCol = Columns.Add(m.NOMBRE_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Nombre;
        newCol.MaxLength = 40;
        this.NOMBRE_ = string.Empty;

        newCol = Columns.Add(m.DESCRI_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Descripción;
        newCol.MaxLength = 250;
        this.DESCRI_ = string.Empty;

        newCol = Columns.Add(m.TIPO_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.Tipo;

        newCol = Columns.Add(m.ACTIVO_, Type.GetType(TiposDatos.Boolean));
        newCol.Caption = m.Activo;

        newCol = Columns.Add(m.GENERA_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.Genera;

        // PROVIN_ and LOCALI_ must hold a value. SetTable always assigns the short and int
        // properties, so a row built there carries 0 when nothing was set, and that still
        // satisfies the rule.
        newCol = Columns.Add(m.PROVIN_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.Provincia;
        newCol.AllowDBNull = false;

        newCol = Columns.Add(m.LOCALI_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.Localidad;
        newCol.AllowDBNull = false;

        newCol = Columns.Add(m.PTODOS_, Type.GetType(TiposDatos.Boolean));
        newCol.Caption = m.TodosLosProductos;

        newCol = Columns.Add(m.TIPPRO_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.TiposDeProductos;
        newCol.MaxLength = 250;
        this.TIPPRO_ = string.Empty;

        newCol = Columns.Add(m.TIPCOM_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.TipoDeComprobante;

        newCol = Columns.Add(m.COMPRO_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Comprobantes;
        newCol.MaxLength = 250;
        this.COMPRO_ = string.Empty;

        newCol = Columns.Add(m.NOSUJE_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.NoSujeGan;
        newCol.MaxLength = 250;
        this.NOSUJE_ = string.Empty;

        newCol = Columns.Add(m.VALSUJ_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.ValorSujeto;

        // ALICLI_ is a boolean column and ALICUO_ is a decimal column, but both take the Alicuota
        // caption. The captions alone don't tell them apart.
        newCol = Columns.Add(m.ALICLI_, Type.GetType(TiposDatos.Boolean));
        newCol.Caption = m.Alicuota;

        newCol = Columns.Add(m.ALICUO_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.Alicuota;

        newCol = Columns.Add(m.MINIMO_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.Minimo;

        newCol = Columns.Add(m.IVA_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.IVA;

        newCol = Columns.Add(m.PADRON_, Type.GetType(TiposDatos.Boolean));
        newCol.Caption = m.TieneAplicacion;

        newCol = Columns.Add(m.URLPAD_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.URLDelPadron;
        newCol.MaxLength = 100;
        this.URLPAD_ = string.Empty;

        // CUENTA_ is limited to 12 characters and refuses null. The empty-string start value gives
        // SetTable a non-null value even when the caller never sets an account.
        newCol = Columns.Add(m.CUENTA_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Cuenta;
        newCol.MaxLength = 12;
        this.CUENTA_ = string.Empty;
        newCol.AllowDBNull = false;

        newCol = Columns.Add(m.CODIGO_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Codigo;
        newCol.MaxLength = 10;
        this.CODIGO_ = string.Empty;

        newCol = Columns.Add(m.NROCMU_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.NroCMU;

        newCol = Columns.Add(m.PORCMU_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.Porcentaje;

        // The key is NUMERO_ alone. Setting PrimaryKey also makes the column unique, so rows
        // loaded into this table with a repeated NUMERO_ raise a constraint error.
        DataColumn[] PrimaryKeys = new DataColumn[1];
        PrimaryKeys[0] = this.Columns[m.NUMERO_];
        this.PrimaryKey = PrimaryKeys;
    }
}
