/*
 * Carries one INDICADORES_KPI row between properties and a single DataRow. The row includes a
 * date, a separate TimeSpan hour, a status code, observations and decimal minimum, maximum and
 * value fields. Nueva, called from the constructor, declares the columns, keys the table on
 * NUMINT_, and attaches metadata to INDICA_ naming NUMERO_ as its master column. SetTable writes
 * the properties as the only row, and SetProperty reads a row, or Rows[0] when given null, back
 * into them.
 */
using System;
using System.Data;
using Comunes;

public class INDICADORES_KPI : SylaVel.Tabla
{
    public int NUMINT_ { get; set; }

    public int INDICA_ { get; set; }

    public DateTime FECHA_ { get; set; }

    public TimeSpan HORA_ { get; set; }

    public short ESTAOK_ { get; set; }

    public string OBSERV_ { get; set; }

    public decimal MINIMO_ { get; set; }

    public decimal MAXIMO_ { get; set; }

    public decimal VALOR_ { get; set; }

    /// <summary>
    /// Only OBSERV_ is text, so it is the only value cut with Left, to the 1024 characters that
    /// Nueva sets as its MaxLength. The date, the TimeSpan, the short and the decimals are copied
    /// as they are.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();

        DataRow NewRow = this.NewRow();

        NewRow[m.NUMINT_] = this.NUMINT_;
        NewRow[m.INDICA_] = this.INDICA_;
        NewRow[m.FECHA_] = this.FECHA_;
        NewRow[m.HORA_] = this.HORA_;
        NewRow[m.ESTAOK_] = this.ESTAOK_;
        NewRow[m.OBSERV_] = FuncionesComunes.Left(this.OBSERV_, 1024);
        NewRow[m.MINIMO_] = this.MINIMO_;
        NewRow[m.MAXIMO_] = this.MAXIMO_;
        NewRow[m.VALOR_] = this.VALOR_;

        Rows.Add(NewRow);
    }

    /// <summary>
    /// FECHA_ and HORA_ are read into separate properties, a DateTime and a TimeSpan. Any
    /// conversion or lookup failure, including an empty table when Read is null, is swallowed, and
    /// the remaining properties keep their old values.
    /// </summary>
    public override void SetProperty(DataRow Read)
    {
        try
        {
            if (Read == null)
                Read = Rows[0];

            this.NUMINT_ = FuncionesComunes.NNInt32(Read[m.NUMINT_]);
            this.INDICA_ = FuncionesComunes.NNInt32(Read[m.INDICA_]);
            this.FECHA_ = FuncionesComunes.NNDateTime(Read[m.FECHA_]);
            this.HORA_ = FuncionesComunes.NNTimeSpan(Read[m.HORA_]);
            this.ESTAOK_ = FuncionesComunes.NNInt16(Read[m.ESTAOK_]);
            this.OBSERV_ = FuncionesComunes.NNString(Read[m.OBSERV_]);
            this.MINIMO_ = FuncionesComunes.NNDecimal(Read[m.MINIMO_]);
            this.MAXIMO_ = FuncionesComunes.NNDecimal(Read[m.MAXIMO_]);
            this.VALOR_ = FuncionesComunes.NNDecimal(Read[m.VALOR_]);
        }
        catch (Exception ex)
        {
        }
    }

    public INDICADORES_KPI(SylaVel.Entorno ENr)
        : base(ENr) => this.Nueva();

    private void Nueva()
    {
        TableName = m.INDICADORES_KPI;
        
        DataColumn newCol = Columns.Add(m.NUMINT_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.NumeroDeIntegridad;
        newCol.AllowDBNull = false;
        newCol = Columns.Add(m.INDICA_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.Indicadores;

        newCol = Columns.Add(m.FECHA_, Type.GetType(TiposDatos.DateTime));
        newCol.Caption = m.Fecha;
        // The hour is stored in its own TimeSpan column, apart from FECHA_, so SetTable and
        // SetProperty treat date and time as two values.
        newCol = Columns.Add(m.HORA_, Type.GetType(TiposDatos.TimeSpan));
        newCol.Caption = m.Hora;
        newCol = Columns.Add(m.ESTAOK_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.EstadoOK;

        newCol = Columns.Add(m.OBSERV_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Observaciones;
        newCol.MaxLength = 1024;
        this.OBSERV_ = string.Empty;

        newCol = Columns.Add(m.MINIMO_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.Minimo;

        newCol = Columns.Add(m.MAXIMO_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.Máximo;

        newCol = Columns.Add(m.VALOR_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.Valor;

        DataColumn[] PrimaryKeys = new DataColumn[1];
        PrimaryKeys[0] = this.Columns[m.NUMINT_];
        this.PrimaryKey = PrimaryKeys;
        // This only stores NUMERO_ under the TablaMaestra key in the column's ExtendedProperties.
        // It creates no DataRelation or constraint, so INDICA_ values aren't checked here against
        // any other table.
        Columns[m.INDICA_].ExtendedProperties.Add(m.TablaMaestra, m.NUMERO_);
    }
}
