/*
 * Converts one event row between the typed properties and a single-row table that Nueva defines in
 * the constructor. SetTable writes the properties into a fresh row. SetProperty reads a given row,
 * or the table's first row when passed null, back into the properties. ID_EVENTO is the key and
 * carries an AUTOINCREMENTAL entry of FN.TRUE, while CODART carries a UNIQUE_VALUE entry.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class ARTICULOS_MELI_EVENTS : Tabla
{
    public long ID_EVENTO_ { get; set; }
    public string CODART_ { get; set; }
    public string TIPO_EVENTO_ { get; set; }
    public string ESTADO_ { get; set; }
    public DateTime FECHA_ALTA_ { get; set; }
    public int REINTENTOS_ { get; set; }
    public string LOG_ERROR_ { get; set; }
    public DateTime FECHA_CAMBIO_ { get; set; }

    /// <summary>
    /// Clearing first keeps the table at one row. The string limits match the MaxLength values set
    /// in Nueva, for example 1 for the event type and the state.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[FN.ID_EVENTO] = ID_EVENTO_;
        Row[FN.CODART] = FuncionesComunes.Left(CODART_, 20);
        Row[FN.TIPO_EVENTO] = FuncionesComunes.Left(TIPO_EVENTO_, 1);
        Row[FN.ESTADO] = FuncionesComunes.Left(ESTADO_, 1);
        Row[FN.FECHA_ALTA] = FECHA_ALTA_;
        Row[FN.REINTENTOS] = REINTENTOS_;
        Row[FN.LOG_ERROR] = FuncionesComunes.Left(LOG_ERROR_, int.MaxValue);
        Row[FN.FECHA_CAMBIO] = FECHA_CAMBIO_;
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
            // NNInt64 and NNInt32 match the long ID_EVENTO_ and the int REINTENTOS_. NNDateTime
            // fills both dates.
            ID_EVENTO_ = FuncionesComunes.NNInt64(r[FN.ID_EVENTO]);
            CODART_ = FuncionesComunes.NNString(r[FN.CODART]);
            TIPO_EVENTO_ = FuncionesComunes.NNString(r[FN.TIPO_EVENTO]);
            ESTADO_ = FuncionesComunes.NNString(r[FN.ESTADO]);
            FECHA_ALTA_ = FuncionesComunes.NNDateTime(r[FN.FECHA_ALTA]);
            REINTENTOS_ = FuncionesComunes.NNInt32(r[FN.REINTENTOS]);
            LOG_ERROR_ = FuncionesComunes.NNString(r[FN.LOG_ERROR]);
            FECHA_CAMBIO_ = FuncionesComunes.NNDateTime(r[FN.FECHA_CAMBIO]);
        }
        catch (Exception ex)
        {
        }
    }

    public ARTICULOS_MELI_EVENTS(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    /// <summary>
    /// ID_EVENTO, CODART, TIPO_EVENTO and ESTADO reject nulls. The retry count, the dates and the
    /// error log accept nulls at table level, although SetTable always writes values to them.
    /// </summary>
    private void Nueva()
    {
        TableName = FN.TAB_ARTICULOS_MELI_EVENTS;
        DataColumn Column = Columns.Add(FN.ID_EVENTO, Type.GetType(FN.I64));
        Column.Caption = FN.CAP_ID_EVENTO;
        Column.AllowDBNull = false;
        Columns[FN.ID_EVENTO].ExtendedProperties.Add(FN.AUTOINCREMENTAL, FN.TRUE);
        Column = Columns.Add(FN.CODART, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_CODART;
        Column.MaxLength = 20;
        this.CODART_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.TIPO_EVENTO, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_TIPO_EVENTO;
        Column.MaxLength = 1;
        this.TIPO_EVENTO_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.ESTADO, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_ESTADO;
        Column.MaxLength = 1;
        this.ESTADO_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.FECHA_ALTA, Type.GetType(FN.DATE));
        Column.Caption = FN.CAP_FECHA_ALTA;
        Column = Columns.Add(FN.REINTENTOS, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_REINTENTOS;
        Column = Columns.Add(FN.LOG_ERROR, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_LOG_ERROR;
        Column.MaxLength = int.MaxValue;
        this.LOG_ERROR_ = FN.STR_EMPTY;
        Column = Columns.Add(FN.FECHA_CAMBIO, Type.GetType(FN.DATE));
        Column.Caption = FN.CAP_FECHA_CAMBIO;

        DataColumn[] PrimaryKeyColumns = new DataColumn[1];
        PrimaryKeyColumns[0] = this.Columns[FN.ID_EVENTO];
        PrimaryKey = PrimaryKeyColumns;

        // The DataTable key stays on ID_EVENTO, so this entry adds no DataTable constraint, and
        // several rows may share a CODART here.
        Columns[FN.CODART].ExtendedProperties.Add(FN.UNIQUE_VALUE, FN.CODART);
    }
}
