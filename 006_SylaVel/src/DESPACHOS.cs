/*
 * Mirrors one eight-field record between properties and a single DataTable row keyed by the
 * DESPAC_ text. Nueva runs from the constructor and declares the columns, their nullability and
 * their text limits. SetTable rebuilds the one row from the properties. SetProperty reads a given
 * row, or the first held row when given null, back into the properties.
 */
using System;
using System.Data;
using SylaVel;

public class DESPACHOS : Tabla
{
    #region Propiedades
    /// <summary>
    /// This is the primary key and is non-nullable. It starts as GENERALES.VACIO, so a record whose
    /// key was never assigned still gets that value as its key.
    /// </summary>
    public string DESPAC_ { get; set; }
    public DateTime FECHA_ { get; set; }
    public string OBSERV_ { get; set; }
    public decimal FOBTOT_ { get; set; }
    public decimal FLETOT_ { get; set; }
    public decimal SEGTOT_ { get; set; }
    public Int16 ESTADO_ { get; set; }
    public Int16 PAISOR_ { get; set; }
    #endregion

    public override void SetTable()
    {
        // Discarding earlier rows keeps the table to this single record, so the key check in
        // Rows.Add only sees this row.
        this.Rows.Clear();

        DataRow Fila = this.NewRow();

        // The lengths 100 and 200 match the MaxLength values in Nueva. Longer text would make the
        // row assignment throw, so both sides must stay in step.
        Fila[GENERALES.DESPAC_] = Comunes.FuncionesComunes.Left(this.DESPAC_, 100);
        Fila[GENERALES.FECHA_] = this.FECHA_;
        Fila[GENERALES.OBSERV_] = Comunes.FuncionesComunes.Left(this.OBSERV_, 200);
        Fila[GENERALES.FOBTOT_] = this.FOBTOT_;
        Fila[GENERALES.FLETOT_] = this.FLETOT_;
        Fila[GENERALES.SEGTOT_] = this.SEGTOT_;
        Fila[GENERALES.ESTADO_] = this.ESTADO_;
        Fila[GENERALES.PAISOR_] = this.PAISOR_;

        Rows.Add(Fila);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null row on an empty table makes Rows[0] throw, and the empty catch then leaves
            // all properties unchanged. A failure part way keeps only the fields read before it.
            if (r == null) r = Rows[0];

            this.DESPAC_ = Comunes.FuncionesComunes.NNString(r[GENERALES.DESPAC_]);
            this.FECHA_ = Comunes.FuncionesComunes.NNDateTime(r[GENERALES.FECHA_]);
            this.OBSERV_ = Comunes.FuncionesComunes.NNString(r[GENERALES.OBSERV_]);
            this.FOBTOT_ = Comunes.FuncionesComunes.NNDecimal(r[GENERALES.FOBTOT_]);
            this.FLETOT_ = Comunes.FuncionesComunes.NNDecimal(r[GENERALES.FLETOT_]);
            this.SEGTOT_ = Comunes.FuncionesComunes.NNDecimal(r[GENERALES.SEGTOT_]);
            this.ESTADO_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.ESTADO_]);
            this.PAISOR_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.PAISOR_]);
        }
        catch (Exception e) { }
    }

    public DESPACHOS(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
    }

    private void Nueva()
    {
        TableName = GENERALES.DESPACHOS;

        DataColumn Columna = Columns.Add(GENERALES.DESPAC_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.DESPACHO;
        Columna.MaxLength = 100;
        this.DESPAC_ = GENERALES.VACIO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.FECHA_, System.Type.GetType(GENERALES.FECHA));
        Columna.Caption = GENERALES.FEC;

        Columna = Columns.Add(GENERALES.OBSERV_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.OBSERV;
        Columna.MaxLength = 200;
        this.OBSERV_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.FOBTOT_, System.Type.GetType(GENERALES.DECIMAL));
        Columna.Caption = GENERALES.FOB;

        Columna = Columns.Add(GENERALES.FLETOT_, System.Type.GetType(GENERALES.DECIMAL));
        Columna.Caption = GENERALES.FLETE;

        Columna = Columns.Add(GENERALES.SEGTOT_, System.Type.GetType(GENERALES.DECIMAL));
        Columna.Caption = GENERALES.SEGURO;

        Columna = Columns.Add(GENERALES.ESTADO_, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.ESTADO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.PAISOR_, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.PAISO;
        Columna.AllowDBNull = false;

        DataColumn[] Claves = new DataColumn[1];
        Claves[0] = Columns[GENERALES.DESPAC_];
        PrimaryKey = Claves;

        // ESTADO_ and PAISOR_ receive metadata entries keyed by GENERALES.ESTADOS_DESPACHO and
        // GENERALES.PAISES, both with GENERALES.NUMERO as their value. This class never reads them
        // back.
        this.Columns[GENERALES.ESTADO_].ExtendedProperties.Add(GENERALES.ESTADOS_DESPACHO, GENERALES.NUMERO);
        this.Columns[GENERALES.PAISOR_].ExtendedProperties.Add(GENERALES.PAISES, GENERALES.NUMERO);
    }
}
