/*
 * Converts one route-sheet header between typed properties and a single-row table. The header
 * holds start and end dates and times, ESTADO_, VEHICU_, CHOFER_ and USUARI_ codes, observations,
 * two decimal amounts, URLMAP_ and INTERN_. The constructor builds the schema through Nueva,
 * SetTable writes the properties into a fresh row, and SetProperty reads a row back. Four of the
 * short columns carry extended properties that name a lookup table and its NUMERO_ field. The two
 * string columns share their length limit between MaxLength and the Left call.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class HOJAS_RUTA : Tabla
    {
        #region Properties

        public int NUMINT_ { get; set; }
        public DateTime FECINI_ { get; set; }
        public TimeSpan HORINI_ { get; set; }
        public short ESTADO_ { get; set; }
        public short VEHICU_ { get; set; }
        public short CHOFER_ { get; set; }
        public short USUARI_ { get; set; }
        public DateTime FECFIN_ { get; set; }
        public TimeSpan HORFIN_ { get; set; }
        public string OBSERV_ { get; set; }
        public decimal KMSTEO_ { get; set; }
        public decimal KMSREA_ { get; set; }
        public string URLMAP_ { get; set; }
        public short INTERN_ { get; set; }
        #endregion

        public override void SetTable()
        {
            // Clearing first keeps the table at one row, so repeated calls never add a second row
            // with the same NUMINT_ key.
            this.Rows.Clear();

            var r = NewRow();

            r[Campos.NUMINT_] = NUMINT_;
            // Dates and times live in separate DateTime and TimeSpan columns, for both start and
            // end. A default DateTime or TimeSpan property is stored as that value, not as DBNull.
            r[Campos.FECINI_] = FECINI_;
            r[Campos.HORINI_] = HORINI_;
            r[Campos.ESTADO_] = ESTADO_;
            r[Campos.VEHICU_] = VEHICU_;
            r[Campos.CHOFER_] = CHOFER_;
            r[Campos.USUARI_] = USUARI_;
            r[Campos.FECFIN_] = FECFIN_;
            r[Campos.HORFIN_] = HORFIN_;
            // The limits 256 and 20480 match the MaxLength of OBSERV_ and URLMAP_ in Nueva. A
            // column rejects a longer string, so each pair must stay equal.
            r[Campos.OBSERV_] = FuncionesComunes.Left(OBSERV_, 256);
            r[Campos.KMSTEO_] = KMSTEO_;
            r[Campos.KMSREA_] = KMSREA_;
            r[Campos.URLMAP_] = FuncionesComunes.Left(URLMAP_, 20480);
            r[Campos.INTERN_] = INTERN_;
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null argument reads the first row instead. Any exception, such as the index
                // error on an empty table, is swallowed, so properties set before the failure keep
                // their new values while later ones keep their old values.
                if (r == null)
                    r = Rows[0];

                NUMINT_ = FuncionesComunes.NNInt32(r[Campos.NUMINT_]);
                FECINI_ = FuncionesComunes.NNDateTime(r[Campos.FECINI_]);
                HORINI_ = FuncionesComunes.NNTimeSpan(r[Campos.HORINI_]);
                ESTADO_ = FuncionesComunes.NNInt16(r[Campos.ESTADO_]);
                VEHICU_ = FuncionesComunes.NNInt16(r[Campos.VEHICU_]);
                CHOFER_ = FuncionesComunes.NNInt16(r[Campos.CHOFER_]);
                USUARI_ = FuncionesComunes.NNInt16(r[Campos.USUARI_]);
                FECFIN_ = FuncionesComunes.NNDateTime(r[Campos.FECFIN_]);
                HORFIN_ = FuncionesComunes.NNTimeSpan(r[Campos.HORFIN_]);
                OBSERV_ = FuncionesComunes.NNString(r[Campos.OBSERV_]);
                KMSTEO_ = FuncionesComunes.NNDecimal(r[Campos.KMSTEO_]);
                KMSREA_ = FuncionesComunes.NNDecimal(r[Campos.KMSREA_]);
                URLMAP_ = FuncionesComunes.NNString(r[Campos.URLMAP_]);
                INTERN_ = FuncionesComunes.NNInt16(r[Campos.INTERN_]);
            }
            catch (Exception) { }
        }

        /// <summary>
        /// The base constructor runs first, then Nueva adds the columns that both copy methods look
        /// up by name.
        /// </summary>
        public HOJAS_RUTA(Entorno ENr) : base(ENr) { Nueva(); }
        private void Nueva()
        {
            this.TableName = Tablas.HOJAS_RUTA;

            DataColumn nu = this.Columns.Add(Campos.NUMINT_, Type.GetType(vp.Int32));
            nu.Caption = Etiquetas.NUMINT_;
            nu.AllowDBNull = false;

            DataColumn fe = this.Columns.Add(Campos.FECINI_, Type.GetType(vp.DateTime));
            fe.Caption = Etiquetas.FECINI_;

            DataColumn ho = this.Columns.Add(Campos.HORINI_, Type.GetType(vp.TimeSpan));
            ho.Caption = Etiquetas.HORINI_;

            DataColumn es = this.Columns.Add(Campos.ESTADO_, Type.GetType(vp.Int16));
            es.Caption = Etiquetas.ESTADO_;
            // ESTADO_, VEHICU_, CHOFER_ and USUARI_ refuse DBNull. As short properties they always
            // hold a value when SetTable writes them.
            es.AllowDBNull = false;

            DataColumn ve = this.Columns.Add(Campos.VEHICU_, Type.GetType(vp.Int16));
            // The VEHICU_ heading comes from the CODIGO_ label, and the CHOFER_ heading below
            // comes from the APELLIDO_ label. Changing those labels therefore also changes these
            // headings.
            ve.Caption = Etiquetas.CODIGO_;
            ve.AllowDBNull = false;

            DataColumn ch = this.Columns.Add(Campos.CHOFER_, Type.GetType(vp.Int16));
            ch.Caption = Etiquetas.APELLIDO_;
            ch.AllowDBNull = false;

            DataColumn us = this.Columns.Add(Campos.USUARI_, Type.GetType(vp.Int16));
            us.Caption = Etiquetas.USUARI_;
            us.AllowDBNull = false;

            DataColumn ff = this.Columns.Add(Campos.FECFIN_, Type.GetType(vp.DateTime));
            ff.Caption = Etiquetas.FECFIN_;

            DataColumn hf = this.Columns.Add(Campos.HORFIN_, Type.GetType(vp.TimeSpan));
            hf.Caption = Etiquetas.HORFIN_;

            DataColumn ob = this.Columns.Add(Campos.OBSERV_, Type.GetType(vp.String));
            ob.Caption = Etiquetas.OBSERV_;
            ob.MaxLength = 256;
            OBSERV_ = v.Nu;

            DataColumn km = this.Columns.Add(Campos.KMSTEO_, Type.GetType(vp.Decimal));
            km.Caption = Etiquetas.KMSTEO_;

            DataColumn kr = this.Columns.Add(Campos.KMSREA_, Type.GetType(vp.Decimal));
            kr.Caption = Etiquetas.KMSREA_;

            DataColumn ur = this.Columns.Add(Campos.URLMAP_, Type.GetType(vp.String));
            ur.Caption = Etiquetas.URLMAP_;
            ur.MaxLength = 20480;
            URLMAP_ = v.Nu;

            DataColumn ix = this.Columns.Add(Campos.INTERN_, Type.GetType(vp.Int16));
            ix.Caption = Etiquetas.INTERN_;

            // NUMINT_ alone is the key. This line and the extended properties below look up
            // columns by name, so they must come after every Columns.Add call; a name not yet
            // added yields null.
            this.PrimaryKey = new DataColumn[]
            {
                this.Columns[Campos.NUMINT_],
            };

            // Each extended property names the lookup table and its key field: the driver in
            // NU_PERSONAL_, the status in ESTADOS_HOJA_RUTA, the user in USUARIOS and the vehicle in
            // TB_VEHICU, all by NUMERO_.
            this.Columns[Campos.CHOFER_].ExtendedProperties.Add(Comunes.Tablas.NU_PERSONAL_, Campos.NUMERO_);
            this.Columns[Campos.ESTADO_].ExtendedProperties.Add(Comunes.Tablas.ESTADOS_HOJA_RUTA, Campos.NUMERO_);
            this.Columns[Campos.USUARI_].ExtendedProperties.Add(Comunes.Tablas.USUARIOS, Campos.NUMERO_);
            this.Columns[Campos.VEHICU_].ExtendedProperties.Add(Comunes.Tablas.TB_VEHICU, Campos.NUMERO_);
        }
    }
}
