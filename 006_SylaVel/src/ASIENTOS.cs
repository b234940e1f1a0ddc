/*
 * Converts one row of the ASIENTOS table between fourteen typed properties and a single-row table
 * that Nueva builds in the constructor. SetTable writes the properties into a fresh row after
 * clearing the table. SetProperty reads a given row, or the first row when passed null, back into
 * the properties. NUMERO is the key, and several columns carry extended-property entries that the
 * class only stores.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class ASIENTOS : Tabla
{
    public int NUMERO_ { get; set; }
    /// <summary>
    /// FECHA_ and FECING_ go into columns typed by FN.DATE_TIME, and HORA_ is a separate TimeSpan
    /// stored in the FN.TIM column.
    /// </summary>
    public DateTime FECHA_ { get; set; }
    public string CONCEP_ { get; set; }
    public short TIPO_ { get; set; }
    public bool OCULTA_ { get; set; }
    public short DEPOSI_ { get; set; }
    public short ASIDEP_ { get; set; }
    public int ASINUM_ { get; set; }
    public short RESPON_ { get; set; }
    public short UNINEG_ { get; set; }
    public DateTime FECING_ { get; set; }
    public bool PRESUP_ { get; set; }
    public short SUBTIP_ { get; set; }
    public TimeSpan HORA_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[FN.NUMERO] = NUMERO_;
        Row[FN.FECHA] = FECHA_;
        // CONCEP is the only string column, and it is cut to 250, the same MaxLength that Nueva
        // sets on it.
        Row[FN.CONCEP] = FuncionesComunes.Left(CONCEP_, 250);
        Row[FN.TIPO] = TIPO_;
        Row[FN.OCULTA] = OCULTA_;
        Row[FN.DEPOSI] = DEPOSI_;
        Row[FN.ASIDEP] = ASIDEP_;
        Row[FN.ASINUM] = ASINUM_;
        Row[FN.RESPON] = RESPON_;
        Row[FN.UNINEG] = UNINEG_;
        Row[FN.FECING] = FECING_;
        Row[FN.PRESUP] = PRESUP_;
        Row[FN.SUBTIP] = SUBTIP_;
        Row[FN.HORA] = HORA_;
        Rows.Add(Row);
    }

    /// <summary>
    /// The converters follow each property's type: NNInt32 for the int fields, NNInt16 for the
    /// shorts, NNBoolean for the flags, NNDateTime for the two dates and NNTimeSpan for HORA.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
            {
                r = Rows[0];
            }
            NUMERO_ = FuncionesComunes.NNInt32(r[FN.NUMERO]);
            FECHA_ = FuncionesComunes.NNDateTime(r[FN.FECHA]);
            CONCEP_ = FuncionesComunes.NNString(r[FN.CONCEP]);
            TIPO_ = FuncionesComunes.NNInt16(r[FN.TIPO]);
            OCULTA_ = FuncionesComunes.NNBoolean(r[FN.OCULTA]);   
            DEPOSI_ = FuncionesComunes.NNInt16(r[FN.DEPOSI]);
            ASIDEP_ = FuncionesComunes.NNInt16(r[FN.ASIDEP]);
            ASINUM_ = FuncionesComunes.NNInt32(r[FN.ASINUM]);
            RESPON_ = FuncionesComunes.NNInt16(r[FN.RESPON]);
            UNINEG_ = FuncionesComunes.NNInt16(r[FN.UNINEG]);
            FECING_ = FuncionesComunes.NNDateTime(r[FN.FECING]);
            PRESUP_ = FuncionesComunes.NNBoolean(r[FN.PRESUP]);
            SUBTIP_ = FuncionesComunes.NNInt16(r[FN.SUBTIP]);
            HORA_ = FuncionesComunes.NNTimeSpan(r[FN.HORA]);
        }
        catch (Exception ex)
        {
        }
    }

    public ASIENTOS(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    /// <summary>
    /// NUMERO, FECHA, CONCEP and RESPON reject nulls. The other columns accept nulls at table
    /// level, although SetTable always writes a value to each.
    /// </summary>
    private void Nueva()
    {
        TableName = FN.TAB_ASIENTOS;
        DataColumn Column = Columns.Add(FN.NUMERO, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_NUMERO;
        Column.AllowDBNull = false;
        // The AUTOINCREMENTAL entry on NUMERO holds FN.NUMERO_NRO_COMPROBANTE instead of FN.TRUE
        // or FN.FALSE.
        Columns[FN.NUMERO].ExtendedProperties.Add(FN.AUTOINCREMENTAL, FN.NUMERO_NRO_COMPROBANTE);
        Column = Columns.Add(FN.FECHA, Type.GetType(FN.DATE_TIME));
        Column.Caption = FN.CAP_FECHA;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.CONCEP, Type.GetType(FN.STR));
        Column.Caption = FN.CAP_CONCEP;
        Column.MaxLength = 250;
        this.CONCEP_ = FN.STR_EMPTY;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.TIPO, Type.GetType(FN.SHO));
        Column.Caption = FN.CAP_TIPO;
        Column = Columns.Add(FN.OCULTA, Type.GetType(FN.BOOL));
        Column.Caption = FN.CAP_OCULTA;
        Column = Columns.Add(FN.DEPOSI, Type.GetType(FN.SHO));
        Column.Caption = FN.CAP_DEPOSI;
        Column = Columns.Add(FN.ASIDEP, Type.GetType(FN.SHO));
        Column.Caption = FN.CAP_ASIDEP;
        Column = Columns.Add(FN.ASINUM, Type.GetType(FN.INT));
        Column.Caption = FN.CAP_ASINUM;
        Column = Columns.Add(FN.RESPON, Type.GetType(FN.SHO));
        Column.Caption = FN.CAP_RESPON;
        Column.AllowDBNull = false;
        Column = Columns.Add(FN.UNINEG, Type.GetType(FN.SHO));
        Column.Caption = FN.CAP_UNINEG;
        Column = Columns.Add(FN.FECING, Type.GetType(FN.DATE_TIME));
        Column.Caption = FN.CAP_FECING;
        Column = Columns.Add(FN.PRESUP, Type.GetType(FN.BOOL));
        Column.Caption = FN.CAP_PRESUP;
        Column = Columns.Add(FN.SUBTIP, Type.GetType(FN.SHO));
        Column.Caption = FN.CAP_SUBTIP;
        Column = Columns.Add(FN.HORA, Type.GetType(FN.TIM));
        Column.Caption = FN.CAP_HORA;
        // NUMERO alone is the key, so the table allows one row per NUMERO.
        DataColumn[] PrimaryKeyColumns = new DataColumn[1];
        PrimaryKeyColumns[0] = this.Columns[FN.NUMERO];
        PrimaryKey = PrimaryKeyColumns;

        // ASIDEP and DEPOSI each get a UNIQUE_VALUE entry pointing at FN.NUMERO. RESPON, TIPO and
        // UNINEG each get VALOR_POR_DEFAULT of FN.NUMERO. None of these entries adds a DataTable
        // constraint.
        Columns[FN.ASIDEP].ExtendedProperties.Add(FN.UNIQUE_VALUE, FN.NUMERO);
        Columns[FN.DEPOSI].ExtendedProperties.Add(FN.UNIQUE_VALUE, FN.NUMERO);
        Columns[FN.RESPON].ExtendedProperties.Add(FN.VALOR_POR_DEFAULT, FN.NUMERO);
        Columns[FN.TIPO].ExtendedProperties.Add(FN.VALOR_POR_DEFAULT, FN.NUMERO);
        Columns[FN.UNINEG].ExtendedProperties.Add(FN.VALOR_POR_DEFAULT, FN.NUMERO);
    }
}
