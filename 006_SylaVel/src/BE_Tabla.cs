/*
 * Defines in-memory DataTable shapes for five record kinds, each a SylaVel.Tabla subclass whose
 * columns are mirrored by typed properties. The constructor runs Nueva, which sets the table name,
 * adds typed columns with captions, length limits and null rules, seeds string properties with
 * _.EMPTY_, and sets the primary key. SetTable copies the properties into one fresh row, replacing
 * any rows held before. SetProperty copies a row back into the properties. The two methods form a
 * round trip through Rows[0], so both must name every column exactly as Nueva did, including the
 * concatenated TRAN_ column names.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using Firebird = FirebirdSql.Data.FirebirdClient;
using Newtonsoft.Json;
using Serilog;
using UtilData;
using BE_Queries;
using SqlKata;
using SqlKata.Compilers;
using Dapper;
using System.Runtime.InteropServices;

/// <summary>
/// Keyed by NUMINT_ alone. Two of its column names are built by joining __.TRAN_ with _.DE_ or
/// _.ID_, and Nueva, SetTable and SetProperty must all build them the same way.
/// </summary>
public class CUPONES : SylaVel.Tabla
{
#region Propiedades
public int NUMINT_ { get; set; }
public string NUMTAR_ { get; set; }
public short TARJET_ { get; set; }
public string AUTORI_ { get; set; }
public short TIPO_ { get; set; }
public decimal MONTO_ { get; set; }
public string TITULA_ { get; set; }
public string TELEFO_ { get; set; }
public short TRANDE_ { get; set; }
public int TRANID_ { get; set; }
#endregion
public override void SetTable()
{
    // Clearing first means the table only ever holds the row built here, so the NUMINT_ primary
    // key cannot collide with a leftover row.
    Rows.Clear();
    DataRow r = NewRow();
    r[_.NUMINT_] = this.NUMINT_;
    // Each string goes through Left with the MaxLength Nueva gave its column (50 here and for
    // AUTORI_, 40 for TITULA_ and TELEFO_), because a DataRow rejects a string longer than
    // MaxLength.
    r[_.NUMTAR_] = Left(this.NUMTAR_, 50);
    r[_.TARJET_] = this.TARJET_;
    r[_.AUTORI_] = Left(this.AUTORI_, 50);
    r[_.TIPO_] = this.TIPO_;
    r[_.MONTO_] = this.MONTO_;
    r[_.TITULA_] = Left(this.TITULA_, 40);
    r[_.TELEFO_] = Left(this.TELEFO_, 40);
    // The indexer key is the concatenation __.TRAN_ + _.DE_. It must match the name Nueva added,
    // or the lookup throws.
    r[__.TRAN_ + _.DE_] = this.TRANDE_;
    r[__.TRAN_ + _.ID_] = this.TRANID_;
    Rows.Add(r);
}
public override void SetProperty(DataRow r)
{
    try
    {
        // A null argument means read back the table's own first row, the one SetTable wrote. If
        // the table has no rows, Rows[0] throws, the catch below absorbs it, and every property
        // keeps its previous value.
        if (r == null) r = Rows[0];
        // Each value goes through the NN converter for the property's type. If a lookup or
        // conversion throws partway, the properties assigned before it hold new values and the
        // rest keep old ones, since the exception is caught and not rethrown.
        this.NUMINT_ = NNInt32(r[_.NUMINT_]);
        this.NUMTAR_ = NNString(r[_.NUMTAR_]);
        this.TARJET_ = NNInt16(r[_.TARJET_]);
        this.AUTORI_ = NNString(r[_.AUTORI_]);
        this.TIPO_ = NNInt16(r[_.TIPO_]);
        this.MONTO_ = NNDecimal(r[_.MONTO_]);
        this.TITULA_ = NNString(r[_.TITULA_]);
        this.TELEFO_ = NNString(r[_.TELEFO_]);
        this.TRANDE_ = NNInt16(r[__.TRAN_ + _.DE_]);
        this.TRANID_ = NNInt32(r[__.TRAN_ + _.ID_]);
    }
    catch (Exception)
    { }
}
public CUPONES(SylaVel.Entorno ENr) : base(ENr)
{
    // The schema must exist before SetTable or SetProperty index columns by name, so it is built
    // here at construction.
    Nueva();
}
void Nueva()
{
    TableName = _.CUPONES_;
    // Type.GetType resolves the column's CLR type from the type-name string held in _.SystemInt32.
    DataColumn c = Columns.Add(_.NUMINT_, Type.GetType(_.SystemInt32));
    c.Caption = _.NUMERO_INTERNO_;
    c.AllowDBNull = false;
    // Stores the metadata pair _.INDICE_ → _.A_ on the column for other code to read; Nueva does
    // not act on it. PropertyCollection.Add throws on a repeated key, but Nueva runs only once per
    // instance.
    Columns[_.NUMINT_].ExtendedProperties.Add(_.INDICE_, _.A_);
    c = Columns.Add(_.NUMTAR_, Type.GetType(_.SystemString));
    c.Caption = _.NUMEROTARJETA_;
    c.MaxLength = 50;
    // String properties are seeded with _.EMPTY_ next to their column, so a fresh instance already
    // has a value for SetTable to write.
    NUMTAR_ = _.EMPTY_;
    c.AllowDBNull = false;
    c = Columns.Add(_.TARJET_, Type.GetType(_.SystemInt16));
    c.Caption = _.TARJETA_;
    c.AllowDBNull = false;
    c = Columns.Add(_.AUTORI_, Type.GetType(_.SystemString));
    c.Caption = _.AUTORIZACION_;
    c.MaxLength = 50;
    AUTORI_ = _.EMPTY_;
    c = Columns.Add(_.TIPO_, Type.GetType(_.SystemInt16));
    c.Caption = _.TIPO_DOCUMENTO_;
    c.AllowDBNull = false;
    c = Columns.Add(_.MONTO_, Type.GetType(_.SystemDecimal));
    c.Caption = _.IMPORTE_;
    c = Columns.Add(_.TITULA_, Type.GetType(_.SystemString));
    c.Caption = _.TITULAR_;
    c.MaxLength = 40;
    TITULA_ = _.EMPTY_;
    c = Columns.Add(_.TELEFO_, Type.GetType(_.SystemString));
    c.Caption = _.TELEFONO_;
    c.MaxLength = 40;
    TELEFO_ = _.EMPTY_;
    c = Columns.Add(__.TRAN_ + _.DE_, Type.GetType(_.SystemInt16));
    c.Caption = _.TRANSACCION_DE_;
    c = Columns.Add(__.TRAN_ + _.ID_, Type.GetType(_.SystemInt32));
    c.Caption = _.TRANSACCION_ID_;
    // Setting PrimaryKey also adds a unique constraint on NUMINT_.
    DataColumn[] keys = new DataColumn[1];
    keys[0] = Columns[_.NUMINT_];
    PrimaryKey = keys;
    // Two more metadata entries, both valued _.NUMERO_, under different keys on TARJET_ and TIPO_.
    Columns[_.TARJET_].ExtendedProperties.Add(_.DESCRIC_, _.NUMERO_);
    Columns[_.TIPO_].ExtendedProperties.Add(_.DESPLE_, _.NUMERO_);
}
}
/// <summary>
/// Entry and exit moments are each split across a DateTime column and a TimeSpan column: FECIN_
/// with HORIN_, and FECOUT_ with HOROUT_.
/// </summary>
public class CURRENTPC : SylaVel.Tabla
{
#region Propiedades
public string MACADD_ { get; set; }
public string NOMBRE_ { get; set; }
public string NOMUSU_ { get; set; }
public DateTime FECIN_ { get; set; }
public TimeSpan HORIN_ { get; set; }
public DateTime FECOUT_ { get; set; }
public TimeSpan HOROUT_ { get; set; }
#endregion
public override void SetTable()
{
    Rows.Clear();
    DataRow r = NewRow();
    // The Left lengths 20, 40 and 40 match the MaxLength values set in Nueva.
    r[_.MACADD_] = Left(this.MACADD_, 20);
    r[_.NOMBRE_] = Left(this.NOMBRE_, 40);
    r[_.NOMUSU_] = Left(this.NOMUSU_, 40);
    r[_.FECIN_] = this.FECIN_;
    r[_.HORIN_] = this.HORIN_;
    r[_.FECOUT_] = this.FECOUT_;
    r[_.HOROUT_] = this.HOROUT_;
    Rows.Add(r);
}
public override void SetProperty(DataRow r)
{
    try
    {
        // Same fallback as in the other tables: a null row means Rows[0], and any exception leaves
        // the remaining properties unchanged.
        if (r == null) r = Rows[0];
        this.MACADD_ = NNString(r[_.MACADD_]);
        this.NOMBRE_ = NNString(r[_.NOMBRE_]);
        this.NOMUSU_ = NNString(r[_.NOMUSU_]);
        this.FECIN_ = NNDateTime(r[_.FECIN_]);
        this.HORIN_ = NNTimeSpan(r[_.HORIN_]);
        this.FECOUT_ = NNDateTime(r[_.FECOUT_]);
        this.HOROUT_ = NNTimeSpan(r[_.HOROUT_]);
    }
    catch (Exception)
    { }
}
public CURRENTPC(SylaVel.Entorno ENr) : base(ENr)
{
    Nueva();
}
void Nueva()
{
    TableName = _.CURRENTPC_;
    DataColumn c = Columns.Add(_.MACADD_, Type.GetType(_.SystemString));
    c.Caption = _.MACADDRESS_;
    c.MaxLength = 20;
    MACADD_ = _.EMPTY_;
    // AllowDBNull is set after MaxLength on the same column object. Only MACADD_ and NOMBRE_
    // forbid nulls, and both are key columns.
    c.AllowDBNull = false;
    c = Columns.Add(_.NOMBRE_, Type.GetType(_.SystemString));
    c.Caption = _.NOMBRE_TITULO_;
    c.MaxLength = 40;
    NOMBRE_ = _.EMPTY_;
    c.AllowDBNull = false;
    c = Columns.Add(_.NOMUSU_, Type.GetType(_.SystemString));
    c.Caption = _.NOMBRE_USUARIO_;
    c.MaxLength = 40;
    NOMUSU_ = _.EMPTY_;
    c = Columns.Add(_.FECIN_, Type.GetType(_.SystemDateTime));
    c.Caption = _.FECHAINGRESO_;
    c = Columns.Add(_.HORIN_, Type.GetType(_.SystemTimeSpan));
    c.Caption = _.HORAINGRESO_;
    c = Columns.Add(_.FECOUT_, Type.GetType(_.SystemDateTime));
    c.Caption = _.FECHASALIDA_;
    c = Columns.Add(_.HOROUT_, Type.GetType(_.SystemTimeSpan));
    c.Caption = _.HORASALIDA_;
    // Composite key: two rows conflict only when both MACADD_ and NOMBRE_ match. For example, one
    // MACADD_ under two different NOMBRE_ values is allowed.
    DataColumn[] keys = new DataColumn[2];
    keys[0] = Columns[_.MACADD_];
    keys[1] = Columns[_.NOMBRE_];
    PrimaryKey = keys;
}
}
/// <summary>
/// Smallest table here: an Int32 NUMERO_ key plus a non-nullable NOMBRE_ of at most 20 characters.
/// </summary>
public class CURVAS : SylaVel.Tabla
{
#region Propiedades
public int NUMERO_ { get; set; }
public string NOMBRE_ { get; set; }
#endregion
public override void SetTable()
{
    Rows.Clear();
    DataRow r = NewRow();
    r[_.NUMERO_] = this.NUMERO_;
    // The length of 20 matches the MaxLength of NOMBRE_.
    r[_.NOMBRE_] = Left(this.NOMBRE_, 20);
    Rows.Add(r);
}
public override void SetProperty(DataRow r)
{
    try
    {
        // A null row falls back to Rows[0], and any exception is swallowed, as in the other
        // tables.
        if (r == null) r = Rows[0];
        this.NUMERO_ = NNInt32(r[_.NUMERO_]);
        this.NOMBRE_ = NNString(r[_.NOMBRE_]);
    }
    catch (Exception)
    { }
}
public CURVAS(SylaVel.Entorno ENr) : base(ENr)
{
    Nueva();
}
void Nueva()
{
    TableName = _.CURVAS_;
    DataColumn c = Columns.Add(_.NUMERO_, Type.GetType(_.SystemInt32));
    c.Caption = _.NUMERO_SIMBOLO_;
    c.AllowDBNull = false;
    c = Columns.Add(_.NOMBRE_, Type.GetType(_.SystemString));
    c.Caption = _.NOMBRE_TITULO_;
    c.MaxLength = 20;
    NOMBRE_ = _.EMPTY_;
    c.AllowDBNull = false;
    DataColumn[] keys = new DataColumn[1];
    keys[0] = Columns[_.NUMERO_];
    PrimaryKey = keys;
}
}
/// <summary>
/// The NUMERO_ key is Int16 here rather than Int32 as in CURVAS, so SetProperty reads it with
/// NNInt16 and the property is short.
/// </summary>
public class DEPOSITOS : SylaVel.Tabla
{
#region Propiedades
public short NUMERO_ { get; set; }
public string NOMBRE_ { get; set; }
public string DIRECC_ { get; set; }
public string TELEFO_ { get; set; }
public string BOCA_ { get; set; }
public string BOCFAC_ { get; set; }
public bool CASCEN_ { get; set; }
public bool LOCVEN_ { get; set; }
public bool FABRIC_ { get; set; }
public bool ADMINI_ { get; set; }
public short MONEDA_ { get; set; }
public short CENCOS_ { get; set; }
public short NUMSUC_ { get; set; }
#endregion
public override void SetTable()
{
    Rows.Clear();
    DataRow r = NewRow();
    r[_.NUMERO_] = this.NUMERO_;
    r[_.NOMBRE_] = Left(this.NOMBRE_, 40);
    r[_.DIRECC_] = Left(this.DIRECC_, 40);
    r[_.TELEFO_] = Left(this.TELEFO_, 40);
    // BOCA_ and BOCFAC_ are both cut to 4 characters, their MaxLength in Nueva.
    r[_.BOCA_] = Left(this.BOCA_, 4);
    r[_.BOCFAC_] = Left(this.BOCFAC_, 4);
    // Boolean and Int16 values are written as they stand. The value-typed properties cannot hold
    // null, so the non-nullable NUMSUC_ always receives a value.
    r[_.CASCEN_] = this.CASCEN_;
    r[_.LOCVEN_] = this.LOCVEN_;
    r[_.FABRIC_] = this.FABRIC_;
    r[_.ADMINI_] = this.ADMINI_;
    r[_.MONEDA_] = this.MONEDA_;
    r[_.CENCOS_] = this.CENCOS_;
    r[_.NUMSUC_] = this.NUMSUC_;
    Rows.Add(r);
}
public override void SetProperty(DataRow r)
{
    try
    {
        // A null row falls back to Rows[0]. If reading fails partway, the catch keeps the
        // properties already set and the rest unchanged.
        if (r == null) r = Rows[0];
        this.NUMERO_ = NNInt16(r[_.NUMERO_]);
        this.NOMBRE_ = NNString(r[_.NOMBRE_]);
        this.DIRECC_ = NNString(r[_.DIRECC_]);
        this.TELEFO_ = NNString(r[_.TELEFO_]);
        this.BOCA_ = NNString(r[_.BOCA_]);
        this.BOCFAC_ = NNString(r[_.BOCFAC_]);
        this.CASCEN_ = NNBoolean(r[_.CASCEN_]);
        this.LOCVEN_ = NNBoolean(r[_.LOCVEN_]);
        this.FABRIC_ = NNBoolean(r[_.FABRIC_]);
        this.ADMINI_ = NNBoolean(r[_.ADMINI_]);
        this.MONEDA_ = NNInt16(r[_.MONEDA_]);
        this.CENCOS_ = NNInt16(r[_.CENCOS_]);
        this.NUMSUC_ = NNInt16(r[_.NUMSUC_]);
    }
    catch (Exception)
    { }
}
public DEPOSITOS(SylaVel.Entorno ENr) : base(ENr)
{
    Nueva();
}
void Nueva()
{
    TableName = _.DEPOSITOS_;
    DataColumn c = Columns.Add(_.NUMERO_, Type.GetType(_.SystemInt16));
    c.Caption = _.NUMERO_SIMBOLO_;
    c.AllowDBNull = false;
    c = Columns.Add(_.NOMBRE_, Type.GetType(_.SystemString));
    c.Caption = _.NOMBRE_TITULO_;
    c.MaxLength = 40;
    NOMBRE_ = _.EMPTY_;
    c = Columns.Add(_.DIRECC_, Type.GetType(_.SystemString));
    c.Caption = _.DIRECCION_;
    c.MaxLength = 40;
    DIRECC_ = _.EMPTY_;
    c = Columns.Add(_.TELEFO_, Type.GetType(_.SystemString));
    c.Caption = _.TELEFONO_;
    c.MaxLength = 40;
    TELEFO_ = _.EMPTY_;
    c = Columns.Add(_.BOCA_, Type.GetType(_.SystemString));
    c.Caption = _.BOCA_REM_;
    c.MaxLength = 4;
    BOCA_ = _.EMPTY_;
    c = Columns.Add(_.BOCFAC_, Type.GetType(_.SystemString));
    c.Caption = _.BOCA_FAC_;
    c.MaxLength = 4;
    BOCFAC_ = _.EMPTY_;
    c = Columns.Add(_.CASCEN_, Type.GetType(_.SystemBoolean));
    c.Caption = _.CASA_CENTRAL_;
    c = Columns.Add(_.LOCVEN_, Type.GetType(_.SystemBoolean));
    c.Caption = _.LOCAL_VENTA_;
    c = Columns.Add(_.FABRIC_, Type.GetType(_.SystemBoolean));
    c.Caption = _.FABRICA_;
    c = Columns.Add(_.ADMINI_, Type.GetType(_.SystemBoolean));
    c.Caption = _.ADMINISTRACION_;
    c = Columns.Add(_.MONEDA_, Type.GetType(_.SystemInt16));
    c.Caption = _.TIPO_MONEDA_;
    c = Columns.Add(_.CENCOS_, Type.GetType(_.SystemInt16));
    c.Caption = _.CENTRODECOSTO_;
    c = Columns.Add(_.NUMSUC_, Type.GetType(_.SystemInt16));
    c.Caption = _.SUCURSAL_;
    // Apart from the NUMERO_ key, NUMSUC_ is the only column here declared non-nullable.
    c.AllowDBNull = false;
    DataColumn[] keys = new DataColumn[1];
    keys[0] = Columns[_.NUMERO_];
    PrimaryKey = keys;
    // Metadata pair _.DESPLIEGA_ → _.NUMERO_ on NUMSUC_, for code that reads ExtendedProperties.
    Columns[_.NUMSUC_].ExtendedProperties.Add(_.DESPLIEGA_, _.NUMERO_);
}
}
/// <summary>
/// Each row carries a day range in DIASDESDE_ and DIASHASTA_, a decimal captioned as a percentage,
/// an account number, and several boolean switches. This class does not relate the two day bounds
/// to each other.
/// </summary>
public class DESCUENTOS_COBRANZAS : SylaVel.Tabla
{
#region Propiedades
public int NUMERO_ { get; set; }
public bool ESDESCUENTO_ { get; set; }
public int DIASDESDE_ { get; set; }
public int DIASHASTA_ { get; set; }
public decimal DESCUENTO_ { get; set; }
public int CUENTA_ { get; set; }
public bool TOMAFECVEN_ { get; set; }
public short TIPO_ { get; set; }
public string COMPRO_ { get; set; }
public bool DESACT_ { get; set; }
public bool TOMANETO_ { get; set; }
#endregion
public override void SetTable()
{
    Rows.Clear();
    DataRow r = NewRow();
    r[_.NUMERO_] = this.NUMERO_;
    r[_.ESDESCUENTO_] = this.ESDESCUENTO_;
    r[_.DIASDESDE_] = this.DIASDESDE_;
    r[_.DIASHASTA_] = this.DIASHASTA_;
    r[_.DESCUENTO_] = this.DESCUENTO_;
    r[_.CUENTA_] = this.CUENTA_;
    r[_.TOMAFECVEN_] = this.TOMAFECVEN_;
    r[_.TIPO_] = this.TIPO_;
    // COMPRO_ is the only string column, so it is the only value passed through Left, limited to
    // 100 characters.
    r[_.COMPRO_] = Left(this.COMPRO_, 100);
    r[_.DESACT_] = this.DESACT_;
    r[_.TOMANETO_] = this.TOMANETO_;
    Rows.Add(r);
}
public override void SetProperty(DataRow r)
{
    try
    {
        // A null row falls back to Rows[0], and any exception is caught, as in the other tables.
        if (r == null) r = Rows[0];
        this.NUMERO_ = NNInt32(r[_.NUMERO_]);
        this.ESDESCUENTO_ = NNBoolean(r[_.ESDESCUENTO_]);
        this.DIASDESDE_ = NNInt32(r[_.DIASDESDE_]);
        this.DIASHASTA_ = NNInt32(r[_.DIASHASTA_]);
        this.DESCUENTO_ = NNDecimal(r[_.DESCUENTO_]);
        this.CUENTA_ = NNInt32(r[_.CUENTA_]);
        this.TOMAFECVEN_ = NNBoolean(r[_.TOMAFECVEN_]);
        this.TIPO_ = NNInt16(r[_.TIPO_]);
        this.COMPRO_ = NNString(r[_.COMPRO_]);
        this.DESACT_ = NNBoolean(r[_.DESACT_]);
        this.TOMANETO_ = NNBoolean(r[_.TOMANETO_]);
    }
    catch (Exception)
    { }
}
public DESCUENTOS_COBRANZAS(SylaVel.Entorno ENr) : base(ENr)
{
    Nueva();
}
void Nueva()
{
    TableName = _.DESCUENTOS_COBRANZAS_;
    DataColumn c = Columns.Add(_.NUMERO_, Type.GetType(_.SystemInt32));
    c.Caption = _.NUMERO_SIMBOLO_;
    // NUMERO_ is the only column that forbids nulls. The other columns accept DBNull, which
    // SetProperty's NN converters turn back into property values.
    c.AllowDBNull = false;
    c = Columns.Add(_.ESDESCUENTO_, Type.GetType(_.SystemBoolean));
    c.Caption = _.ES_DESCUENTO_;
    c = Columns.Add(_.DIASDESDE_, Type.GetType(_.SystemInt32));
    c.Caption = _.DIAS_DESDE_;
    c = Columns.Add(_.DIASHASTA_, Type.GetType(_.SystemInt32));
    c.Caption = _.DIAS_HASTA_;
    c = Columns.Add(_.DESCUENTO_, Type.GetType(_.SystemDecimal));
    c.Caption = _.PORCENTAJE_;
    c = Columns.Add(_.CUENTA_, Type.GetType(_.SystemInt32));
    c.Caption = _.CUENTA_CONTABLE_;
    c = Columns.Add(_.TOMAFECVEN_, Type.GetType(_.SystemBoolean));
    c.Caption = _.TOMA_FECHA_VENCIMIENTO_;
    c = Columns.Add(_.TIPO_, Type.GetType(_.SystemInt16));
    c.Caption = _.TIPO_DOCUMENTO_;
    c = Columns.Add(_.COMPRO_, Type.GetType(_.SystemString));
    c.Caption = _.COMPROBANTES_;
    c.MaxLength = 100;
    COMPRO_ = _.EMPTY_;
    c = Columns.Add(_.DESACT_, Type.GetType(_.SystemBoolean));
    c.Caption = _.DESACTIVADO_;
    c = Columns.Add(_.TOMANETO_, Type.GetType(_.SystemBoolean));
    c.Caption = _.TOMA_NETO_;
    // A single-column key, so two rows with the same NUMERO_ are rejected even if every other
    // column differs.
    DataColumn[] keys = new DataColumn[1];
    keys[0] = Columns[_.NUMERO_];
    PrimaryKey = keys;
}
}
