/*
 * Mirrors one IMPUTACION row, a short NUMERO_ key and a name of up to 40 characters, between
 * properties and a single DataRow. The constructor runs Nueva to build the schema. SetTable writes
 * the properties as the only row, and SetProperty reads them back, using Rows[0] when given null
 * and dropping any exception.
 */
using System;
using System.Data;
using Comunes;

public class IMPUTACIONES : SylaVel.Tabla
{
    public short NUMERO_ { get; set; }

    public string NOMBRE_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        DataRow NewRow = this.NewRow();

        NewRow[m.NUMERO_] = this.NUMERO_;
        NewRow[m.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_, 40);

        Rows.Add(NewRow);
    }

    public override void SetProperty(DataRow Read)
    {
        try
        {
            if (Read == null)
                Read = Rows[0];

            this.NUMERO_ = FuncionesComunes.NNInt16(Read[m.NUMERO_]);
            this.NOMBRE_ = FuncionesComunes.NNString(Read[m.NOMBRE_]);
        }
        catch (Exception ex)
        {
        }
    }

    public IMPUTACIONES(SylaVel.Entorno ENr)
        : base(ENr) => this.Nueva();

    /// <summary>
    /// The table name key is IMPUTACION, not the class name. NUMERO_ is declared through
    /// TiposDatos.Int16 to match the short property, and both columns refuse null.
    /// </summary>
    private void Nueva()
    {
        TableName = m.IMPUTACION;
        
        DataColumn newCol = Columns.Add(m.NUMERO_, Type.GetType(TiposDatos.Int16));
        newCol.Caption = m.Número;
        newCol.AllowDBNull = false;
        newCol = Columns.Add(m.NOMBRE_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Nombre;
        newCol.MaxLength = 40;
        this.NOMBRE_ = string.Empty;
        newCol.AllowDBNull = false;

        DataColumn[] PrimaryKeys = new DataColumn[1];
        PrimaryKeys[0] = this.Columns[m.NUMERO_];
        this.PrimaryKey = PrimaryKeys;
    }
}
