/*
 * Maps one DET_LIQUIDACIONES record between properties and a single row whose key spans DETREM,
 * ASIENT, REGLON and COMLIQ. Nueva builds the schema at construction. SetTable replaces all rows
 * with one row from the properties, and SetProperty copies a given row, or the first row on null,
 * back into them. No string columns exist, so SetTable writes every value without Left.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class DET_LIQUIDACIONES : SylaVel.Tabla {
    public Int32 DETREM_ { get; set; }
    public Int32 ASIENT_ { get; set; }
    public Int16 REGLON_ { get; set; }
    public decimal CANTID_ { get; set; }
    public Int32 COMLIQ_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        var newRow = NewRow();
        newRow[DETREM_NAME] = DETREM_;
        newRow[ASIENT_NAME] = ASIENT_;
        newRow[REGLON_NAME] = REGLON_;
        newRow[CANTID_NAME] = CANTID_;
        newRow[COMLIQ_NAME] = COMLIQ_;
        Rows.Add(newRow);
    }

    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            DETREM_ = NNInt32(r[DETREM_NAME]);
            ASIENT_ = NNInt32(r[ASIENT_NAME]);
            REGLON_ = NNInt16(r[REGLON_NAME]);
            CANTID_ = NNDecimal(r[CANTID_NAME]);
            COMLIQ_ = NNInt32(r[COMLIQ_NAME]);
        }
        catch (Exception) { }
    }

    public DET_LIQUIDACIONES(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = "DET_LIQUIDACIONES";

        DataColumn oColumn = Columns.Add(DETREM_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "DETREM";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(ASIENT_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "Asiento";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(REGLON_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "Reglon";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(CANTID_NAME, System.Type.GetType(DECIMAL));
        oColumn.Caption = "Cantid";
        // Every column, CANTID included, rejects DBNull.
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(COMLIQ_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "COMLIQ";
        oColumn.AllowDBNull = false;

        // Two rows clash only when all four key values match: (10, 200, 1, 7) and (10, 200, 2, 7)
        // can coexist, and CANTID plays no part.
        DataColumn[] PrimaryKeyColumn1 = new DataColumn[4];
        PrimaryKeyColumn1[0] = Columns[DETREM_NAME];
        PrimaryKeyColumn1[1] = Columns[ASIENT_NAME];
        PrimaryKeyColumn1[2] = Columns[REGLON_NAME];
        PrimaryKeyColumn1[3] = Columns[COMLIQ_NAME];
        PrimaryKey = PrimaryKeyColumn1;

        // ASIENT and REGLON each get a CONVERTKEY tag naming themselves, while COMLIQ and DETREM
        // get COMPLETE tags. The class stores these tags and never reads them.
        Columns[ASIENT_NAME].ExtendedProperties.Add(CONVERTKEY, ASIENT_NAME);
        Columns[REGLON_NAME].ExtendedProperties.Add(CONVERTKEY, REGLON_NAME);
        Columns[COMLIQ_NAME].ExtendedProperties.Add(COMPLETE, ASIENT_NAME);
        Columns[DETREM_NAME].ExtendedProperties.Add(COMPLETE, NUMINT_NAME);
    }

}
