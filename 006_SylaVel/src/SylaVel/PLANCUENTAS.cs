/*
 * Keeps one PLANCUENTAS record in two forms, typed properties and a table row, and copies values
 * between them. The constructor runs Nueva, which names the table, adds fifteen typed columns with
 * captions and string limits, keys the table on the Cuenta column and tags three numeric columns
 * with extended properties. SetTable replaces the table's rows with one row built from the
 * properties. SetProperty reads a row back into the properties, or the first row when it is given
 * null.
 */
namespace SylaVel
{
    using Comunes;
    using System;
    using System.Data;

    public class PLANCUENTAS : Tabla
    {

        public string CUENTA_ { get; set; }
        public string DESCRI_ { get; set; }
        public bool HABILI_ { get; set; }
        public bool CUECAJ_ { get; set; }
        public bool GENCTA_ { get; set; }
        public bool PRORRA_ { get; set; }
        public short UNINEG_ { get; set; }
        public bool RESUMI_ { get; set; }
        public bool CUEDES_ { get; set; }
        public short TIPCUE_ { get; set; }
        public decimal COSVAR_ { get; set; }
        public decimal COSFIJ_ { get; set; }
        public bool PRESUP_ { get; set; }
        public short MONEDA_ { get; set; }
        public bool PERCEP_ { get; set; }

        public override void SetTable() 
        {
            // Clearing first leaves exactly one row afterwards, so the new row cannot collide on
            // the Cuenta primary key with a row already held.
            Rows.Clear();
            DataRow dr = NewRow();
            // The 12 here and the 40 below equal the MaxLength given to these columns in Nueva,
            // and a longer string would be rejected by the column, so each pair of numbers must
            // change together.
            dr[XPLANCUENTAS.Cuenta]     = FuncionesComunes.Left(CUENTA_, 12);
            dr[XPLANCUENTAS.Descripcion]= FuncionesComunes.Left(DESCRI_, 40);
            // Value-type properties are stored as they are, so an unset bool goes in as false and
            // an unset short or decimal goes in as 0, never as DBNull.
            dr[XPLANCUENTAS.Habilitada] = HABILI_;
            dr[XPLANCUENTAS.Cuentacaja] = CUECAJ_;
            dr[XPLANCUENTAS.Generica]   = GENCTA_;
            dr[XPLANCUENTAS.Proraat]    = PRORRA_;
            dr[XPLANCUENTAS.Unineg]     = UNINEG_;
            dr[XPLANCUENTAS.Resumida]   = RESUMI_;
            dr[XPLANCUENTAS.Cuedestino] = CUEDES_;
            dr[XPLANCUENTAS.Tipocuenta] = TIPCUE_;
            dr[XPLANCUENTAS.Costovar]   = COSVAR_;
            dr[XPLANCUENTAS.Costofijo]  = COSFIJ_;
            dr[XPLANCUENTAS.Prespuesto] = PRESUP_;
            dr[XPLANCUENTAS.Moneda]     = MONEDA_;
            dr[XPLANCUENTAS.Percepcion] = PERCEP_;
            Rows.Add(dr);
        }
    
        public override void SetProperty(DataRow r) 
        {
            try {
                // A null argument means the table's own first row is read; on an empty table
                // Rows[0] throws, the catch below absorbs it, and every property keeps its former
                // value.
                if (r == null) r = Rows[0];
                // Each NN helper turns the cell into the property's type. If any read throws, the
                // copy stops there without error: properties assigned above keep their new values
                // and those below keep their old ones.
                CUENTA_ = FuncionesComunes.NNString(r[XPLANCUENTAS.Cuenta]);
                DESCRI_ = FuncionesComunes.NNString(r[XPLANCUENTAS.Descripcion]);
                HABILI_ = FuncionesComunes.NNBoolean(r[XPLANCUENTAS.Habilitada]);
                CUECAJ_ = FuncionesComunes.NNBoolean(r[XPLANCUENTAS.Cuentacaja]);
                GENCTA_ = FuncionesComunes.NNBoolean(r[XPLANCUENTAS.Generica]);
                PRORRA_ = FuncionesComunes.NNBoolean(r[XPLANCUENTAS.Proraat]);
                UNINEG_ = FuncionesComunes.NNInt16(r[XPLANCUENTAS.Unineg]);
                RESUMI_ = FuncionesComunes.NNBoolean(r[XPLANCUENTAS.Resumida]); 
                CUEDES_ = FuncionesComunes.NNBoolean(r[XPLANCUENTAS.Cuedestino]);
                TIPCUE_ = FuncionesComunes.NNInt16(r[XPLANCUENTAS.Tipocuenta]);
                COSVAR_ = FuncionesComunes.NNDecimal(r[XPLANCUENTAS.Costovar]);
                COSFIJ_ = FuncionesComunes.NNDecimal(r[XPLANCUENTAS.Costofijo]);
                PRESUP_ = FuncionesComunes.NNBoolean(r[XPLANCUENTAS.Prespuesto]); 
                MONEDA_ = FuncionesComunes.NNInt16(r[XPLANCUENTAS.Moneda]);
                PERCEP_ = FuncionesComunes.NNBoolean(r[XPLANCUENTAS.Percepcion]);
            } catch(Exception) {
                }
            }
        
       
        /// <summary>
        /// Nueva must run exactly once per instance, because adding a column name or an
        /// extended-property key that already exists throws.
        /// </summary>
        public PLANCUENTAS(Entorno ENr) : base(ENr) { Nueva(); }

