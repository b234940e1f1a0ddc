/*
 * Maps one TARJETAS record between seventeen typed properties and a DataTable that holds a single
 * row, with the schema built in the constructor. The constructor runs the base SylaVel.Tabla
 * constructor and then Nueva, which adds the columns, makes NUMERO_ the primary key and attaches
 * extended properties. SetTable copies the properties into a new row and replaces whatever rows
 * the table held. SetProperty copies a row back into the properties, so the column names used in
 * all three methods must stay identical.
 */
using System;
using System.Data;
using Comunes;

public class TARJETAS : SylaVel.Tabla
{
    public short NUMERO_
    {
        get;
        set;
    } = default(short);

    /// <summary>
    /// The initializer leaves this null, but Nueva sets it to an empty string during construction,
    /// so a new instance starts with an empty string; the other string properties work the same
    /// way.
    /// </summary>
    public string DESCRI_
    {
        get;
        set;
    } = default(string);

    public short TIPO_
    {
        get;
        set;
    } = default(short);

    public int CUENTA_
    {
        get;
        set;
    } = default(int);

    public decimal DESCUE_
    {
        get;
        set;
    } = default(decimal);

    public string CTACON_
    {
        get;
        set;
    } = default(string);

    public decimal DESPRO_
    {
        get;
        set;
    } = default(decimal);

    public short DIAPAG_
    {
        get;
        set;
    } = default(short);

    public short FECCIE_
    {
        get;
        set;
    } = default(short);

    public short FECPAG_
    {
        get;
        set;
    } = default(short);

    public bool DESACT_
    {
        get;
        set;
    } = default(bool);

    public string CODCOM_
    {
        get;
        set;
    } = default(string);

    public string NOMCOM_
    {
        get;
        set;
    } = default(string);

    public string CODIGO_
    {
        get;
        set;
    } = default(string);

    public short ORDEN_
    {
        get;
        set;
    } = default(short);

    public bool EDICUO_
    {
        get;
        set;
    } = default(bool);

    public short CANCUO_
    {
        get;
        set;
    } = default(short);

