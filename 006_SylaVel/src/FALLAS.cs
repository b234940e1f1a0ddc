/*
 * Keeps numbered names, each an Int16 NUMERO with a name of up to 40 characters, in a single-row
 * DataTable. SetTable writes the two properties into a fresh row, and SetProperty reads a row back
 * into them, using Rows[0] when given null.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;

/// <summary>
/// Se utiliza al hablar de fallas en faena
/// </summary>
public class FALLAS : Tabla
{
    public Int16 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }//nombre de Sistema o Propio

    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = NewRow();
        r[NUMERO.Nombre] = NUMERO_;
        // The 40 here matches the MaxLength that Nueva sets on NOMBRE, so change both together.
        // NOMBRE accepts DBNull, while NUMERO does not.
        r[NOMBRE.Nombre] = FuncionesComunes.Left(NOMBRE_, 40);

        Rows.Add(r);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];//si es NULL tomar la fila cargada en SetTable

            NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO.Nombre]);
            NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE.Nombre]);
        }
        catch (Exception) { }
    }

    public FALLAS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = TableNames.TablaFALLAS_01;

        DataColumn d = Columns.Add(NUMERO.Nombre, Type.GetType(NUMERO.Type)); d.Caption = NUMERO.Caption; d.AllowDBNull = false;
        d = Columns.Add(NOMBRE.Nombre, Type.GetType(NOMBRE.Type)); d.Caption = NOMBRE.Caption; d.MaxLength = 40; NOMBRE_ = "";

        DataColumn[] k = new DataColumn[1];
        k[0] = Columns[NUMERO.Nombre];
        PrimaryKey = k;
    }

}
