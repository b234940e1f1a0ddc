/*
 * Maps one DET_LIQUIDACIONES_ANUL record (DETREM, CANTID and COMLIQ, all non-null) between
 * properties and a single row keyed by DETREM with COMLIQ. The constructor builds the schema,
 * SetTable replaces the rows with one from the properties, and SetProperty reads a row, or the
 * first row when null, back into the properties.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class DET_LIQUIDACIONES_ANUL : SylaVel.Tabla {
    public Int32 DETREM_ { get; set; }
    public decimal CANTID_ { get; set; }
    public Int32 COMLIQ_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        var newRow = NewRow();
        newRow[DETREM_NAME] = DETREM_;
        newRow[CANTID_NAME] = CANTID_;
        newRow[COMLIQ_NAME] = COMLIQ_;
        Rows.Add(newRow);
    }

    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            // With no rows the indexer throws, the catch drops the exception, and the three
            // properties stay as they were.
            if (r == null)
                r = Rows[0];
            DETREM_ = NNInt32(r[DETREM_NAME]);
            CANTID_ = NNDecimal(r[CANTID_NAME]);
            COMLIQ_ = NNInt32(r[COMLIQ_NAME]);
        }
        catch (Exception) { }
    }

    public DET_LIQUIDACIONES_ANUL(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = "DET_LIQUIDACIONES_ANUL";

        DataColumn oColumn = Columns.Add(DETREM_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "DETREM";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(CANTID_NAME, System.Type.GetType(DECIMAL));
        oColumn.Caption = "Cantid";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(COMLIQ_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "COMLIQ";
        oColumn.AllowDBNull = false;

        // Unlike DET_LIQUIDACIONES, the key leaves out ASIENT and REGLON, which this table lacks,
        // so a pair such as (10, 7) may appear only once.
        DataColumn[] PrimaryKeyColumn1 = new DataColumn[2];
        PrimaryKeyColumn1[0] = Columns[DETREM_NAME];
        PrimaryKeyColumn1[1] = Columns[COMLIQ_NAME];
        PrimaryKey = PrimaryKeyColumn1;

        Columns[COMLIQ_NAME].ExtendedProperties.Add(COMPLETE, ASIENT_NAME);
        Columns[DETREM_NAME].ExtendedProperties.Add(COMPLETE, NUMINT_NAME);
    }

}