    /// <summary>
    /// Rows.Clear runs first, so the added row cannot clash with an older row on the NUMERO_
    /// primary key, and the table holds exactly that one row once the call returns.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        
        DataRow _drDatos = this.NewRow();
        _drDatos["NUMERO_"] = this.NUMERO_;
        // Each length given to Left equals the MaxLength that Nueva sets on the column: 40 here,
        // then 12, 20, 100 and 10. A DataColumn rejects a longer string with an ArgumentException,
        // which this method does not catch, so each pair of numbers must change together.
        _drDatos["DESCRI_"] = Comunes.FuncionesComunes.Left(this.DESCRI_,40);
        _drDatos["TIPO_"] = this.TIPO_;
        _drDatos["CUENTA_"] = this.CUENTA_;
        _drDatos["DESCUE_"] = this.DESCUE_;
        _drDatos["CTACON_"] = Comunes.FuncionesComunes.Left(this.CTACON_,12);
        _drDatos["DESPRO_"] = this.DESPRO_;
        _drDatos["DIAPAG_"] = this.DIAPAG_;
        _drDatos["FECCIE_"] = this.FECCIE_;
        _drDatos["FECPAG_"] = this.FECPAG_;
        _drDatos["DESACT_"] = this.DESACT_;
        _drDatos["CODCOM_"] = Comunes.FuncionesComunes.Left(this.CODCOM_,20);
        _drDatos["NOMCOM_"] = Comunes.FuncionesComunes.Left(this.NOMCOM_,100);
        _drDatos["CODIGO_"] = Comunes.FuncionesComunes.Left(this.CODIGO_,10);
        _drDatos["ORDEN_"] = this.ORDEN_;
        _drDatos["EDICUO_"] = this.EDICUO_;
        _drDatos["CANCUO_"] = this.CANCUO_;
        Rows.Add(_drDatos);
    }
    /// <summary>
    /// A null argument selects Rows[0], the row SetTable left. On an empty table that index throws
    /// and the empty catch swallows it, so every property stays unchanged. An exception at any
    /// later column stops the copy there: properties above it hold the new values and those below
    /// keep the old ones.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            // Each value goes through the FuncionesComunes NN helper named for the property's
            // type, matching the Int16, Int32, Decimal, Boolean and String column types added in
            // Nueva.
            this.NUMERO_ = FuncionesComunes.NNInt16(r["NUMERO_"]);
            this.DESCRI_ = FuncionesComunes.NNString(r["DESCRI_"]);
            this.TIPO_ = FuncionesComunes.NNInt16(r["TIPO_"]);
            this.CUENTA_ = FuncionesComunes.NNInt32(r["CUENTA_"]);
            this.DESCUE_ = FuncionesComunes.NNDecimal(r["DESCUE_"]);
            this.CTACON_ = FuncionesComunes.NNString(r["CTACON_"]);
            this.DESPRO_ = FuncionesComunes.NNDecimal(r["DESPRO_"]);
            this.DIAPAG_ = FuncionesComunes.NNInt16(r["DIAPAG_"]);
            this.FECCIE_ = FuncionesComunes.NNInt16(r["FECCIE_"]);
            this.FECPAG_ = FuncionesComunes.NNInt16(r["FECPAG_"]);
            this.DESACT_ = FuncionesComunes.NNBoolean(r["DESACT_"]);
            this.CODCOM_ = FuncionesComunes.NNString(r["CODCOM_"]);
            this.NOMCOM_ = FuncionesComunes.NNString(r["NOMCOM_"]);
            this.CODIGO_ = FuncionesComunes.NNString(r["CODIGO_"]);
            this.ORDEN_ = FuncionesComunes.NNInt16(r["ORDEN_"]);
            this.EDICUO_ = FuncionesComunes.NNBoolean(r["EDICUO_"]);
            this.CANCUO_ = FuncionesComunes.NNInt16(r["CANCUO_"]);
        }
        catch (Exception)
        {}
    }
    /// <summary>
    /// Property initializers run before base(ENr), and Nueva runs after it. SetTable and
    /// SetProperty index columns by name, so they rely on Nueva having run.
    /// </summary>
    public TARJETAS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        this.TableName = "TARJETAS";
        // AllowDBNull is set false only on NUMERO_, TIPO_, CUENTA_ and DESCUE_, so the other
        // columns accept DBNull in rows loaded elsewhere. SetTable never writes DBNull for the
        // value-type properties.
        var _with1 = this.Columns;
        System.Data.DataColumn _col;
        _col = _with1.Add("NUMERO_", System.Type.GetType("System.Int16"));
        _col.Caption = "Numero";
        _col.AllowDBNull = false;
        _col = _with1.Add("DESCRI_", System.Type.GetType("System.String"));
        _col.Caption = "Descripcion";
        _col.MaxLength = 40;
        this.DESCRI_ = "";
        _col = _with1.Add("TIPO_", System.Type.GetType("System.Int16"));
        _col.Caption = "                  ";
        _col.AllowDBNull = false;
        _col = _with1.Add("CUENTA_", System.Type.GetType("System.Int32"));
        _col.Caption = "Cuenta";
        _col.AllowDBNull = false;
        _col = _with1.Add("DESCUE_", System.Type.GetType("System.Decimal"));
        _col.Caption = "Descuentos        ";
        _col.AllowDBNull = false;
        _col = _with1.Add("CTACON_", System.Type.GetType("System.String"));
        _col.Caption = "CTACON_             ";
        _col.MaxLength = 12;
        this.CTACON_ = "";
        _col = _with1.Add("DESPRO_", System.Type.GetType("System.Decimal"));
        _col.Caption = "DESPRO_                  ";
        _col = _with1.Add("DIAPAG_", System.Type.GetType("System.Int16"));
        _col.Caption = "DIAPAG_             ";
        _col = _with1.Add("FECCIE_", System.Type.GetType("System.Int16"));
        _col.Caption = "FECCIE_  ";
        _col = _with1.Add("FECPAG_", System.Type.GetType("System.Int16"));
        _col.Caption = "FECPAG_               ";
        _col = _with1.Add("DESACT_", System.Type.GetType("System.Boolean"));
        _col.Caption = "Desactivado      ";
        _col = _with1.Add("CODCOM_", System.Type.GetType("System.String"));
        _col.Caption = "CODCOM_                  ";
        _col.MaxLength = 20;
        this.CODCOM_ = "";
        _col = _with1.Add("NOMCOM_", System.Type.GetType("System.String"));
        _col.Caption = "NOMCOM_          ";
        _col.MaxLength = 100;
        this.NOMCOM_ = "";
        _col = _with1.Add("CODIGO_", System.Type.GetType("System.String"));
        _col.Caption = "CODIGO_            ";
        _col.MaxLength = 10;
        this.CODIGO_ = "";
        _col = _with1.Add("ORDEN_", System.Type.GetType("System.Int16"));
        _col.Caption = "ORDEN_     ";
        _col = _with1.Add("EDICUO_", System.Type.GetType("System.Boolean"));
        _col.Caption = "                  ";
        _col = _with1.Add("CANCUO_", System.Type.GetType("System.Int16"));
        _col.Caption = "                            ";
        // Setting PrimaryKey also makes NUMERO_ unique and non-null, so loading two rows with the
        // same NUMERO_ raises a ConstraintException.
        DataColumn[] _pk1 = new DataColumn[1];
        _pk1[0] = this.Columns["NUMERO_"];
        this.PrimaryKey = _pk1;
        // These ExtendedProperties entries are key and value metadata that this class never reads.
        // Adding the same key twice to one column would throw.
        this.Columns["CTACON_"].ExtendedProperties.Add("Relacion", "CUENTA_");
        this.Columns["CUENTA_"].ExtendedProperties.Add("Buscar", false);
        this.Columns["TIPO_"].ExtendedProperties.Add("AnchoCol", "NUMERO_");
    }
}
