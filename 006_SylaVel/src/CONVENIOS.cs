/*
 * Maps one record, a NUMERO_ key and a NOMBRE_ of up to 40 characters, onto a single-row
 * DataTable. The constructor builds the schema through Nueva, SetTable copies the properties into
 * a fresh row, and SetProperty copies a row back into the properties.
 */
using System;
using System.Data;

public class CONVENIOS : SylaVel.Tabla
{
    #region "Propiedades Publicas - Columnas de la tabla"
    public Int32 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }

    public override void SetTable()
    {
        // Clearing first leaves the table with only the row built here, so repeated calls never
        // pile up rows or collide on the NUMERO_ key.
        Rows.Clear();
        DataRow _rowCONVENIOS = NewRow();

        _rowCONVENIOS[TD.NUMERO_] = NUMERO_;
        _rowCONVENIOS[TD.NOMBRE_] = Comunes.FuncionesComunes.Left(NOMBRE_, 40);

        Rows.Add(_rowCONVENIOS);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];
            this.NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[TD.NUMERO_]);
            this.NOMBRE_ = Comunes.FuncionesComunes.NNString(r[TD.NOMBRE_]);
        }
        catch { }
    }
    #endregion
    #region "Constructor - Nueva tabla"
    public CONVENIOS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = NO.CONVENIOS;

        DataColumn _column;

        _column = Columns.Add(TD.NUMERO_, Type.GetType(TD.INT));
        _column.Caption = TD.NUMERO_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.NOMBRE_, Type.GetType(TD.STRING));
        _column.Caption = TD.NOMBRE_text;
        _column.MaxLength = 40;
        this.NOMBRE_ = TD.nulo_cadena;

        DataColumn[] colPrimaryKey = new DataColumn[1];
        colPrimaryKey[0] = Columns[TD.NUMERO_];
        PrimaryKey = colPrimaryKey;
    }
    #endregion
}
