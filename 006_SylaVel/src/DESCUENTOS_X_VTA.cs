/*
 * Keeps one discount record of twenty fields both as typed properties and as a single DataTable
 * row. Nueva builds the schema once, from the constructor, and that schema must exist before
 * either copy method runs. SetTable clears any rows already held and adds one row built from the
 * properties. SetProperty does the reverse, copying a given row, or the first held row when given
 * null, back into the properties. The usual order is to construct, fill the properties and call
 * SetTable, or to load rows and then call SetProperty; NUMINT_ alone is the primary key.
 */
using System;
using System.Data;
using SylaVel;

public class DESCUENTOS_X_VTA : Tabla
{
    #region Propiedades
    /// <summary>
    /// This is the only primary key column, and SetTable writes it every time, so a record left at
    /// the int default of 0 still produces a key of 0.
    /// </summary>
    public int NUMINT_ { get; set; }
    public Int16 RUBRO_ { get; set; }
    public Int16 SUBRUB_ { get; set; }
    public Int16 MARCA_ { get; set; }
    public int CLIENT_ { get; set; }
    public string STRDES_ { get; set; }
    public Int16 PRIORI_ { get; set; }
    public string CODART_ { get; set; }
    public Int16 CATEGO_ { get; set; }
    public string DIASEM_ { get; set; }
    public decimal VOLUME_ { get; set; }
    public bool ACUMUL_ { get; set; }
    public bool SUMADO_ { get; set; }
    /// <summary>
    /// Stays at DateTime.MinValue unless it is assigned or read back by SetProperty, because Nueva
    /// gives date properties no starting value; SetTable then writes that value rather than DBNull.
    /// </summary>
    public DateTime FECCAD_ { get; set; }
    public Int16 TIPO_ { get; set; }
    public string IDENTI_ { get; set; }
    public DateTime FECVIG_ { get; set; }
    public decimal MAXIMO_ { get; set; }
    public decimal MULTIP_ { get; set; }
    public bool SINDTO_ { get; set; }
    #endregion

