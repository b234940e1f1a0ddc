/*
 * Keeps one ESTILOIMPRESION record as thirteen typed properties and mirrors it in a single-row
 * table keyed on the short NUMERO__ column. The constructor runs Nueva, which defines the columns
 * with their captions, length limits and null rules, sets the primary key, adds ExtendedProperties
 * entries to several columns and seeds the three string properties. SetTable discards any rows and
 * adds one built from the properties. SetProperty copies a row back into the properties, using the
 * table's first row when none is given. Properties and table stay in step only if the matching
 * method is called after either side changes.
 */
using SylaVel;
using SylaVel.Properties;
using System;
using System.Data;
using Comunes;

/// <summary>
/// Nueva runs after Tabla's constructor has received ENr, so the base class sees the table before
/// any columns exist.
/// </summary>
public class ESTILOIMPRESION : Tabla
{
    public short NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public short TIPIMP_ { get; set; }
    public string TABLA_ { get; set; }
    public short ORIENT_ { get; set; }
    public short TIPHOJ_ { get; set; }
    public float HLEFT_ { get; set; }
    public float HRIGHT_ { get; set; }
    public float HTOP_ { get; set; }
    public float HBOTTO_ { get; set; }
    public short GENRET_ { get; set; }
    public string RPTXML_ { get; set; }
    public short TIPCOM_ { get; set; }

