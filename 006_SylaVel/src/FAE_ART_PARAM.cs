/*
 * Keeps one FAE_ART_PARAM record as six typed properties and mirrors it in a single-row table
 * keyed on the int NUMERO__ column. The constructor runs Nueva, which builds the columns and seeds
 * the four string properties. Nueva also gives ARTICU__ an ExtendedProperties entry pairing
 * Campos.ARTICULOS_ with CODIGO__. SetTable replaces all rows with one built from the properties,
 * and SetProperty reads a given row, or the first row, back into them.
 */
using SylaVel;
using SylaVel.Properties;
using System;
using System.Data;
using Comunes;

public class FAE_ART_PARAM : Tabla
{
    public int NUMERO_ { get; set; }
    public string ARTICU_ { get; set; }
    public string CATEGO_ { get; set; }
    public string FAMILI_ { get; set; }
    public short ORDEN_ { get; set; }
    public string ACTIVO_ { get; set; }

    public override void SetTable()
    {
        // Clearing first leaves exactly one row, so the NUMERO__ key cannot collide on Add.
        Rows.Clear();
        DataRow rw = NewRow();
        rw[Campos.NUMERO__] = NUMERO_;
        rw[Campos.ARTICU__] = FuncionesComunes.Left(ARTICU_, 20);
        // CATEGO_, FAMILI_ and ACTIVO_ use length 1, the MaxLength of their columns. A
        // two-character string such as "AB" stored straight into one of these columns would be
        // refused by the table.
        rw[Campos.CATEGO__] = FuncionesComunes.Left(CATEGO_, 1);
        rw[Campos.FAMILI__] = FuncionesComunes.Left(FAMILI_, 1);
        rw[Campos.ORDEN__] = ORDEN_;
        rw[Campos.ACTIVO__] = FuncionesComunes.Left(ACTIVO_, 1);
        Rows.Add(rw);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            // On an empty table Rows[0] throws, and the catch keeps all six properties unchanged.
            if (r == null) r = Rows[0];
            // If a conversion throws part way, the properties assigned before it keep their new
            // values.
            NUMERO_ = r[Campos.NUMERO__].NNInt32();
            ARTICU_ = r[Campos.ARTICU__].NNString();
            CATEGO_ = r[Campos.CATEGO__].NNString();
            FAMILI_ = r[Campos.FAMILI__].NNString();
            ORDEN_ = r[Campos.ORDEN__].NNInt16();
            ACTIVO_ = r[Campos.ACTIVO__].NNString();
        }
        catch (Exception) {}
    }

    public FAE_ART_PARAM(Entorno ENr): base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = Campos.FAE_ART_PARAM_;
        DataColumn dc;
        dc = Columns.Add(Campos.NUMERO__, Type.GetType(Types.DATAINT32));
        dc.Caption = Mensajes.NUMERO;
        dc.AllowDBNull = false;
        dc = Columns.Add(Campos.ARTICU__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.ARTICU;
        dc.MaxLength = 20;
        ARTICU_ = Diccionario.STR;
        dc.AllowDBNull = false;
        dc = Columns.Add(Campos.CATEGO__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.CATEGO;
        dc.MaxLength = 1;
        CATEGO_ = Diccionario.STR;
        dc.AllowDBNull = false;
        dc = Columns.Add(Campos.FAMILI__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.FAMILI;
        dc.MaxLength = 1;
        FAMILI_ = Diccionario.STR;
        dc.AllowDBNull = false;
        // ORDEN__ is the only column left nullable, and its property starts at zero.
        dc = Columns.Add(Campos.ORDEN__, Type.GetType(Types.DATASHORT));
        dc.Caption = Mensajes.ORDEN;
        dc = Columns.Add(Campos.ACTIVO__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.ACTIVO;
        dc.MaxLength = 1;
        ACTIVO_ = Diccionario.STR;
        dc.AllowDBNull = false;
        DataColumn[] dp = new DataColumn[1];
        dp[0] = Columns[Campos.NUMERO__];
        PrimaryKey = dp;
        // The entry's key, ARTICULOS_, is in the single-underscore form used for TableName, and
        // its value is CODIGO__.
        Columns[Campos.ARTICU__].ExtendedProperties.Add(Campos.ARTICULOS_, Campos.CODIGO__);
    }
}
