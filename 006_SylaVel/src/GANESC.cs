/*
 * Holds the bracket rows of a scale. Each row, numbered by NUMERO, spans DESDE to HASTA and
 * carries a fixed amount FIJO and a rate ALICUO, all as decimals. SetTable puts the properties
 * into one fresh row, and SetProperty brings them back, using Rows[0] when the row is null. Ranges
 * are stored as given; nothing here orders or compares DESDE and HASTA.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;

/// <summary>
/// Escala de ganancias por los ingresos brutos anuales, ej: 1 9.999.999 0.00 2
/// </summary>
public class GANESC : Tabla
{
    public Int16 NUMERO_ { get; set; }
    public decimal DESDE_ { get; set; }
    public decimal HASTA_ { get; set; }
    public decimal FIJO_ { get; set; }
    public decimal ALICUO_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = NewRow();
        r[NUMERO.Nombre] = NUMERO_;
        r[DESDE.Nombre] = DESDE_;
        r[HASTA.Nombre] = HASTA_;
        r[FIJO.Nombre] = FIJO_;
        r[ALICUO.Nombre] = ALICUO_;

        Rows.Add(r);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];//si es NULL tomar la fila cargada en SetTable

            NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO.Nombre]);
            DESDE_ = FuncionesComunes.NNDecimal(r[DESDE.Nombre]);
            HASTA_ = FuncionesComunes.NNDecimal(r[HASTA.Nombre]);
            FIJO_ = FuncionesComunes.NNDecimal(r[FIJO.Nombre]);
            ALICUO_ = FuncionesComunes.NNDecimal(r[ALICUO.Nombre]);
        }
        catch (Exception) { }
    }

    public GANESC(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = TableNames.TablaGANESC_01;

        DataColumn d = Columns.Add(NUMERO.Nombre, Type.GetType(NUMERO.Type)); d.Caption = NUMERO.Caption; d.AllowDBNull = false;
        d = Columns.Add(DESDE.Nombre, Type.GetType(DESDE.Type)); d.Caption = DESDE.Caption; d.AllowDBNull = false;
        d = Columns.Add(HASTA.Nombre, Type.GetType(HASTA.Type)); d.Caption = HASTA.Caption; d.AllowDBNull = false;
        d = Columns.Add(FIJO.Nombre, Type.GetType(FIJO.Type)); d.Caption = FIJO.Caption;
        d = Columns.Add(ALICUO.Nombre, Type.GetType(ALICUO.Type)); d.Caption = ALICUO.Caption;

        // The key spans NUMERO, DESDE and HASTA, so one NUMERO can hold many brackets. For
        // example, (1, 0, 100) and (1, 100, 200) both fit, while repeating a whole triple violates
        // the key. FIJO and ALICUO are outside the key and accept DBNull.
        DataColumn[] k = new DataColumn[3];
        k[0] = Columns[NUMERO.Nombre];
        k[1] = Columns[DESDE.Nombre];
        k[2] = Columns[HASTA.Nombre];
        PrimaryKey = k;

        // NUMERO is tagged under MaestroGanancias.MaestroClave with its own column name as the
        // value.
        Columns[NUMERO.Nombre].ExtendedProperties.Add(MaestroGanancias.MaestroClave, NUMERO.Nombre);
    }

}
