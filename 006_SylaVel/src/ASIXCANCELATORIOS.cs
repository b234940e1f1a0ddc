/*
 * Converts one row that pairs a NUMCAN number with a NUMASI number between two int properties and
 * a single-row table. Nueva defines both columns as non-null and uses the pair as the key.
 * SetTable writes the pair after clearing the table. SetProperty reads a given row, or the first
 * row when passed null, back into the properties.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class ASIXCANCELATORIOS : Tabla
{
    public int NUMCAN_ { get; set; }
    public int NUMASI_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[FN.NUMCAN] = NUMCAN_;
        Row[FN.NUMASI] = NUMASI_;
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
            // Both columns are ints, so each goes through NNInt32.
            NUMCAN_ = FuncionesComunes.NNInt32(r[FN.NUMCAN]);
            NUMASI_ = FuncionesComunes.NNInt32(r[FN.NUMASI]);
        }
        catch (Exception ex)
        {
        }
    }
    
    public ASIXCANCELATORIOS(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = FN.TAB_ASIXCANCELATORIOS;
        DataColumn Column = Columns.Add(FN.NUMCAN, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_NUMCAN;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.NUMASI, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_NUMASI;
        Column.AllowDBNull = false;
        // The pair forms the key. A NUMCAN value may therefore repeat with different NUMASI
        // values, such as (3, 7) and (3, 8), while a repeated pair is rejected.
        DataColumn[] PrimaryKeyColumns = new DataColumn[2];
        PrimaryKeyColumns[0] = this.Columns[FN.NUMCAN];
        PrimaryKeyColumns[1] = this.Columns[FN.NUMASI];
        PrimaryKey = PrimaryKeyColumns;

        // NUMASI carries an AUTOINCREMENTAL entry of FN.NUMERO, and NUMCAN carries a LLAVE_FORANEA
        // entry. Both are only column metadata within this class.
        Columns[FN.NUMASI].ExtendedProperties.Add(FN.AUTOINCREMENTAL, FN.NUMERO);
        Columns[FN.NUMCAN].ExtendedProperties.Add(FN.LLAVE_FORANEA, FN.TAB_PROVEEDORES);
    }
}