    public override void SetTable()
    {
        // Clearing first means the table holds only this one row after SetTable, so the
        // primary-key check in Rows.Add cannot meet a duplicate left from earlier rows.
        this.Rows.Clear();

        DataRow Fila = this.NewRow();

        Fila[GENERALES.NUMINT_] = this.NUMINT_;
        Fila[GENERALES.RUBRO_] = this.RUBRO_;
        Fila[GENERALES.SUBRUB_] = this.SUBRUB_;
        Fila[GENERALES.MARCA_] = this.MARCA_;
        Fila[GENERALES.CLIENT_] = this.CLIENT_;
        // The 20 passed to Left matches the MaxLength of 20 set on this column in Nueva, as do the
        // other three text columns below. A DataColumn rejects longer strings with an
        // ArgumentException, so change both numbers together.
        Fila[GENERALES.STRDES_] = Comunes.FuncionesComunes.Left(this.STRDES_, 20);
        Fila[GENERALES.PRIORI_] = this.PRIORI_;
        Fila[GENERALES.CODART_] = Comunes.FuncionesComunes.Left(this.CODART_, 20);
        Fila[GENERALES.CATEGO_] = this.CATEGO_;
        Fila[GENERALES.DIASEM_] = Comunes.FuncionesComunes.Left(this.DIASEM_, 20);
        Fila[GENERALES.VOLUME_] = this.VOLUME_;
        Fila[GENERALES.ACUMUL_] = this.ACUMUL_;
        Fila[GENERALES.SUMADO_] = this.SUMADO_;
        Fila[GENERALES.FECCAD_] = this.FECCAD_;
        Fila[GENERALES.TIPO_] = this.TIPO_;
        Fila[GENERALES.IDENTI_] = Comunes.FuncionesComunes.Left(this.IDENTI_, 20);
        Fila[GENERALES.FECVIG_] = this.FECVIG_;
        Fila[GENERALES.MAXIMO_] = this.MAXIMO_;
        Fila[GENERALES.MULTIP_] = this.MULTIP_;
        Fila[GENERALES.SINDTO_] = this.SINDTO_;

        // Rows.Add is where ADO.NET checks the AllowDBNull and primary-key constraints declared in
        // Nueva.
        Rows.Add(Fila);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument falls back to the first held row. On an empty table Rows[0] throws,
            // and the empty catch then leaves every property as it was.
            if (r == null) r = Rows[0];

            // Assignments run in column order. If one throws, the catch keeps the ones already
            // made and skips the rest, leaving the object partly updated.
            this.NUMINT_ = Comunes.FuncionesComunes.NNInt32(r[GENERALES.NUMINT_]);
            this.RUBRO_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.RUBRO_]);
            this.SUBRUB_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.SUBRUB_]);
            this.MARCA_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.MARCA_]);
            this.CLIENT_ = Comunes.FuncionesComunes.NNInt32(r[GENERALES.CLIENT_]);
            this.STRDES_ = Comunes.FuncionesComunes.NNString(r[GENERALES.STRDES_]);
            this.PRIORI_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.PRIORI_]);
            this.CODART_ = Comunes.FuncionesComunes.NNString(r[GENERALES.CODART_]);
            this.CATEGO_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.CATEGO_]);
            this.DIASEM_ = Comunes.FuncionesComunes.NNString(r[GENERALES.DIASEM_]);
            this.VOLUME_ = Comunes.FuncionesComunes.NNDecimal(r[GENERALES.VOLUME_]);
            this.ACUMUL_ = Comunes.FuncionesComunes.NNBoolean(r[GENERALES.ACUMUL_]);
            this.SUMADO_ = Comunes.FuncionesComunes.NNBoolean(r[GENERALES.SUMADO_]);
            this.FECCAD_ = Comunes.FuncionesComunes.NNDateTime(r[GENERALES.FECCAD_]);
            this.TIPO_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.TIPO_]);
            this.IDENTI_ = Comunes.FuncionesComunes.NNString(r[GENERALES.IDENTI_]);
            this.FECVIG_ = Comunes.FuncionesComunes.NNDateTime(r[GENERALES.FECVIG_]);
            this.MAXIMO_ = Comunes.FuncionesComunes.NNDecimal(r[GENERALES.MAXIMO_]);
            this.MULTIP_ = Comunes.FuncionesComunes.NNDecimal(r[GENERALES.MULTIP_]);
            this.SINDTO_ = Comunes.FuncionesComunes.NNBoolean(r[GENERALES.SINDTO_]);
        }
        catch (Exception e) { }
    }

    public DESCUENTOS_X_VTA(Entorno ENr)
        : base(ENr)
    {
        // Building the schema here, right after the base constructor receives the Entorno, ensures
        // the columns exist before any SetTable or SetProperty call.
        this.Nueva();
    }

    private void Nueva()
    {
        TableName = GENERALES.DESCUENTOS_X_VTA;

        DataColumn Columna = Columns.Add(GENERALES.NUMINT_, System.Type.GetType(GENERALES.ENTERO));
        Columna.Caption = GENERALES.NUM_INTERNO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.RUBRO_, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.RUBRO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.SUBRUB_, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.SUBRUBRO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.MARCA_, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.MARCA;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.CLIENT_, System.Type.GetType(GENERALES.ENTERO));
        Columna.Caption = GENERALES.CLIENTE;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.STRDES_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.DESCUENTO;
        Columna.MaxLength = 20;
        // Only the string properties get a starting value, GENERALES.VACIO, set next to their
        // column. Numeric, bool and date properties keep their CLR defaults.
        this.STRDES_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.PRIORI_, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.PRIORIDAD;

        Columna = Columns.Add(GENERALES.CODART_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.CODIGO_ART;
        Columna.MaxLength = 20;
        this.CODART_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.CATEGO_, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.CATEGORIA;

        Columna = Columns.Add(GENERALES.DIASEM_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.DIA_SEMANA;
        Columna.MaxLength = 20;
        this.DIASEM_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.VOLUME_, System.Type.GetType(GENERALES.DECIMAL));
        Columna.Caption = GENERALES.VOLUMEN;

        Columna = Columns.Add(GENERALES.ACUMUL_, System.Type.GetType(GENERALES.LOGICO));
        Columna.Caption = GENERALES.ACUMULA;

        Columna = Columns.Add(GENERALES.SUMADO_, System.Type.GetType(GENERALES.LOGICO));
        Columna.Caption = GENERALES.SUMADO;

        Columna = Columns.Add(GENERALES.FECCAD_, System.Type.GetType(GENERALES.FECHA));
        Columna.Caption = GENERALES.FECHA_CAD;

        Columna = Columns.Add(GENERALES.TIPO_, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.TIPO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.IDENTI_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.IDENTIFICA;
        Columna.MaxLength = 20;
        this.IDENTI_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.FECVIG_, System.Type.GetType(GENERALES.FECHA));
        Columna.Caption = GENERALES.VIGENTE;

        Columna = Columns.Add(GENERALES.MAXIMO_, System.Type.GetType(GENERALES.DECIMAL));
        Columna.Caption = GENERALES.MAXIMO;

        Columna = Columns.Add(GENERALES.MULTIP_, System.Type.GetType(GENERALES.DECIMAL));
        Columna.Caption = GENERALES.MULTIPLO;

        Columna = Columns.Add(GENERALES.SINDTO_, System.Type.GetType(GENERALES.LOGICO));
        Columna.Caption = GENERALES.SIN_DESCUENTO;

        DataColumn[] Claves = new DataColumn[1];
        Claves[0] = Columns[GENERALES.NUMINT_];
        // With NUMINT_ as the PrimaryKey, its values must be unique among the rows added to this
        // table.
        PrimaryKey = Claves;

        // Attaches metadata under the GENERALES.DefaultsValues key to TIPO_, and nothing in this
        // class reads it back. ExtendedProperties.Add would throw if the same key were added twice
        // to the column.
        this.Columns[GENERALES.TIPO_].ExtendedProperties.Add(GENERALES.DefaultsValues, GENERALES.NUMERO);
    }
}