        private void Nueva() 
        {
            TableName = XPLANCUENTAS.TABLA;
            DataColumn c;

            c = Columns.Add(XPLANCUENTAS.Cuenta, System.Type.GetType(ET.TSTR)); 
            c.Caption     = XPLANCUENTAS.CuentaCaption;
            c.MaxLength   = 12;
            // Seeds the string property from the inherited TSTR before any SetProperty call;
            // DESCRI_ below is seeded the same way.
            CUENTA_       = TSTR;
            c.AllowDBNull =  false;

            c = Columns.Add( XPLANCUENTAS.Descripcion,System.Type.GetType(ET.TSTR));
            c.Caption     = XPLANCUENTAS.DescripcionCaption;
            c.MaxLength   = 40;
            DESCRI_       = TSTR;
            c.AllowDBNull =  false;

            c = Columns.Add( XPLANCUENTAS.Habilitada,System.Type.GetType(ET.TBOOL));
            c.Caption     = XPLANCUENTAS.HabilitadaCaption;

            c = Columns.Add( XPLANCUENTAS.Cuentacaja,System.Type.GetType(ET.TBOOL));
            c.Caption     = XPLANCUENTAS.CuentacajaCaption;

            c = Columns.Add( XPLANCUENTAS.Generica,System.Type.GetType(ET.TBOOL));
            c.Caption     = XPLANCUENTAS.GenericaCaption;

            c = Columns.Add( XPLANCUENTAS.Proraat,System.Type.GetType(ET.TBOOL));
            c.Caption     = XPLANCUENTAS.ProraatCaption;

            c = Columns.Add( XPLANCUENTAS.Unineg,System.Type.GetType(ET.TSHORT));
            c.Caption     = XPLANCUENTAS.UninegCaption;

            c = Columns.Add( XPLANCUENTAS.Resumida,System.Type.GetType(ET.TBOOL));
            c.Caption     = XPLANCUENTAS.ResumidaCaption;

            c = Columns.Add( XPLANCUENTAS.Cuedestino,System.Type.GetType(ET.TBOOL));
            c.Caption     = XPLANCUENTAS.CuedestinoCaption;

            c = Columns.Add( XPLANCUENTAS.Tipocuenta,System.Type.GetType(ET.TSHORT));
            c.Caption     = XPLANCUENTAS.TipocuentaCaption;

            c = Columns.Add( XPLANCUENTAS.Costovar,System.Type.GetType(ET.TDEC));
            c.Caption     = XPLANCUENTAS.CostovarCaption;

            c = Columns.Add( XPLANCUENTAS.Costofijo,System.Type.GetType(ET.TDEC));
            c.Caption     = XPLANCUENTAS.CostofijoCaption;

            c = Columns.Add( XPLANCUENTAS.Prespuesto,System.Type.GetType(ET.TBOOL));
            c.Caption     = XPLANCUENTAS.PrespuestoCaption;

            c = Columns.Add( XPLANCUENTAS.Moneda,System.Type.GetType(ET.TSHORT));
            c.Caption     = XPLANCUENTAS.MonedaCaption;

            c = Columns.Add( XPLANCUENTAS.Percepcion,System.Type.GetType(ET.TBOOL));
            c.Caption     = XPLANCUENTAS.PercepcionCaption;

            // Setting the key also makes Cuenta unique and non-nullable, so CUENTA_ must differ
            // across all rows held in this table.
            PrimaryKey = new DataColumn[] { Columns[XPLANCUENTAS.Cuenta] };

            // The tag values for Moneda, Tipocuenta and Unineg are all taken from
            // XPLANTRAN.Numero.
            Columns[XPLANCUENTAS.Moneda].ExtendedProperties.Add(Tabla.FORMAT, XPLANTRAN.Numero);
            Columns[XPLANCUENTAS.Tipocuenta].ExtendedProperties.Add(Tabla.LLAVE, XPLANTRAN.Numero);
            Columns[XPLANCUENTAS.Unineg].ExtendedProperties.Add(Tabla.FORMAT, XPLANTRAN.Numero);
            }
        }
}
