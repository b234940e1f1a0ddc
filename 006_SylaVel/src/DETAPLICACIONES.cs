/*
 * Moves one amount record, linking an ORIGEN number to a DESTIN number, between properties and a
 * single DataTable row. SetTable builds the row after clearing the table, and SetProperty reads a
 * row back into the properties. Nueva defines the columns once, from the constructor.
 */
using System;
using System.Data;
using SylaVel;

public class DETAPLICACIONES : Tabla
{
    #region Propiedades
    public Int32 ORIGEN_ { get; set; }
    public Int32 DESTIN_ { get; set; }
    public decimal MONTO_ { get; set; }
    public string NRODES_ { get; set; }
    #endregion

    public override void SetTable()
    {
        this.Rows.Clear();

        DataRow Fila = this.NewRow();

        Fila[GENERALES.ORIGEN] = this.ORIGEN_;
        Fila[GENERALES.DESTIN] = this.DESTIN_;
        Fila[GENERALES.MONTO] = this.MONTO_;
        // 1024 matches this column's MaxLength, so the assignment stays within the DataColumn
        // limit.
        Fila[GENERALES.NRODES] = Comunes.FuncionesComunes.Left(this.NRODES_, 1024);

        Rows.Add(Fila);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A missing row or a failed field read is swallowed by the empty catch, which leaves
            // the properties unchanged or only partly updated.
            if (r == null) r = Rows[0];

            this.ORIGEN_ = Comunes.FuncionesComunes.NNInt32(r[GENERALES.ORIGEN]);
            this.DESTIN_ = Comunes.FuncionesComunes.NNInt32(r[GENERALES.DESTIN]);
            this.MONTO_ = Comunes.FuncionesComunes.NNDecimal(r[GENERALES.MONTO]);
            this.NRODES_ = Comunes.FuncionesComunes.NNString(r[GENERALES.NRODES]);
        }
        catch (Exception e) { }
    }

    public DETAPLICACIONES(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
    }

    private void Nueva()
    {
        TableName = GENERALES.DETAPLICACIO;

        DataColumn Columna = Columns.Add(GENERALES.ORIGEN, System.Type.GetType(GENERALES.ENTERO));
        Columna.Caption = GENERALES.ORIGEN_;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.DESTIN, System.Type.GetType(GENERALES.ENTERO));
        Columna.Caption = GENERALES.DESTINO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.MONTO, System.Type.GetType(GENERALES.DECIMAL));
        Columna.Caption = GENERALES.MONTOS;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.NRODES, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.NRODE;
        Columna.MaxLength = 1024;
        this.NRODES_ = GENERALES.VACIO;

        DataColumn[] Claves = new DataColumn[2];
        Claves[0] = Columns[GENERALES.ORIGEN];
        Claves[1] = Columns[GENERALES.DESTIN];
        // The key is the (ORIGEN, DESTIN) pair. For example, rows (5, 7) and (5, 8) may coexist,
        // but a second (5, 7) would be rejected.
        PrimaryKey = Claves;

        // Both key columns get a GENERALES.ReadOnly entry, which this class itself does not read.
        this.Columns[GENERALES.DESTIN].ExtendedProperties.Add(GENERALES.ReadOnly, GENERALES.LO);
        this.Columns[GENERALES.ORIGEN].ExtendedProperties.Add(GENERALES.ReadOnly, GENERALES.LO);
    }
}
