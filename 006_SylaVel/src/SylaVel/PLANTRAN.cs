/*
 * Mirrors one PLANTRAN record between fourteen typed properties and a table row keyed on the short
 * Numero column. The constructor calls Nueva, which adds the columns with captions and string
 * limits of 20, 10, 40 and int.MaxValue, sets the key, and tags Destino with an XCurrencyComboBox
 * extended property. SetTable writes the properties into one fresh row. SetProperty copies a given
 * row back into the properties, or the first row when it is passed null.
 */
namespace SylaVel
{
    using Comunes;
    using System;
    using System.Data;

    public class PLANTRAN : Tabla
    {
        public short NUMERO_ { get; set; }
        public string TABLA_ { get; set; }
        public short PRESUP_ { get; set; }
        public string CODIGO_ { get; set; }
        public short DESTIN_ { get; set; }
        public string ACCION_ { get; set; }
        public short FORANE_ { get; set; }
        public short PARADO_ { get; set; }
        public string DESCRI_ { get; set; }
        public short PTOVTA_ { get; set; }
        public DateTime FECNOV_ { get; set; }
        public string OBSERV_ { get; set; }
        public short ZONA_ { get; set; }
        public short TIPCUE_ { get; set; }

        public override void SetTable() 
        {
            // Clearing before the add keeps the table at one row, so a second row with the same
            // NUMERO_ cannot break the key.
            Rows.Clear();
            DataRow dr = NewRow();
            dr[XPLANTRAN.Numero]     = NUMERO_;
            // Each Left limit in this method equals the MaxLength of the same column in Nueva: 20
            // for Tabla and Codigo, 10 for Accion and 40 for Descrip.
            dr[XPLANTRAN.Tabla]      = FuncionesComunes.Left(TABLA_, 20);
            dr[XPLANTRAN.Presup]     = PRESUP_;
            dr[XPLANTRAN.Codigo]     = FuncionesComunes.Left(CODIGO_, 20); 
            dr[XPLANTRAN.Destino]    = DESTIN_; 
            dr[XPLANTRAN.Accion]     = FuncionesComunes.Left(ACCION_, 10); 
            dr[XPLANTRAN.Foraneo]    = FORANE_;
            dr[XPLANTRAN.Parado]     = PARADO_;
            dr[XPLANTRAN.Descrip]    = FuncionesComunes.Left(DESCRI_, 40); 
            dr[XPLANTRAN.Ptovta]     = PTOVTA_;
            // An unset FECNOV_ is DateTime.MinValue, not DBNull, because the property is a value
            // type.
            dr[XPLANTRAN.Fecnov]     = FECNOV_;
            // int.MaxValue matches the Observacion column's MaxLength, so no practical length
            // limit applies here.
            dr[XPLANTRAN.Observacion]= FuncionesComunes.Left(OBSERV_, int.MaxValue);
            dr[XPLANTRAN.Zona]       = ZONA_;
            dr[XPLANTRAN.TipoCuenta] = TIPCUE_;
            Rows.Add(dr);
        }
    
        public override void SetProperty(DataRow r) 
        {
            try {
                // A null row means Rows[0] is read; on an empty table that throws, and the catch
                // keeps every property unchanged.
                if (r == null) r = Rows[0];
                // If one conversion throws, the copy stops silently: properties above it take the
                // new values and the rest keep their old ones.
                NUMERO_ = FuncionesComunes.NNInt16(r[XPLANTRAN.Numero]);
                TABLA_  = FuncionesComunes.NNString(r[XPLANTRAN.Tabla]);
                PRESUP_ = FuncionesComunes.NNInt16(r[XPLANTRAN.Presup]);
                CODIGO_ = FuncionesComunes.NNString(r[XPLANTRAN.Codigo]);
                DESTIN_ = FuncionesComunes.NNInt16(r[XPLANTRAN.Destino]);
                ACCION_ = FuncionesComunes.NNString(r[XPLANTRAN.Accion]);
                FORANE_ = FuncionesComunes.NNInt16(r[XPLANTRAN.Foraneo]);
                PARADO_ = FuncionesComunes.NNInt16(r[XPLANTRAN.Parado]);
                DESCRI_ = FuncionesComunes.NNString(r[XPLANTRAN.Descrip]); 
                PTOVTA_ = FuncionesComunes.NNInt16(r[XPLANTRAN.Ptovta]);
                FECNOV_ = FuncionesComunes.NNDateTime(r[XPLANTRAN.Fecnov]);
                OBSERV_ = FuncionesComunes.NNString(r[XPLANTRAN.Observacion]);
                ZONA_   = FuncionesComunes.NNInt16(r[XPLANTRAN.Zona]);
                TIPCUE_ = FuncionesComunes.NNInt16(r[XPLANTRAN.TipoCuenta]);
            } catch (Exception) {
                }
            }
        
