/*
 * Maps one tropas row, numbered by NUMERO and tied to a faena and a product, to and from public
 * properties through a single-row DataTable. The constructor builds the schema. SetTable rebuilds
 * the table as one row from the properties, and SetProperty reads a row, or that single row when
 * given null, back into them. The FAENA and PRODUC columns carry extended properties that name the
 * tables and keys they link to.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;

/// <summary>
/// Tropas de faena
/// </summary>
public class FAE_TROPAS : Tabla
{
    public int NUMERO_ { get; set; }
    public int FAENA_ { get; set; }
    public string SERIE_ { get; set; }//IDENTIFICADOR DE LA TROPA
    public string TROPA_ { get; set; }
    public int PRODUC_ { get; set; }
    public int CABEZA_ { get; set; }
    public decimal KGVIVO_ { get; set; }

    /// <summary>
    /// SERIE and TROPA are cut with Left to 15, which matches their MaxLength. Head count and live
    /// weight are copied unchanged.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = NewRow();
        r[NUMERO.Nombre] = NUMERO_;
        r[FAENA.Nombre] = FAENA_;
        r[SERIE.Nombre] = FuncionesComunes.Left(SERIE_, 15);
        r[TROPA.Nombre] = FuncionesComunes.Left(TROPA_, 15);
        r[PRODUC.Nombre] = PRODUC_;
        r[CABEZA.Nombre] = CABEZA_;
        r[KGVIVO.Nombre] = KGVIVO_;

        Rows.Add(r);
    }
    /// <summary>
    /// If a column is missing or a conversion fails, the catch ends the copy at that property, and
    /// the later properties keep their previous values.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];//si es NULL tomar la fila cargada en SetTable

            NUMERO_ = FuncionesComunes.NNInt32(r[NUMERO.Nombre]);
            FAENA_ = FuncionesComunes.NNInt32(r[FAENA.Nombre]);
            SERIE_ = FuncionesComunes.NNString(r[SERIE.Nombre]);
            TROPA_ = FuncionesComunes.NNString(r[TROPA.Nombre]);
            PRODUC_ = FuncionesComunes.NNInt32(r[PRODUC.Nombre]);
            CABEZA_ = FuncionesComunes.NNInt32(r[CABEZA.Nombre]);
            KGVIVO_ = FuncionesComunes.NNDecimal(r[KGVIVO.Nombre]);
        }
        catch (Exception) { }
    }

    public FAE_TROPAS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = TableNames.TablaFAE_TROPAS_01;

        DataColumn d = Columns.Add(NUMERO.Nombre, Type.GetType(NUMERO.Type)); d.Caption = NUMERO.Caption; d.AllowDBNull = false;
        d = Columns.Add(FAENA.Nombre, Type.GetType(FAENA.Type)); d.Caption = FAENA.Caption; d.AllowDBNull = false;
        d = Columns.Add(SERIE.Nombre, Type.GetType(SERIE.Type)); d.Caption = SERIE.Caption; d.MaxLength = 15; SERIE_ = "";
        d = Columns.Add(TROPA.Nombre, Type.GetType(TROPA.Type)); d.Caption = TROPA.Caption; d.MaxLength = 15; TROPA_ = "";
        d = Columns.Add(PRODUC.Nombre, Type.GetType(PRODUC.Type)); d.Caption = PRODUC.Caption;
        d = Columns.Add(CABEZA.Nombre, Type.GetType(CABEZA.Type)); d.Caption = CABEZA.Caption;
        d = Columns.Add(KGVIVO.Nombre, Type.GetType(KGVIVO.Type)); d.Caption = KGVIVO.Caption;

        DataColumn[] k = new DataColumn[1];
        k[0] = Columns[NUMERO.Nombre];
        PrimaryKey = k;

        // FAENA is linked to Faenas through the NUMERO column name. PRODUC is tagged with
        // ProduARM's key, and its value is DatosProCodi.MaestroClave rather than a column name.
        Columns[FAENA.Nombre].ExtendedProperties.Add(Faenas.MaestroClave, NUMERO.Nombre);
        Columns[PRODUC.Nombre].ExtendedProperties.Add(ProduARM.MaestroClave, DatosProCodi.MaestroClave);
    }

}
