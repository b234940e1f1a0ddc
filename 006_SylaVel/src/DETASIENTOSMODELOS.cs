/*
 * Maps a line keyed by NUMERO and REGLON, with seven fields, between properties and a single
 * DataTable row. The constructor runs Nueva to build the schema. SetTable clears the table and
 * adds one row from the properties. SetProperty reads a row, or the first held row when given
 * null, back into the properties.
 */
using System;
using System.Data;
using SylaVel;

public class DETASIENTOSMODELOS : Tabla
{
    #region Propiedades
    public Int32 NUMERO_ { get; set; }
    public Int16 REGLON_ { get; set; }
    public string CUENTA_ { get; set; }
    public string TIPO_ { get; set; }
    public decimal MONTO_ { get; set; }
    public string OBSERV_ { get; set; }
    public Int16 CENCOS_ { get; set; }
    #endregion

    public override void SetTable()
    {
        // Clearing keeps the table to one row, so the composite key cannot collide with earlier
        // rows.
        this.Rows.Clear();

        DataRow Fila = this.NewRow();

        Fila[GENERALES.NUMERO] = this.NUMERO_;
        Fila[GENERALES.REGLON] = this.REGLON_;
        // The Left lengths match MaxLength 12, 1 and 50 from Nueva, which DataColumn enforces on
        // assignment.
        Fila[GENERALES.CUENTA] = Comunes.FuncionesComunes.Left(this.CUENTA_, 12);
        Fila[GENERALES.TIPO_] = Comunes.FuncionesComunes.Left(this.TIPO_, 1);
        Fila[GENERALES.MONTO] = this.MONTO_;
        Fila[GENERALES.OBSERV_] = Comunes.FuncionesComunes.Left(this.OBSERV_, 50);
        Fila[GENERALES.CENCOS] = this.CENCOS_;

        Rows.Add(Fila);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // An empty table plus a null argument throws at Rows[0]. The empty catch then keeps
            // the earlier property values, or partial ones if a later field fails.
            if (r == null) r = Rows[0];

            this.NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[GENERALES.NUMERO]);
            this.REGLON_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.REGLON]);
            this.CUENTA_ = Comunes.FuncionesComunes.NNString(r[GENERALES.CUENTA]);
            this.TIPO_ = Comunes.FuncionesComunes.NNString(r[GENERALES.TIPO_]);
            this.MONTO_ = Comunes.FuncionesComunes.NNDecimal(r[GENERALES.MONTO]);
            this.OBSERV_ = Comunes.FuncionesComunes.NNString(r[GENERALES.OBSERV_]);
            this.CENCOS_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.CENCOS]);
        }
        catch (Exception e) { }
    }

    public DETASIENTOSMODELOS(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
    }

    private void Nueva()
    {
        TableName = GENERALES.DETASIENTOSMODELOS;

        DataColumn Columna = Columns.Add(GENERALES.NUMERO, System.Type.GetType(GENERALES.ENTERO));
        Columna.Caption = GENERALES.NRO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.REGLON, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.REGL;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.CUENTA, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.CUEN;
        Columna.MaxLength = 12;
        this.CUENTA_ = GENERALES.VACIO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.TIPO_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.TIPO;
        Columna.MaxLength = 1;
        this.TIPO_ = GENERALES.VACIO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.MONTO, System.Type.GetType(GENERALES.DECIMAL));
        // MONTO may hold null because AllowDBNull is left at its default, though SetTable always
        // writes the decimal property.
        Columna.Caption = GENERALES.MONTOS;

        Columna = Columns.Add(GENERALES.OBSERV_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.OBSERV;
        Columna.MaxLength = 50;
        this.OBSERV_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.CENCOS, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.CENC;
        Columna.AllowDBNull = false;

        // The key order is NUMERO then REGLON, so a given NUMERO may have many lines, each REGLON
        // appearing once.
        DataColumn[] Claves = new DataColumn[2];
        Claves[0] = Columns[GENERALES.NUMERO];
        Claves[1] = Columns[GENERALES.REGLON];
        PrimaryKey = Claves;

        this.Columns[GENERALES.CENCOS].ExtendedProperties.Add(GENERALES.CENTROS_COSTO, GENERALES.NUMERO);
        this.Columns[GENERALES.CUENTA].ExtendedProperties.Add(GENERALES.Important, GENERALES.CUENTA);
        // NUMERO's metadata entry uses GENERALES.ASIENTOSMODELOS as its key, while CENCOS and
        // CUENTA get CENTROS_COSTO and Important. None of these are read in this class.
        this.Columns[GENERALES.NUMERO].ExtendedProperties.Add(GENERALES.ASIENTOSMODELOS, GENERALES.NUMERO);
    }
}
