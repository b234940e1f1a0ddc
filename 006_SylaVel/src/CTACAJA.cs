/*
 * Keeps one CTACAJA record both in its two properties and in a one-row table: SetTable rebuilds
 * that row from the properties and SetProperty copies a row back, so the two agree only right
 * after one of these calls.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

/// <summary>
/// Links a cash account of the chart of accounts to the cash register it belongs to; the key is
/// the pair.
/// </summary>
public class CTACAJA : Tabla
{
    public string CTACAJ_ { get; set; }
    public short CAJA_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row["CTACAJ_"] = CTACAJ_;
        Row["CAJA_"] = CAJA_;
        Rows.Add(Row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
            {
                // With no row given, the first table row is read; on an empty table this throws,
                // and the catch leaves both properties as they were.
                r = Rows[0];
            }
            CTACAJ_ = FuncionesComunes.NNString(r["CTACAJ_"]);
            CAJA_ = FuncionesComunes.NNInt16(r["CAJA_"]);
        }
        catch (Exception)
        {
        }
    }

    public CTACAJA(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = "CTACAJA";
        DataColumn Column = Columns.Add("CTACAJ_", typeof(string));
        Column.Caption = "Cuenta";
        Column.MaxLength = 12;
        Column.AllowDBNull = false;
        Column = Columns.Add("CAJA_", typeof(short));
        Column.Caption = "Caja";
        Column.AllowDBNull = false;
        PrimaryKey = new DataColumn[] { Columns["CTACAJ_"], Columns["CAJA_"] };
        // Starts the account as empty text rather than null, so a SetTable call on a new record
        // writes a value into a column that disallows nulls.
        CTACAJ_ = "";
    }
}
