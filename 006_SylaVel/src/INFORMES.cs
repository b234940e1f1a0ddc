/*
 * Maps one INFORMES row, an int NUMERO_ key and a name of up to 60 characters, between properties
 * and a single DataRow. Nueva, run from the constructor, defines both columns as refusing null and
 * sets the key. SetTable writes the properties as the table's only row, and SetProperty copies a
 * row back, falling back to Rows[0] on null and discarding any exception.
 */
using System;
using System.Data;
using Comunes;

public class INFORMES : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }

    public string NOMBRE_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        DataRow NewRow = this.NewRow();

        NewRow[m.NUMERO_] = this.NUMERO_;
        // The 60 passed to Left matches NOMBRE_'s MaxLength in Nueva. A longer name would make the
        // row assignment throw.
        NewRow[m.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_, 60);

        Rows.Add(NewRow);
    }

    public override void SetProperty(DataRow Read)
    {
        try
        {
            if (Read == null)
                Read = Rows[0];

            this.NUMERO_ = FuncionesComunes.NNInt32(Read[m.NUMERO_]);
            this.NOMBRE_ = FuncionesComunes.NNString(Read[m.NOMBRE_]);
        }
        catch (Exception ex)
        {
        }
    }

    public INFORMES(SylaVel.Entorno ENr)
        : base(ENr) => this.Nueva();

    private void Nueva()
    {
        TableName = m.INFORMES;
        
        DataColumn newCol = Columns.Add(m.NUMERO_, Type.GetType(TiposDatos.Int32));
        newCol.Caption = m.Número;
        newCol.AllowDBNull = false;
        newCol = Columns.Add(m.NOMBRE_, Type.GetType(TiposDatos.String));
        newCol.Caption = m.Nombre;
        newCol.MaxLength = 60;
        this.NOMBRE_ = string.Empty;
        newCol.AllowDBNull = false;

        DataColumn[] PrimaryKeys = new DataColumn[1];
        PrimaryKeys[0] = this.Columns[m.NUMERO_];
        this.PrimaryKey = PrimaryKeys;
    }
}
