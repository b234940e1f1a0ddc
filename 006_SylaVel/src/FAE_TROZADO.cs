/*
 * Carries one cutting record, numbered by NUMERO and tied through MEDIA to a tropas record,
 * between public properties and a single-row DataTable. The record holds a date, a three-character
 * type, kilograms in and kilograms obtained, loss in kilograms and in percent, four further
 * kilogram figures, and three two-character level codes. SetTable writes all sixteen values into
 * one fresh row, and SetProperty reads them back, taking Rows[0] when passed null. No code here
 * derives the loss figures from KGENT and KGOBT; every value is stored exactly as the caller sets
 * it.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;

/// <summary>
/// Conservación, como sale de faena, mermas, congelado carnes y su respectivo nivel de calidad
/// </summary>
public class FAE_TROZADO : Tabla
{
    public int NUMERO_ { get; set; }
    public int MEDIA_ { get; set; }
    public string NROTRO_ { get; set; }
    /// <summary>
    /// Nueva does not set this, so until it is assigned it holds DateTime.MinValue, and SetTable
    /// writes that value into FECHA.
    /// </summary>
    public DateTime FECHA_ { get; set; }
    public string TIPMED_ { get; set; }
    public decimal KGENT_ { get; set; }
    public decimal KGOBT_ { get; set; }
    public decimal MERMKG_ { get; set; }
    public decimal MERMPC_ { get; set; }
    public decimal KGCORT_ { get; set; }
    public decimal KGCARE_ { get; set; }
    public decimal KGPIER_ { get; set; }
    public decimal KGCOST_ { get; set; }
    public string NIVCOR_ { get; set; }
    public string NIVCAR_ { get; set; }
    public string NIVPIE_ { get; set; }

    /// <summary>
    /// The lengths passed to Left (15, 3 and 2) mirror the MaxLength that Nueva sets on NROTRO,
    /// TIPMED and the three NIV columns. A longer string would make the row assignment throw.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = NewRow();
        r[NUMERO.Nombre] = NUMERO_;
        r[MEDIA.Nombre] = MEDIA_;
        r[NROTRO.Nombre] = FuncionesComunes.Left(NROTRO_, 15);
        r[FECHA.Nombre] = FECHA_;
        r[TIPMED.Nombre] = FuncionesComunes.Left(TIPMED_, 3);
        r[KGENT.Nombre] = KGENT_;
        r[KGOBT.Nombre] = KGOBT_;
        r[MERMKG.Nombre] = MERMKG_;
        r[MERMPC.Nombre] = MERMPC_;
        r[KGCORT.Nombre] = KGCORT_;
        r[KGCARE.Nombre] = KGCARE_;
        r[KGPIER.Nombre] = KGPIER_;
        r[KGCOST.Nombre] = KGCOST_;
        r[NIVCOR.Nombre] = FuncionesComunes.Left(NIVCOR_, 2);
        r[NIVCAR.Nombre] = FuncionesComunes.Left(NIVCAR_, 2);
        r[NIVPIE.Nombre] = FuncionesComunes.Left(NIVPIE_, 2);

        Rows.Add(r);
    }
    /// <summary>
    /// Each decimal column passes through NNDecimal and each string through NNString. If one read
    /// throws, the catch ends the copy there and the later properties keep their prior values.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];//si es NULL tomar la fila cargada en SetTable

            NUMERO_ = FuncionesComunes.NNInt32(r[NUMERO.Nombre]);
            MEDIA_ = FuncionesComunes.NNInt32(r[MEDIA.Nombre]);
            NROTRO_ = FuncionesComunes.NNString(r[NROTRO.Nombre]);
            FECHA_ = FuncionesComunes.NNDateTime(r[FECHA.Nombre]);
            TIPMED_ = FuncionesComunes.NNString(r[TIPMED.Nombre]);
            KGENT_ = FuncionesComunes.NNDecimal(r[KGENT.Nombre]);
            KGOBT_ = FuncionesComunes.NNDecimal(r[KGOBT.Nombre]);
            MERMKG_ = FuncionesComunes.NNDecimal(r[MERMKG.Nombre]);
            MERMPC_ = FuncionesComunes.NNDecimal(r[MERMPC.Nombre]);
            KGCORT_ = FuncionesComunes.NNDecimal(r[KGCORT.Nombre]);
            KGCARE_ = FuncionesComunes.NNDecimal(r[KGCARE.Nombre]);
            KGPIER_ = FuncionesComunes.NNDecimal(r[KGPIER.Nombre]);
            KGCOST_ = FuncionesComunes.NNDecimal(r[KGCOST.Nombre]);
            NIVCOR_ = FuncionesComunes.NNString(r[NIVCOR.Nombre]);
            NIVCAR_ = FuncionesComunes.NNString(r[NIVCAR.Nombre]);
            NIVPIE_ = FuncionesComunes.NNString(r[NIVPIE.Nombre]);
        }
        catch (Exception) { }
    }

    public FAE_TROZADO(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = TableNames.TablaFAE_TROZADO_01;

        // Only NUMERO and MEDIA refuse DBNull. Every weight, percentage, date and level column
        // accepts it, so a row loaded from elsewhere may leave them empty, and SetProperty then
        // receives whatever the NN helpers return for DBNull.
        DataColumn d = Columns.Add(NUMERO.Nombre, Type.GetType(NUMERO.Type)); d.Caption = NUMERO.Caption; d.AllowDBNull = false;
        d = Columns.Add(MEDIA.Nombre, Type.GetType(MEDIA.Type)); d.Caption = MEDIA.Caption; d.AllowDBNull = false;
        d = Columns.Add(NROTRO.Nombre, Type.GetType(NROTRO.Type)); d.Caption = NROTRO.Caption; d.MaxLength = 15; NROTRO_ = "";
        d = Columns.Add(FECHA.Nombre, Type.GetType(FECHA.Type)); d.Caption = FECHA.Caption;
        d = Columns.Add(TIPMED.Nombre, Type.GetType(TIPMED.Type)); d.Caption = TIPMED.Caption; d.MaxLength = 3; TIPMED_ = "";
        d = Columns.Add(KGENT.Nombre, Type.GetType(KGENT.Type)); d.Caption = KGENT.Caption;
        d = Columns.Add(KGOBT.Nombre, Type.GetType(KGOBT.Type)); d.Caption = KGOBT.Caption;
        d = Columns.Add(MERMKG.Nombre, Type.GetType(MERMKG.Type)); d.Caption = MERMKG.Caption;
        d = Columns.Add(MERMPC.Nombre, Type.GetType(MERMPC.Type)); d.Caption = MERMPC.Caption;
        d = Columns.Add(KGCORT.Nombre, Type.GetType(KGCORT.Type)); d.Caption = KGCORT.Caption;
        d = Columns.Add(KGCARE.Nombre, Type.GetType(KGCARE.Type)); d.Caption = KGCARE.Caption;
        d = Columns.Add(KGPIER.Nombre, Type.GetType(KGPIER.Type)); d.Caption = KGPIER.Caption;
        d = Columns.Add(KGCOST.Nombre, Type.GetType(KGCOST.Type)); d.Caption = KGCOST.Caption;
        d = Columns.Add(NIVCOR.Nombre, Type.GetType(NIVCOR.Type)); d.Caption = NIVCOR.Caption; d.MaxLength = 2; NIVCOR_ = "";
        d = Columns.Add(NIVCAR.Nombre, Type.GetType(NIVCAR.Type)); d.Caption = NIVCAR.Caption; d.MaxLength = 2; NIVCAR_ = "";
        d = Columns.Add(NIVPIE.Nombre, Type.GetType(NIVPIE.Type)); d.Caption = NIVPIE.Caption; d.MaxLength = 2; NIVPIE_ = "";

        // The key is NUMERO alone, so several rows may share the same MEDIA.
        DataColumn[] k = new DataColumn[1];
        k[0] = Columns[NUMERO.Nombre];
        PrimaryKey = k;

        // MEDIA is tagged under FAE_TROPAS.MaestroClave with the NUMERO column name, the same
        // pattern FAE_TROPAS uses for its FAENA link.
        Columns[MEDIA.Nombre].ExtendedProperties.Add(FAE_TROPAS.MaestroClave, NUMERO.Nombre);
    }

}
