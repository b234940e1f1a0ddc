/*
 * Maps one DET_CURVAS record (NUMINT, NUMCURVA, an Int32 CANTID and a TALLE string of up to 20
 * characters) between properties and a single row. The constructor builds the schema, SetTable
 * replaces the rows with one built from the properties, and SetProperty reads a row, or the first
 * row when null, back into the properties.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class DET_CURVAS : SylaVel.Tabla {
    public Int32 NUMINT_ { get; set; }
    public Int32 NUMCURVA_ { get; set; }
    public Int32 CANTID_ { get; set; }
    public string TALLE_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        var newRow = NewRow();
        newRow[NUMINT_NAME] = NUMINT_;
        newRow[NUMCURVA_NAME] = NUMCURVA_;
        newRow[CANTID_NAME] = CANTID_;
        newRow[TALLE_NAME] = Left(TALLE_, 20);
        Rows.Add(newRow);
    }

    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            NUMINT_ = NNInt32(r[NUMINT_NAME]);
            NUMCURVA_ = NNInt32(r[NUMCURVA_NAME]);
            CANTID_ = NNInt32(r[CANTID_NAME]);
            TALLE_ = NNString(r[TALLE_NAME]);
        }
        catch (Exception) { }
    }

    public DET_CURVAS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = "DET_CURVAS";

        DataColumn oColumn = Columns.Add(NUMINT_NAME, System.Type.GetType(INT32));
        oColumn.Caption = NUMINT_CAPTION;
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(NUMCURVA_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "NUMCURVA";
        oColumn.AllowDBNull = false;

        // CANTID here is an Int32 column read with NNInt32, not the decimal used for CANTID in the
        // other tables.
        oColumn = Columns.Add(CANTID_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "Cantid";

        oColumn = Columns.Add(TALLE_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Talle";
        oColumn.MaxLength = 20;
        TALLE_ = "";

        DataColumn[] PrimaryKeyColumn1 = new DataColumn[1];
        PrimaryKeyColumn1[0] = Columns[NUMINT_NAME];
        PrimaryKey = PrimaryKeyColumn1;

        // NUMCURVA is non-null but outside the key, and carries a CONVERTKEY tag with the value
        // NUMERO_NAME.
        Columns[NUMCURVA_NAME].ExtendedProperties.Add(CONVERTKEY, NUMERO_NAME);
    }

}
