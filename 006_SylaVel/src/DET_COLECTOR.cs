/*
 * Maps one DET_COLECTOR record between typed properties and a single row keyed by COLECT and
 * NUMERO together. Nueva builds the schema during construction. SetTable swaps the held rows for
 * one row built from the properties, and SetProperty copies a given row, or the first row when
 * null is passed, into them.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class DET_COLECTOR : SylaVel.Tabla {
    public Int32 COLECT_ { get; set; }
    public Int32 NUMERO_ { get; set; }
    public string SERIAL_ { get; set; }
    public Int16 CONSTK_ { get; set; }
    public Int16 SINSTK_ { get; set; }
    public Int16 DEPOSI_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        var newRow = NewRow();
        newRow[COLECT_NAME] = COLECT_;
        newRow[NUMERO_NAME] = NUMERO_;
        // SERIAL is the only string and goes through Left with the 40-character MaxLength of its
        // column.
        newRow[SERIAL_NAME] = Left(SERIAL_, 40);
        newRow[CONSTK_NAME] = CONSTK_;
        newRow[SINSTK_NAME] = SINSTK_;
        newRow[DEPOSI_NAME] = DEPOSI_;
        Rows.Add(newRow);
    }

    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            COLECT_ = NNInt32(r[COLECT_NAME]);
            NUMERO_ = NNInt32(r[NUMERO_NAME]);
            SERIAL_ = NNString(r[SERIAL_NAME]);
            CONSTK_ = NNInt16(r[CONSTK_NAME]);
            SINSTK_ = NNInt16(r[SINSTK_NAME]);
            DEPOSI_ = NNInt16(r[DEPOSI_NAME]);
        }
        catch (Exception) { }
    }

    public DET_COLECTOR(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = "DET_COLECTOR";

        DataColumn oColumn = Columns.Add(COLECT_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "Colect";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(NUMERO_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "Numero";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(SERIAL_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Serial";
        oColumn.MaxLength = 40;
        SERIAL_ = "";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(CONSTK_NAME, System.Type.GetType(INT16));
        // CONSTK, SINSTK and DEPOSI keep the default that allows DBNull, unlike the key columns
        // and SERIAL.
        oColumn.Caption = "ConStk";

        oColumn = Columns.Add(SINSTK_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "SinStk";

        oColumn = Columns.Add(DEPOSI_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "DEPOSI";

        // The key is the pair: rows (1, 5) and (1, 6) may coexist, while a second (1, 5) breaks
        // the key. SetTable never meets this case because it clears the rows before adding.
        DataColumn[] PrimaryKeyColumn1 = new DataColumn[2];
        PrimaryKeyColumn1[0] = Columns[COLECT_NAME];
        PrimaryKeyColumn1[1] = Columns[NUMERO_NAME];
        PrimaryKey = PrimaryKeyColumn1;

        Columns[COLECT_NAME].ExtendedProperties.Add(CONVERTKEY, NUMINT_NAME);
    }

}
