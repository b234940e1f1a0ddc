/*
 * Holds one INDICES_INFLACION entry, a decimal INDICE_ for a year and a month, as properties
 * synchronised with a single DataRow. Nueva, run by the constructor, declares all three columns as
 * refusing null and keys the table on the ANO_ and MES_ pair. SetTable writes the properties as
 * the only row, and SetProperty reads a row, or Rows[0] when given null, back while ignoring any
 * exception.
 */
using System;
using System.Data;
using Comunes;

public class INDICES_INFLACION : SylaVel.Tabla
{
    public int ANO_ { get; set; }

    public int MES_ { get; set; }

    public decimal INDICE_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        DataRow NewRow = this.NewRow();

        NewRow[m.ANO_] = this.ANO_;
        NewRow[m.MES_] = this.MES_;
        NewRow[m.INDICE_] = this.INDICE_;

        Rows.Add(NewRow);
    }

    public override void SetProperty(DataRow Read)
    {
        try
        {
            if (Read == null)
                Read = Rows[0];

            this.ANO_ = FuncionesComunes.NNInt32(Read[m.ANO_]);
            this.MES_ = FuncionesComunes.NNInt32(Read[m.MES_]);
            this.INDICE_ = FuncionesComunes.NNDecimal(Read[m.INDICE_]);
        }
        catch (Exception ex)
        {
        }
    }

    public INDICES_INFLACION(SylaVel.Entorno ENr)
        : base(ENr) => this.Nueva();

    private void Nueva()
    {
        TableName = m.INDICES_INFLACION;
        
        DataColumn newCol = Columns.Add(m.ANO_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.ANO;
        newCol.AllowDBNull = false;
        newCol = Columns.Add(m.MES_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.Mes;
        newCol.AllowDBNull = false;

        newCol = Columns.Add(m.INDICE_, Type.GetType(TiposDatos.Decimal));
        newCol.Caption = m.Indice;
        newCol.AllowDBNull = false;

        // The key spans two columns, so only the ANO_ and MES_ combination must be unique. Two
        // rows may share a year if their months differ. No range check limits MES_.
        DataColumn[] PrimaryKeys = new DataColumn[2];
        PrimaryKeys[0] = this.Columns[m.ANO_];
        PrimaryKeys[1] = this.Columns[m.MES_];
        this.PrimaryKey = PrimaryKeys;
    }
}
