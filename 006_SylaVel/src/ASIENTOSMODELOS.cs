/*
 * Converts one NUMERO and NOMBRE row between two properties and a single-row table that Nueva
 * defines in the constructor. SetTable writes the properties after clearing the table, with
 * NOMBRE_ cut to 60. SetProperty reads a given row, or the first row when passed null, back into
 * the properties.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class ASIENTOSMODELOS : Tabla
{
    public int NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[FN.NUMERO] = NUMERO_;
        Row[FN.NOMBRE] = FuncionesComunes.Left(NOMBRE_, 60);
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
            NUMERO_ = FuncionesComunes.NNInt32(r[FN.NUMERO]);
            NOMBRE_ = FuncionesComunes.NNString(r[FN.NOMBRE]);
        }
        catch (Exception ex)
        {
        }
    }

    public ASIENTOSMODELOS(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = FN.TAB_ASIENTOSMODELOS;
        // Both columns reject nulls. NOMBRE has a MaxLength of 60, which matches the cut in
        // SetTable.
        DataColumn Column = Columns.Add(FN.NUMERO, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_NUMERO;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.NOMBRE, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_NOMBRE;
        Column.MaxLength = 60;
        this.NOMBRE_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        // NUMERO is the only key column. No extended properties are added.
        DataColumn[] PrimaryKeyColumns = new DataColumn[1];
        PrimaryKeyColumns[0] = this.Columns[FN.NUMERO];
        PrimaryKey = PrimaryKeyColumns;
    }
}
