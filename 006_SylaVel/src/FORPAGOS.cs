using SylaVel;
using Comunes;
using System;
using System.Data;

/// <summary>
/// Se utiliza al cobrar o pagar en efectivo, tarjetas o cheques
/// </summary>
public class FORPAGOS : Tabla
{
    public Int16 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    /// <summary>Explanation of the payment method, as the cash-register detail lists it.</summary>
    public string EXPLICA_ { get; set; }

    /// <summary>
    /// Single row of NUMERO_ and NOMBRE_; the name is cut to 40 characters.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = NewRow();
        r[NUMERO.Nombre] = NUMERO_;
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

    public FORPAGOS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = TableNames.TablaFORPAGOS_01;

        DataColumn d = Columns.Add(NUMERO.Nombre, Type.GetType(NUMERO.Type)); d.Caption = NUMERO.Caption; d.AllowDBNull = false;
        // Unlike in FALLAS, NOMBRE here cannot be DBNull, so a payment method always has a name.
        d = Columns.Add(NOMBRE.Nombre, Type.GetType(NOMBRE.Type)); d.Caption = NOMBRE.Caption; d.MaxLength = 40; NOMBRE_ = ""; d.AllowDBNull = false;

        DataColumn[] k = new DataColumn[1];
        k[0] = Columns[NUMERO.Nombre];
        PrimaryKey = k;

    }

}
