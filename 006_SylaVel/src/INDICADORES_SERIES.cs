/*
 * Synchronises one INDICADORES_SERIES row, with a KPI number, a name, a decimal value and an
 * order, with a single DataRow of this table. The constructor runs Nueva, which declares the
 * columns, keys the table on NUMINT_ and tags NROKPI_ with metadata pointing to NUMINT_. SetTable
 * replaces the rows with one built from the properties, and SetProperty reads one back.
 */
using System;
using System.Data;
using Comunes;

public class INDICADORES_SERIES : SylaVel.Tabla
{
    public int NUMINT_ { get; set; }

    public int NROKPI_ { get; set; }

    public string NOMBRE_ { get; set; }

    public decimal VALOR_ { get; set; }

    public int ORDEN_ { get; set; }

    /// <summary>
    /// NOMBRE_ is cut to 250 characters to match its MaxLength. The other values are copied
    /// unchanged.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();

        DataRow NewRow = this.NewRow();

        NewRow[m.NUMINT_] = this.NUMINT_;
        NewRow[m.NROKPI_] = this.NROKPI_;
        NewRow[m.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_, 250);
        NewRow[m.VALOR_] = this.VALOR_;
        NewRow[m.ORDEN_] = this.ORDEN_;

        Rows.Add(NewRow);
    }

    /// <summary>
    /// With a null argument, the first row is read. Failures are caught and ignored, so a partial
    /// read leaves later properties untouched.
    /// </summary>
    public override void SetProperty(DataRow Read)
    {
        try
        {
            if (Read == null)
                Read = Rows[0];

            this.NUMINT_ = FuncionesComunes.NNInt32(Read[m.NUMINT_]);
            this.NROKPI_ = FuncionesComunes.NNInt32(Read[m.NROKPI_]);
            this.NOMBRE_ = FuncionesComunes.NNString(Read[m.NOMBRE_]);
            this.VALOR_ = FuncionesComunes.NNDecimal(Read[m.VALOR_]);
            this.ORDEN_ = FuncionesComunes.NNInt32(Read[m.ORDEN_]);
        }
        catch (Exception ex)
        {
        }
    }

    public INDICADORES_SERIES(SylaVel.Entorno ENr)
        : base(ENr) => this.Nueva();

    private void Nueva()
    {
        TableName = m.INDICADORES_SERIES;
        
        DataColumn newCol = Columns.Add(m.NUMINT_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.NumeroDeIntegridad;
        newCol.AllowDBNull = false;
        newCol = Columns.Add(m.NROKPI_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.NroKPI;

        // NOMBRE_ refuses null. The empty-string start value lets SetTable write a row before a
        // name is given.
        newCol = Columns.Add(m.NOMBRE_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Nombre;
        newCol.MaxLength = 250;
        this.NOMBRE_ = string.Empty;
        newCol.AllowDBNull = false;
        newCol = Columns.Add(m.VALOR_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.Valor;

        newCol = Columns.Add(m.ORDEN_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.Orden;

        DataColumn[] PrimaryKeys = new DataColumn[1];
        PrimaryKeys[0] = this.Columns[m.NUMINT_];
        this.PrimaryKey = PrimaryKeys;
        // This records NUMINT_ under the MaestroDetalle key in NROKPI_'s ExtendedProperties. The
        // DataTable itself enforces nothing from it.
        Columns[m.NROKPI_].ExtendedProperties.Add(m.MaestroDetalle, m.NUMINT_);
    }
}
