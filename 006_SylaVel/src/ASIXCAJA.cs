/*
 * Converts one row that pairs an ASIENT number with an NROMOV number between two int properties
 * and a single-row table. Nueva defines both columns as non-null and uses them together as the
 * key. SetTable writes the pair after clearing the table. SetProperty reads a given row, or the
 * first row when passed null, back into the properties.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class ASIXCAJA : Tabla
{
    public int ASIENT_ { get; set; }
    public int NROMOV_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[FN.ASIENT] = ASIENT_;
        Row[FN.NROMOV] = NROMOV_;
        Rows.Add(Row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
            {
                r = Rows[0];
            }
            ASIENT_ = FuncionesComunes.NNInt32(r[FN.ASIENT]);
            NROMOV_ = FuncionesComunes.NNInt32(r[FN.NROMOV]);
        }
        catch (Exception ex)
        {
        }
    }

    public ASIXCAJA(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = FN.TAB_ASIXCAJA;
        DataColumn Column = Columns.Add(FN.ASIENT, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_ASIENT;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.NROMOV, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_NROMOV;
        Column.AllowDBNull = false;
        // The key is the pair, so one ASIENT may appear with many NROMOV values and one NROMOV
        // with many ASIENT values. For example, (10, 1) and (10, 2) are both allowed.
        DataColumn[] PrimaryKeyColumns = new DataColumn[2];
        PrimaryKeyColumns[0] = this.Columns[FN.ASIENT];
        PrimaryKeyColumns[1] = this.Columns[FN.NROMOV];
        PrimaryKey = PrimaryKeyColumns;

        // ASIENT gets AUTOINCREMENTAL of FN.NUMERO, and NROMOV gets FK_TABLA_COLUMNA naming
        // NROMOV. Both are stored only as column metadata.
        Columns[FN.ASIENT].ExtendedProperties.Add(FN.AUTOINCREMENTAL, FN.NUMERO);
        Columns[FN.NROMOV].ExtendedProperties.Add(FN.FK_TABLA_COLUMNA, FN.NROMOV);
    }
}
