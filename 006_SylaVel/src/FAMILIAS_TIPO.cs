/*
 * Defines the relation types that FAMILIAS_ARTICULOS links its TIPO column to. Each type has an
 * Int16 NUMERO key, a name of up to 40 characters, and two boolean flags, BIDIRE and SINDES.
 * SetTable moves the properties into a single fresh row, and SetProperty moves them back, falling
 * back to Rows[0] when given null.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;

/// <summary>
/// Tipo de relaciones para FAMILIAS_ARTICULOS
/// </summary>
public class FAMILIAS_TIPO : Tabla
{
    public Int16 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public bool BIDIRE_ { get; set; }
    public bool SINDES_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = NewRow();
        r[NUMERO.Nombre] = NUMERO_;
        r[NOMBRE.Nombre] = FuncionesComunes.Left(NOMBRE_, 40);
        // The flags are written as plain bools. Only NUMERO refuses DBNull, so a row loaded from
        // elsewhere may carry DBNull in these columns, and that value reaches the properties
        // through NNBoolean.
        r[BIDIRE.Nombre] = BIDIRE_;
        r[SINDES.Nombre] = SINDES_;

        Rows.Add(r);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];//si es NULL tomar la fila cargada en SetTable

            NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO.Nombre]);
            NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE.Nombre]);
            BIDIRE_ = FuncionesComunes.NNBoolean(r[BIDIRE.Nombre]);
            SINDES_ = FuncionesComunes.NNBoolean(r[SINDES.Nombre]);
        }
        catch (Exception) { }
    }

    public FAMILIAS_TIPO(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = TableNames.TablaFAMILIAS_TIPO_01;

        DataColumn d = Columns.Add(NUMERO.Nombre, Type.GetType(NUMERO.Type)); d.Caption = NUMERO.Caption; d.AllowDBNull = false;
        d = Columns.Add(NOMBRE.Nombre, Type.GetType(NOMBRE.Type)); d.Caption = NOMBRE.Caption; d.MaxLength = 40; NOMBRE_ = "";
        d = Columns.Add(BIDIRE.Nombre, Type.GetType(BIDIRE.Type)); d.Caption = BIDIRE.Caption;
        d = Columns.Add(SINDES.Nombre, Type.GetType(SINDES.Type)); d.Caption = SINDES.Caption;

        DataColumn[] k = new DataColumn[1];
        k[0] = Columns[NUMERO.Nombre];
        PrimaryKey = k;
    }

}
