/*
 * Stores one link between two article codes, ORIGEN and DESTINO, under a relation type from
 * FAMILIAS_TIPO and an ORDEN position, using the same single-row DataTable pattern as the other
 * tables. SetTable writes the five properties into a fresh row, and SetProperty reads them back.
 * Because the key spans four columns, one origin-destination pair can repeat under different types
 * or orders.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;

/// <summary>
/// Relaciones producto con producto, producto, carne o menudo, para medias reses, cortes por técnica o cortes por producto
/// </summary>
public class FAMILIAS_ARTICULOS : Tabla
{
    public Int16 TIPO_ { get; set; }
    public string ORIGEN_ { get; set; }
    public string DESTINO_ { get; set; }
    public Int16 ORDEN_ { get; set; }
    public string DESCRI_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = NewRow();
        r[TIPO.Nombre] = TIPO_;
        // The Left limits of 20, 20 and 250 match the MaxLength values that Nueva sets on ORIGEN,
        // DESTINO and DESCRI.
        r[ORIGEN.Nombre] = FuncionesComunes.Left(ORIGEN_, 20);
        r[DESTINO.Nombre] = FuncionesComunes.Left(DESTINO_, 20);
        r[ORDEN.Nombre] = ORDEN_;
        r[DESCRI.Nombre] = FuncionesComunes.Left(DESCRI_, 250);

        Rows.Add(r);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];//si es NULL tomar la fila cargada en SetTable

            TIPO_ = FuncionesComunes.NNInt16(r[TIPO.Nombre]);
            ORIGEN_ = FuncionesComunes.NNString(r[ORIGEN.Nombre]);
            DESTINO_ = FuncionesComunes.NNString(r[DESTINO.Nombre]);
            ORDEN_ = FuncionesComunes.NNInt16(r[ORDEN.Nombre]);
            DESCRI_ = FuncionesComunes.NNString(r[DESCRI.Nombre]);
        }
        catch (Exception) { }
    }

    public FAMILIAS_ARTICULOS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = TableNames.TablaFAMILIAS_ARTICULOS_01;

        DataColumn d = Columns.Add(TIPO.Nombre, Type.GetType(TIPO.Type)); d.Caption = TIPO.Caption; d.AllowDBNull = false;
        d = Columns.Add(ORIGEN.Nombre, Type.GetType(ORIGEN.Type)); d.Caption = ORIGEN.Caption; d.MaxLength = 20; ORIGEN_ = ""; d.AllowDBNull = false;
        d = Columns.Add(DESTINO.Nombre, Type.GetType(DESTINO.Type)); d.Caption = DESTINO.Caption; d.MaxLength = 20; DESTINO_ = ""; d.AllowDBNull = false;
        d = Columns.Add(ORDEN.Nombre, Type.GetType(ORDEN.Type)); d.Caption = ORDEN.Caption; d.AllowDBNull = false;
        d = Columns.Add(DESCRI.Nombre, Type.GetType(DESCRI.Type)); d.Caption = DESCRI.Caption; d.MaxLength = 250; DESCRI_ = "";
        
        // The key is TIPO, ORIGEN, DESTINO and ORDEN together. For example, rows (1, A, B, 1) and
        // (1, A, B, 2) can coexist, but a second (1, A, B, 1) violates the key. All four columns
        // refuse DBNull, as key columns must.
        DataColumn[] k = new DataColumn[4];
        k[0] = Columns[TIPO.Nombre];
        k[1] = Columns[ORIGEN.Nombre];
        k[2] = Columns[DESTINO.Nombre];
        k[3] = Columns[ORDEN.Nombre];
        PrimaryKey = k;

        // Both article columns get a pair whose key and value are both SubMaestros.MaestroClave;
        // each column has its own ExtendedProperties, so the same key on both does not clash. TIPO
        // is tagged with FAMILIAS_TIPO's key and the NUMERO column name.
        Columns[DESTINO.Nombre].ExtendedProperties.Add(SubMaestros.MaestroClave, SubMaestros.MaestroClave);
        Columns[ORIGEN.Nombre].ExtendedProperties.Add(SubMaestros.MaestroClave, SubMaestros.MaestroClave);
        Columns[TIPO.Nombre].ExtendedProperties.Add(FAMILIAS_TIPO.MaestroClave, NUMERO.Nombre);
    }

}
