/*
 * Holds one row that ties a CONVEN_ value and a CODLAB_ value to a PROVEE_ value and a LABORA_
 * text of up to 40 characters. It follows the pattern of the other table classes: Nueva defines
 * the columns and key at construction, SetTable writes the properties into a single new row, and
 * SetProperty reads a row back into the properties.
 */
using System;
using System.Data;

public class CONVENIO_PROVEEDOR : SylaVel.Tabla
{
    #region "Propiedades Publicas - Columnas de la tabla"
    public Int32 CONVEN_ { get; set; }
    public Int32 CODLAB_ { get; set; }
    public Int32 PROVEE_ { get; set; }
    public string LABORA_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow _rowCONVENIO_PROVEEDOR = NewRow();

        _rowCONVENIO_PROVEEDOR[TD.CONVEN_] = CONVEN_;
        _rowCONVENIO_PROVEEDOR[TD.CODLAB_] = CODLAB_;
        _rowCONVENIO_PROVEEDOR[TD.PROVEE_] = PROVEE_;
        _rowCONVENIO_PROVEEDOR[TD.LABORA_] = Comunes.FuncionesComunes.Left(LABORA_, 40);

        Rows.Add(_rowCONVENIO_PROVEEDOR);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument means the first stored row. If the table is empty, that index
            // throws, the empty catch swallows it, and every property keeps its previous value.
            if (r == null) r = Rows[0];
            this.CONVEN_ = Comunes.FuncionesComunes.NNInt32(r[TD.CONVEN_]);
            this.CODLAB_ = Comunes.FuncionesComunes.NNInt32(r[TD.CODLAB_]);
            this.PROVEE_ = Comunes.FuncionesComunes.NNInt32(r[TD.PROVEE_]);
            this.LABORA_ = Comunes.FuncionesComunes.NNString(r[TD.LABORA_]);
        }
        catch { }
    }
    #endregion
    #region "Constructor - Nueva tabla"
    public CONVENIO_PROVEEDOR(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = NO.CONVENIO_PROVEEDOR;

        DataColumn _column;

        _column = Columns.Add(TD.CONVEN_, Type.GetType(TD.INT));
        _column.Caption = TD.CONVEN_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.CODLAB_, Type.GetType(TD.INT));
        _column.Caption = TD.CODLAB_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.PROVEE_, Type.GetType(TD.INT));
        _column.Caption = TD.PROVEE_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.LABORA_, Type.GetType(TD.STRING));
        _column.Caption = TD.LABORA_text;
        _column.MaxLength = 40;
        this.LABORA_ = TD.nulo_cadena;

        // The key is the pair CONVEN_ plus CODLAB_. Rows (5, 10) and (5, 11) may coexist, but a
        // second (5, 10) is rejected when added. PROVEE_ is not part of the key.
        DataColumn[] colPrimaryKey = new DataColumn[2];
        colPrimaryKey[0] = Columns[TD.CONVEN_];
        colPrimaryKey[1] = Columns[TD.CODLAB_];
        PrimaryKey = colPrimaryKey;

        Columns[TD.CONVEN_].ExtendedProperties.Add(SylaVel.NO.Foranea, TD.NUMERO_);
        Columns[TD.PROVEE_].ExtendedProperties.Add(SylaVel.NO.Foranea_tabla, NO.PROVEDOR_CTA_PCT);
    }
    #endregion
}
