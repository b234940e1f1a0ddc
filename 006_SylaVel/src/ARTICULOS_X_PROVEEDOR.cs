/*
 * Converts one row, keyed by ARTICU, PROVEE and PROCES, between the typed properties and a
 * single-row table that Nueva builds. SetTable clears the table and writes the properties, with
 * the two strings cut to their column MaxLength of 20. SetProperty reads a given row, or the first
 * row when passed null, back into the properties.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class ARTICULOS_X_PROVEEDOR : Tabla
{
    public string ARTICU_ { get; set; }
    public int PROVEE_ { get; set; }
    public decimal PRECIO_ { get; set; }
    /// <summary>
    /// PROCES_ is a short, so it is read with NNInt16 and stored in the FN.SHO column type.
    /// </summary>
    public short PROCES_ { get; set; }
    public string STRDES_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[FN.ARTICU] = FuncionesComunes.Left(ARTICU_, 20);
        Row[FN.PROVEE] = PROVEE_;
        Row[FN.PRECIO] = PRECIO_;
        Row[FN.PROCES] = PROCES_;
        Row[FN.STRDES] = FuncionesComunes.Left(STRDES_, 20);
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
            ARTICU_ = FuncionesComunes.NNString(r[FN.ARTICU]);
            PROVEE_ = FuncionesComunes.NNInt32(r[FN.PROVEE]);
            PRECIO_ = FuncionesComunes.NNDecimal(r[FN.PRECIO]);
            PROCES_ = FuncionesComunes.NNInt16(r[FN.PROCES]);
            STRDES_ = FuncionesComunes.NNString(r[FN.STRDES]);
        }
        catch (Exception ex)
        {
        }
    }

    public ARTICULOS_X_PROVEEDOR(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = FN.TAB_ARTICULOS_X_PROVEEDOR;
        DataColumn Column = Columns.Add(FN.ARTICU, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_ARTICU;
        Column.MaxLength = 20;
        this.ARTICU_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.PROVEE, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_PROVEE;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.PRECIO, Type.GetType(FN.DEC));
        Column.Caption = FN.CAP_PRECIO_VENTA;
        Column = Columns.Add(FN.PROCES, Type.GetType(FN.SHO));
        Column.Caption = FN.CAP_PROCESO;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.STRDES, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_STRDES;
        Column.MaxLength = 20;
        this.STRDES_ = FN.STR_EMPTY;
        // The key spans three columns. For example, (A1, 5, 0) and (A1, 5, 1) are separate rows,
        // while a repeat of the same triple is rejected.
        DataColumn[] PrimaryKeyColumns = new DataColumn[3];
        PrimaryKeyColumns[0] = this.Columns[FN.ARTICU];
        PrimaryKeyColumns[1] = this.Columns[FN.PROVEE];
        PrimaryKeyColumns[2] = this.Columns[FN.PROCES];
        PrimaryKey = PrimaryKeyColumns;

        // These extended properties are metadata entries that this class only stores. The entries
        // are AUTOINCREMENTAL of FN.FALSE on ARTICU, VALOR_POR_DEFAULT of FN.NUMERO on PROCES, and
        // LLAVE_FORANEA naming TAB_PROVEEDORES on PROVEE.
        Columns[FN.ARTICU].ExtendedProperties.Add(FN.AUTOINCREMENTAL, FN.FALSE);
        Columns[FN.PROCES].ExtendedProperties.Add(FN.VALOR_POR_DEFAULT, FN.NUMERO);
        Columns[FN.PROVEE].ExtendedProperties.Add(FN.LLAVE_FORANEA, FN.TAB_PROVEEDORES);
    }
}