    public override void SetTable()
    {
        // Clearing first leaves exactly one row after Add, so the NUMERO__ primary key has nothing
        // to collide with.
        Rows.Clear();
        DataRow rw = NewRow();
        rw[Campos.NUMERO__] = NUMERO_;
        // The length 40 passed to Left equals the column's MaxLength in Nueva. TABLA_ and RPTXML_
        // below use the same pairing, with 20 and Int32.MaxValue.
        rw[Campos.NOMBRE__] = FuncionesComunes.Left(NOMBRE_, 40);
        rw[Campos.TIPIMP__] = TIPIMP_;
        rw[Campos.TABLA__] = FuncionesComunes.Left(TABLA_, 20);
        rw[Campos.ORIENT__] = ORIENT_;
        rw[Campos.TIPHOJ__] = TIPHOJ_;
        // The short and float properties are value types, so SetTable always writes a value to
        // these columns, even where Nueva allows DBNull.
        rw[Campos.HLEFT__] = HLEFT_;
        rw[Campos.HRIGHT__] = HRIGHT_;
        rw[Campos.HTOP__] = HTOP_;
        rw[Campos.HBOTTO__] = HBOTTO_;
        rw[Campos.GENRET__] = GENRET_;
        rw[Campos.RPTXML__] = FuncionesComunes.Left(RPTXML_,Int32.MaxValue);
        rw[Campos.TIPCOM__] = TIPCOM_;
        Rows.Add(rw);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            // With no row given, the single row written by SetTable is read. On an empty table
            // Rows[0] throws, and the catch leaves every property as it was.
            if (r == null) r = Rows[0];
            // Assignments run in column order. If one conversion throws, the properties above it
            // keep their new values and those below keep their old ones.
            NUMERO_ = r[Campos.NUMERO__].NNInt16();
            NOMBRE_ = r[Campos.NOMBRE__].NNString();
            TIPIMP_ = r[Campos.TIPIMP__].NNInt16();
            TABLA_ = r[Campos.TABLA__].NNString();
            ORIENT_ = r[Campos.ORIENT__].NNInt16();
            TIPHOJ_ = r[Campos.TIPHOJ__].NNInt16();
            HLEFT_ = r[Campos.HLEFT__].NNSingle();
            HRIGHT_ = r[Campos.HRIGHT__].NNSingle();
            HTOP_ = r[Campos.HTOP__].NNSingle();
            HBOTTO_ = r[Campos.HBOTTO__].NNSingle();
            GENRET_ = r[Campos.GENRET__].NNInt16();
            RPTXML_ = r[Campos.RPTXML__].NNString();
            TIPCOM_ = r[Campos.TIPCOM__].NNInt16();
        }
        catch (Exception) {}
    }

    public ESTILOIMPRESION(Entorno ENr): base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = Campos.ESTILOIMPRESION_;
        DataColumn dc;
        dc = Columns.Add(Campos.NUMERO__, Type.GetType(Types.DATASHORT));
        dc.Caption = Mensajes.NUMERO;
        dc.AllowDBNull = false;
        // NUMERO__ is the only column given a Campos.CHAVESUB entry, with Campos.NUMEST__ as its
        // value. This entry is added before the primary key is set; the other entries are added
        // after it.
        Columns[Campos.NUMERO__].ExtendedProperties.Add(Campos.CHAVESUB, Campos.NUMEST__);
        dc = Columns.Add(Campos.NOMBRE__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.NOMBRE;
        dc.MaxLength = 40;
        // Only the three string properties are seeded in Nueva. The short and float properties
        // start at zero.
        NOMBRE_ = Diccionario.STR;
        dc.AllowDBNull = false;
        dc = Columns.Add(Campos.TIPIMP__, Type.GetType(Types.DATASHORT));
        dc.Caption = Mensajes.TIPIMP;
        dc.AllowDBNull = false;
        dc = Columns.Add(Campos.TABLA__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.TABLA;
        dc.MaxLength = 20;
        TABLA_ = Diccionario.STR;
        dc.AllowDBNull = false;
        dc = Columns.Add(Campos.ORIENT__, Type.GetType(Types.DATASHORT));
        dc.Caption = Mensajes.ORIENT;
        dc.AllowDBNull = false;
        dc = Columns.Add(Campos.TIPHOJ__, Type.GetType(Types.DATASHORT));
        dc.Caption = Mensajes.TIPHOJ;
        dc.AllowDBNull = false;
        // The four float columns, GENRET__ and RPTXML__ leave AllowDBNull at its default, so a row
        // loaded into this table may hold DBNull in them.
        dc = Columns.Add(Campos.HLEFT__, Type.GetType(Types.DATASINGLE));
        dc.Caption = Mensajes.HLEFT;
        dc = Columns.Add(Campos.HRIGHT__, Type.GetType(Types.DATASINGLE));
        dc.Caption = Mensajes.HRIGHT;
        dc = Columns.Add(Campos.HTOP__, Type.GetType(Types.DATASINGLE));
        dc.Caption = Mensajes.HTOP;
        dc = Columns.Add(Campos.HBOTTO__, Type.GetType(Types.DATASINGLE));
        dc.Caption = Mensajes.HBOTTO;
        dc = Columns.Add(Campos.GENRET__, Type.GetType(Types.DATASHORT));
        dc.Caption = Mensajes.GENRET;
        dc = Columns.Add(Campos.RPTXML__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.RPTXML;
        // Int32.MaxValue leaves RPTXML__ with no practical length limit.
        dc.MaxLength = Int32.MaxValue;
        RPTXML_ = Diccionario.STR;
        dc = Columns.Add(Campos.TIPCOM__, Type.GetType(Types.DATASHORT)); 
        dc.Caption = Mensajes.TIPCOM;
        dc.AllowDBNull = false;
        DataColumn[] dp = new DataColumn[1];
        dp[0] = Columns[Campos.NUMERO__];
        // Setting the primary key also makes NUMERO__ unique within the table.
        PrimaryKey = dp;
        // Each of these entries is keyed by a constant in the single-underscore form used for
        // TableName. Its value is a column constant: NUMERO__ for four columns, and CODIGO__ for
        // TABLA__.
        Columns[Campos.TIPCOM__].ExtendedProperties.Add(Campos.TIPOSCOMPROBANTE_, Campos.NUMERO__);
        Columns[Campos.ORIENT__].ExtendedProperties.Add(Campos.ORIENTACION_, Campos.NUMERO__);
        Columns[Campos.TIPHOJ__].ExtendedProperties.Add(Campos.TIPOHOJA_, Campos.NUMERO__);
        Columns[Campos.TABLA__].ExtendedProperties.Add(Campos.TABLAS_, Campos.CODIGO__);
        Columns[Campos.TIPIMP__].ExtendedProperties.Add(Campos.TIPOIMPRESION_, Campos.NUMERO__);
    }
}
