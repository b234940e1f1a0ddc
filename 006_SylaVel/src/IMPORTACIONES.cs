/*
 * Maps one IMPORTACIONES record between typed properties and a one-row DataRow held by this table
 * object. The constructor hands the environment to the base class, then Nueva builds the schema:
 * column keys, captions, length limits, null rules and the NUMERO_ primary key. SetTable pushes
 * the properties into a fresh row. SetProperty pulls a row back into the properties, and uses the
 * first row when it is given null.
 */
using System;
using System.Data;
using Comunes;

public class IMPORTACIONES : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }

    public string NOMBRE_ { get; set; }

    public string DESCRI_ { get; set; }

    public short SISTEMA_ { get; set; }

    public int TIPREP_ { get; set; }

    public DateTime ULTIMP_ { get; set; }

    public string SQLFIN_ { get; set; }

    public string SEPARA_ { get; set; }

    public int TIPVAR_ { get; set; }

    /// <summary>
    /// Clearing first means that after each call the table holds exactly one row, built from the
    /// current property values. Text is cut with Left to the same lengths that Nueva gives as
    /// MaxLength (50, 250, 10240, 100). A DataRow rejects a longer string with an exception, so
    /// each pair of numbers must change together.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();

        DataRow NewRow = this.NewRow();

        NewRow[m.NUMERO_] = this.NUMERO_;
        NewRow[m.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_, 50);
        NewRow[m.DESCRI_] = FuncionesComunes.Left(this.DESCRI_, 250);
        NewRow[m.SISTEMA_] = this.SISTEMA_;
        NewRow[m.TIPREP_] = this.TIPREP_;
        NewRow[m.ULTIMP_] = this.ULTIMP_;
        NewRow[m.SQLFIN_] = FuncionesComunes.Left(this.SQLFIN_, 10240);
        NewRow[m.SEPARA_] = FuncionesComunes.Left(this.SEPARA_, 100);
        NewRow[m.TIPVAR_] = this.TIPVAR_;
        
        Rows.Add(NewRow);
    }

    /// <summary>
    /// Passing null reads Rows[0], so the usual round trip is SetTable or a load into this table,
    /// then SetProperty(null). Any exception is caught and dropped, including an empty table or a
    /// row lacking one of these columns. Properties set before the failure keep their new values,
    /// and the rest keep their old ones.
    /// </summary>
    public override void SetProperty(DataRow Read)
    {
        try
        {
            if (Read == null)
                Read = Rows[0];

            this.NUMERO_ = FuncionesComunes.NNInt32(Read[m.NUMERO_]);
            this.NOMBRE_ = FuncionesComunes.NNString(Read[m.NOMBRE_]);
            this.DESCRI_ = FuncionesComunes.NNString(Read[m.DESCRI_]);
            this.SISTEMA_ = FuncionesComunes.NNInt16(Read[m.SISTEMA_]);
            this.TIPREP_ = FuncionesComunes.NNInt32(Read[m.TIPREP_]);
            this.ULTIMP_ = FuncionesComunes.NNDateTime(Read[m.ULTIMP_]);
            this.SQLFIN_ = FuncionesComunes.NNString(Read[m.SQLFIN_]);
            this.SEPARA_ = FuncionesComunes.NNString(Read[m.SEPARA_]);
            this.TIPVAR_ = FuncionesComunes.NNInt32(Read[m.TIPVAR_]);
        }
        catch (Exception ex)
        {
        }
    }

    public IMPORTACIONES(SylaVel.Entorno ENr)
        : base(ENr) => this.Nueva();

    /// <summary>
    /// The column keys, declared types and MaxLength values set here are what SetTable and
    /// SetProperty rely on. Each string property starts as empty text, so a new object holds empty
    /// rather than null strings until it is assigned.
    /// </summary>
    private void Nueva()
    {
        TableName = m.IMPORTACIONES;
        
        DataColumn newCol = Columns.Add(m.NUMERO_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.Número;
        newCol.AllowDBNull = false;
        newCol = Columns.Add(m.NOMBRE_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Nombre;
        newCol.MaxLength = 50;
        this.NOMBRE_ = string.Empty;
        newCol.AllowDBNull = false;

        newCol = Columns.Add(m.DESCRI_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Descripción;
        newCol.MaxLength = 250;
        this.DESCRI_ = string.Empty;
        newCol.AllowDBNull = false;

        newCol = Columns.Add(m.SISTEMA_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.Sistema;
        newCol = Columns.Add(m.TIPREP_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.TipoReporte;

        newCol = Columns.Add(m.ULTIMP_, Type.GetType(TiposDatos.DateTime));
        newCol.Caption = m.UltimaImportacion;

        newCol = Columns.Add(m.SQLFIN_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.SQLFinal;
        newCol.MaxLength = 10240;
        this.SQLFIN_ = string.Empty;

        newCol = Columns.Add(m.SEPARA_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Separador;
        newCol.MaxLength = 100;
        this.SEPARA_ = string.Empty;
        
        newCol = Columns.Add(m.TIPVAR_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.TipoVariable;
        
        // Only NUMERO_ forms the key. A DataTable primary key also makes that column unique, so
        // loading two rows with the same NUMERO_ fails, while SetTable's single row can't
        // conflict.
        DataColumn[] PrimaryKeys = new DataColumn[1];
        PrimaryKeys[0] = this.Columns[m.NUMERO_];
        this.PrimaryKey = PrimaryKeys;
    }
}
