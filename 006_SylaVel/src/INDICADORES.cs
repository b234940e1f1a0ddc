/*
 * Holds one INDICADORES record, with a name, a type, a description, a frequency, a stopped flag
 * and query text, as typed properties synchronised with a single row of this table. Nueva, called
 * by the constructor, declares the columns with their MaxLength limits and sets NUMERO_ as the
 * key. SetTable replaces the table's rows with one row built from the properties. SetProperty
 * copies a row, or the first row when given null, back into them.
 */
using System;
using System.Data;
using Comunes;

public class INDICADORES : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }

    public string NOMBRE_ { get; set; }

    public short TIPO_ { get; set; }

    public string DESCRI_ { get; set; }

    public short FRECUE_ { get; set; }

    public bool PARADO_ { get; set; }

    public string QUERY_ { get; set; }

    /// <summary>
    /// Text is cut with Left to 100, 1024 and 10240 characters, the same limits Nueva sets as
    /// MaxLength. A longer value would make the row assignment throw, so the two must stay equal.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();

        DataRow NewRow = this.NewRow();

        NewRow[m.NUMERO_] = this.NUMERO_;
        NewRow[m.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_, 100);
        NewRow[m.TIPO_] = this.TIPO_;
        NewRow[m.DESCRI_] = FuncionesComunes.Left(this.DESCRI_, 1024);
        NewRow[m.FRECUE_] = this.FRECUE_;
        NewRow[m.PARADO_] = this.PARADO_;
        NewRow[m.QUERY_] = FuncionesComunes.Left(this.QUERY_, 10240);

        Rows.Add(NewRow);
    }

    /// <summary>
    /// If the table is empty or a column is absent, the exception is caught and ignored. The
    /// properties assigned so far keep their new values.
    /// </summary>
    public override void SetProperty(DataRow Read)
    {
        try
        {
            if (Read == null)
                Read = Rows[0];

            this.NUMERO_ = FuncionesComunes.NNInt32(Read[m.NUMERO_]);
            this.NOMBRE_ = FuncionesComunes.NNString(Read[m.NOMBRE_]);
            this.TIPO_ = FuncionesComunes.NNInt16(Read[m.TIPO_]);
            this.DESCRI_ = FuncionesComunes.NNString(Read[m.DESCRI_]);
            this.FRECUE_ = FuncionesComunes.NNInt16(Read[m.FRECUE_]);
            this.PARADO_ = FuncionesComunes.NNBoolean(Read[m.PARADO_]);
            this.QUERY_ = FuncionesComunes.NNString(Read[m.QUERY_]);
        }
        catch (Exception ex)
        {
        }
    }

    public INDICADORES(SylaVel.Entorno ENr)
        : base(ENr) => this.Nueva();

    private void Nueva()
    {
        TableName = m.INDICADORES;
        
        DataColumn newCol = Columns.Add(m.NUMERO_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.Número;
        newCol.AllowDBNull = false;
        newCol = Columns.Add(m.NOMBRE_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Nombre;
        newCol.MaxLength = 100;
        this.NOMBRE_ = string.Empty;

        newCol = Columns.Add(m.TIPO_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.Tipo;

        newCol = Columns.Add(m.DESCRI_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Descripción;
        newCol.MaxLength = 1024;
        this.DESCRI_ = string.Empty;

        newCol = Columns.Add(m.FRECUE_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.Frecuencia;

        newCol = Columns.Add(m.PARADO_, Type.GetType(TiposDatos.Boolean));
        newCol.Caption = m.Parado;

        // QUERY_ accepts up to 10240 characters, the largest limit in this table. Its empty start
        // value lets a new object be written before a query is set.
        newCol = Columns.Add(m.QUERY_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Query;
        newCol.MaxLength = 10240;
        this.QUERY_ = string.Empty;

        DataColumn[] PrimaryKeys = new DataColumn[1];
        PrimaryKeys[0] = this.Columns[m.NUMERO_];
        this.PrimaryKey = PrimaryKeys;
    }
}
