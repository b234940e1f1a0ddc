/*
 * Converts one listing record between the typed properties and a single-row table that this class
 * defines itself. The constructor calls Nueva to build the columns, captions, length limits,
 * non-null rules and the CODART key. SetTable then copies the properties into a fresh row, and
 * SetProperty copies a row back into the properties. The properties are the state both directions
 * share, so a caller sets them before SetTable and reads them after SetProperty.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class ARTICULOS_MELI : Tabla
{
    /// <summary>
    /// Nueva starts the string properties at FN.STR_EMPTY. The DateTime, decimal and bool
    /// properties keep their type defaults, so SetTable on a fresh object writes DateTime.MinValue,
    /// 0 and false.
    /// </summary>
    public string CODART_ { get; set; }
    public string ML_ITEM_ID_ { get; set; }
    public string TITULO_ML_ { get; set; }
    public string CATEGORY_ID_ { get; set; }
    public string DESCRIPCION_ML_ { get; set; }
    public string LISTING_TYPE_ { get; set; }
    public string CONDITION_ { get; set; }
    public DateTime LAST_SYNC_ { get; set; }
    public decimal PORUTI_ { get; set; }
    public decimal PRECIO_ { get; set; }
    public string STATUS_ { get; set; }
    public bool SYNC_STOP_ { get; set; }
    public decimal PORUTI1_ { get; set; }
    public decimal PORUTI2_ { get; set; }
    public decimal PORUTI3_ { get; set; }
    public decimal PORUTI4_ { get; set; }
    public decimal PORUTI5_ { get; set; }

    /// <summary>
    /// Rebuilds the table as exactly one row holding the current property values. Because the rows
    /// are cleared first, repeated calls never pile up rows or collide on the CODART primary key.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        // Each string passes through FuncionesComunes.Left with the same number Nueva set as that
        // column's MaxLength, such as 20 here, 60 for the title and 1 for the status. Change the
        // two together.
        Row[FN.CODART] = FuncionesComunes.Left(CODART_, 20);
        Row[FN.ML_ITEM_ID] = FuncionesComunes.Left(ML_ITEM_ID_, 20);
        Row[FN.TITULO_ML] = FuncionesComunes.Left(TITULO_ML_, 60);
        Row[FN.CATEGORY_ID] = FuncionesComunes.Left(CATEGORY_ID_, 15);
        // The description column's MaxLength is int.MaxValue, so this call uses that same bound.
        Row[FN.DESCRIPCION_ML] = FuncionesComunes.Left(DESCRIPCION_ML_, int.MaxValue);
        Row[FN.LISTING_TYPE] = FuncionesComunes.Left(LISTING_TYPE_, 20);
        Row[FN.CONDITION] = FuncionesComunes.Left(CONDITION_, 10);
        Row[FN.LAST_SYNC] = LAST_SYNC_;
        Row[FN.PORUTI] = PORUTI_;
        Row[FN.PRECIO] = PRECIO_;
        Row[FN.STATUS] = FuncionesComunes.Left(STATUS_, 1);
        Row[FN.SYNC_STOP] = SYNC_STOP_;
        Row[FN.PORUTI1] = PORUTI1_;
        Row[FN.PORUTI2] = PORUTI2_;
        Row[FN.PORUTI3] = PORUTI3_;
        Row[FN.PORUTI4] = PORUTI4_;
        Row[FN.PORUTI5] = PORUTI5_;
        Rows.Add(Row);
    }

    /// <summary>
    /// Each column goes through the FuncionesComunes NN converter that matches the property's type.
    /// When r is null, the table's own first row is read, such as the one SetTable just wrote, so a
    /// round trip needs no row argument.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
            {
                r = Rows[0];
            }
            CODART_ = FuncionesComunes.NNString(r[FN.CODART]);
            ML_ITEM_ID_ = FuncionesComunes.NNString(r[FN.ML_ITEM_ID]);
            TITULO_ML_ = FuncionesComunes.NNString(r[FN.TITULO_ML]);
            CATEGORY_ID_ = FuncionesComunes.NNString(r[FN.CATEGORY_ID]);
            DESCRIPCION_ML_ = FuncionesComunes.NNString(r[FN.DESCRIPCION_ML]);
            LISTING_TYPE_ = FuncionesComunes.NNString(r[FN.LISTING_TYPE]);
            CONDITION_ = FuncionesComunes.NNString(r[FN.CONDITION]);
            LAST_SYNC_ = FuncionesComunes.NNDateTime(r[FN.LAST_SYNC]);
            PORUTI_ = FuncionesComunes.NNDecimal(r[FN.PORUTI]);
            PRECIO_ = FuncionesComunes.NNDecimal(r[FN.PRECIO]);
            STATUS_ = FuncionesComunes.NNString(r[FN.STATUS]);
            SYNC_STOP_ = FuncionesComunes.NNBoolean(r[FN.SYNC_STOP]);
            PORUTI1_ = FuncionesComunes.NNDecimal(r[FN.PORUTI1]);
            PORUTI2_ = FuncionesComunes.NNDecimal(r[FN.PORUTI2]);
            PORUTI3_ = FuncionesComunes.NNDecimal(r[FN.PORUTI3]);
            PORUTI4_ = FuncionesComunes.NNDecimal(r[FN.PORUTI4]);
            PORUTI5_ = FuncionesComunes.NNDecimal(r[FN.PORUTI5]);
        }
        catch (Exception ex)
        {
        }
    }

    /// <summary>
    /// The schema is built here so the columns exist before SetTable or SetProperty index rows by
    /// the FN names.
    /// </summary>
    public ARTICULOS_MELI(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    /// <summary>
    /// Adds seventeen columns in the same order as the properties. Each column's type comes from a
    /// type-name constant in FN passed to Type.GetType. Only the first four string columns forbid
    /// nulls.
    /// </summary>
    private void Nueva()
    {
        TableName = FN.TAB_ARTICULOS_MELI;
        DataColumn Column = Columns.Add(FN.CODART, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_CODART;
        // A DataColumn rejects strings longer than its MaxLength, which is why SetTable cuts
        // values with the same number.
        Column.MaxLength = 20;
        this.CODART_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.ML_ITEM_ID, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_ML_ITEM_ID;
        Column.MaxLength = 20;
        this.ML_ITEM_ID_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.TITULO_ML, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_TITULO_ML;
        Column.MaxLength = 60;
        this.TITULO_ML_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.CATEGORY_ID, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_CATEGORY_ID;
        Column.MaxLength = 15;
        this.CATEGORY_ID_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.DESCRIPCION_ML, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_DESCRIPCION_ML;
        Column.MaxLength = int.MaxValue;
        this.DESCRIPCION_ML_ = FN.STR_EMPTY;
        Column = Columns.Add(FN.LISTING_TYPE, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_LISTING_TYPE;
        Column.MaxLength = 20;
        this.LISTING_TYPE_ = FN.STR_EMPTY;
        Column = Columns.Add(FN.CONDITION, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_CONDITION;
        Column.MaxLength = 10;
        this.CONDITION_ = FN.STR_EMPTY;
        Column = Columns.Add(FN.LAST_SYNC, Type.GetType(FN.DATE));
        Column.Caption = FN.CAP_LAST_SYNC;
        Column = Columns.Add(FN.PORUTI, Type.GetType(FN.DEC));
        Column.Caption = FN.CAP_PORCENTAJE_GANANCIA;
        Column = Columns.Add(FN.PRECIO, Type.GetType(FN.DEC));
        Column.Caption = FN.CAP_PRECIO_VENTA;
        Column = Columns.Add(FN.STATUS, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_STATUS;
        Column.MaxLength = 1;
        this.STATUS_ = FN.STR_EMPTY;
        Column = Columns.Add(FN.SYNC_STOP, Type.GetType(FN.BOOL));
        Column.Caption = FN.CAP_SYNC_STOP;
        Column = Columns.Add(FN.PORUTI1, Type.GetType(FN.DEC));
        Column.Caption = FN.CAP_PORCENTAJE_1;
        Column = Columns.Add(FN.PORUTI2, Type.GetType(FN.DEC));
        Column.Caption = FN.CAP_PORCENTAJE_2;
        Column = Columns.Add(FN.PORUTI3, Type.GetType(FN.DEC));
        Column.Caption = FN.CAP_PORCENTAJE_3;
        Column = Columns.Add(FN.PORUTI4, Type.GetType(FN.DEC));
        Column.Caption = FN.CAP_PORCENTAJE_4;
        Column = Columns.Add(FN.PORUTI5, Type.GetType(FN.DEC));
        Column.Caption = FN.CAP_PORCENTAJE_5;

        // CODART on its own is the key, so the table allows one row per article code.
        DataColumn[] PrimaryKeyColumns = new DataColumn[1];
        PrimaryKeyColumns[0] = this.Columns[FN.CODART];
        PrimaryKey = PrimaryKeyColumns;

        Columns[FN.CODART].ExtendedProperties.Add(FN.AUTOINCREMENTAL, FN.FALSE);
    }
}