        /// <summary>
        /// Nueva has to run exactly once per instance, because adding a column name or an
        /// extended-property key a second time throws.
        /// </summary>
        public PLANTRAN(Entorno ENr) : base(ENr) { Nueva(); }

        private void Nueva() 
        {
            TableName           = XPLANTRAN.TABLA;
            DataColumn c;

            c                   = Columns.Add( XPLANTRAN.Numero, System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption           = XPLANTRAN.NumeroCaption;
            c.AllowDBNull       = false;

            c                   = Columns.Add( XPLANTRAN.Tabla,System.Type.GetType(ET.TSTR)); 
            c.Caption           = XPLANTRAN.TablaCaption;
            c.MaxLength         = 20;
            // String properties are seeded from the inherited TSTR as their columns are added;
            // numeric and date properties start at their type defaults.
            TABLA_              = TSTR;

            c                   = Columns.Add( XPLANTRAN.Presup,System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption           = XPLANTRAN.PresupCaption;

            c                   = Columns.Add( XPLANTRAN.Codigo,System.Type.GetType(ET.TSTR)); 
            c.Caption           = XPLANTRAN.CodigoCaption;
            c.MaxLength         = 20;
            CODIGO_             = TSTR;


            c                   = Columns.Add( XPLANTRAN.Destino,System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption           = XPLANTRAN.DestinoCaption;

            c                   = Columns.Add( XPLANTRAN.Accion,System.Type.GetType(ET.TSTR)); 
            c.Caption           = XPLANTRAN.AccionCaption;
            c.MaxLength         = 10;
            ACCION_             = TSTR;

            c                   = Columns.Add( XPLANTRAN.Foraneo,System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption           = XPLANTRAN.ForaneoCaption;

            c                   = Columns.Add( XPLANTRAN.Parado,System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption           = XPLANTRAN.ParadoCaption;

            c                   = Columns.Add( XPLANTRAN.Descrip,System.Type.GetType(ET.TSTR)); 
            c.Caption           = XPLANTRAN.DescripCaption;
            c.MaxLength         = 40;
            DESCRI_             = TSTR;

            c                   = Columns.Add( XPLANTRAN.Ptovta,System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption           = XPLANTRAN.PtovtaCaption;

            c                   = Columns.Add( XPLANTRAN.Fecnov,System.Type.GetType(ET.TDATETIME)); 
            c.Caption           = XPLANTRAN.FecnovCaption;

            c                   = Columns.Add( XPLANTRAN.Observacion,System.Type.GetType(ET.TSTR)); 
            c.Caption           = XPLANTRAN.ObservacionCaption;
            // This is the largest length the column accepts, and SetTable uses the same figure.
            c.MaxLength         = int.MaxValue;
            OBSERV_             = TSTR;

            c                   = Columns.Add( XPLANTRAN.Zona,System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption           = XPLANTRAN.ZonaCaption;

            c                   = Columns.Add( XPLANTRAN.TipoCuenta,System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption           = XPLANTRAN.TipoCuentaCaption;

            // Only NUMERO_ forms the key, so it must be unique and non-null across the rows held
            // here.
            PrimaryKey          = new DataColumn[] { Columns[XPLANTRAN.Numero] };

            // The tag value is XPLANTRAN.Numero, the same name constant used for the key column.
            Columns[XPLANTRAN.Destino].ExtendedProperties.Add(XCurrencyComboBox, XPLANTRAN.Numero);
            }
        }
}
