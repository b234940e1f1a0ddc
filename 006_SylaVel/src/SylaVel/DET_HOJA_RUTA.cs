/*
 * Converts one detail line of a route sheet between typed properties and a single-row table. The
 * constructor calls Nueva to build the column schema. SetTable copies the properties into a fresh
 * row, and SetProperty reads a row back into the properties. Both copy methods index columns by
 * name, so they depend on the schema that the constructor sets up first. The three string columns
 * use the limit 100 both as their MaxLength and in the Left call that writes them.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class DET_HOJA_RUTA : Tabla
    {
        #region Properties

        public int NUMINT_ { get; set; }
        public int NROHOJ_ { get; set; }
        public short PRIORI_ { get; set; }
        public short ORDEN_ { get; set; }
        public int NROBUL_ { get; set; }
        public decimal COBRAR_ { get; set; }
        public decimal COBRO_ { get; set; }
        public string HORARI_ { get; set; }
        public string OBSERV_ { get; set; }
        public string GEOLOC_ { get; set; }
        public short CHKLIS_ { get; set; }
        #endregion

        public override void SetTable()
        {
            // Clearing first keeps the table at one row. Repeated calls therefore never add a
            // second row with the same NUMINT_, which the primary key would reject with a
            // constraint error.
            this.Rows.Clear();

            var r = NewRow();

            r[Campos.NUMINT_] = NUMINT_;
            r[Campos.NROHOJ_] = NROHOJ_;
            r[Campos.PRIORI_] = PRIORI_;
            r[Campos.ORDEN_] = ORDEN_;
            r[Campos.NROBUL_] = NROBUL_;
            r[Campos.COBRAR_] = COBRAR_;
            r[Campos.COBRO_] = COBRO_;
            // The 100 passed to Left matches the MaxLength that Nueva sets on HORARI_, OBSERV_ and
            // GEOLOC_. A column rejects a longer string, so each pair of numbers must change
            // together.
            r[Campos.HORARI_] = FuncionesComunes.Left(HORARI_, 100);
            r[Campos.OBSERV_] = FuncionesComunes.Left(OBSERV_, 100);
            r[Campos.GEOLOC_] = FuncionesComunes.Left(GEOLOC_, 100);
            r[Campos.CHKLIS_] = CHKLIS_;
            this.Rows.Add(r);
        }

        /// <summary>
        /// A null argument makes this read the first row of this table. Any exception is swallowed,
        /// including the index error on an empty table. Properties assigned before the failure keep
        /// their new values, and the rest keep their old ones.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];

                NUMINT_ = FuncionesComunes.NNInt32(r[Campos.NUMINT_]);
                NROHOJ_ = FuncionesComunes.NNInt32(r[Campos.NROHOJ_]);
                PRIORI_ = FuncionesComunes.NNInt16(r[Campos.PRIORI_]);
                ORDEN_ = FuncionesComunes.NNInt16(r[Campos.ORDEN_]);
                NROBUL_ = FuncionesComunes.NNInt32(r[Campos.NROBUL_]);
                COBRAR_ = FuncionesComunes.NNDecimal(r[Campos.COBRAR_]);
                COBRO_ = FuncionesComunes.NNDecimal(r[Campos.COBRO_]);
                HORARI_ = FuncionesComunes.NNString(r[Campos.HORARI_]);
                OBSERV_ = FuncionesComunes.NNString(r[Campos.OBSERV_]);
                GEOLOC_ = FuncionesComunes.NNString(r[Campos.GEOLOC_]);
                CHKLIS_ = FuncionesComunes.NNInt16(r[Campos.CHKLIS_]);
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Nueva runs after the base constructor, so the named columns exist before SetTable or
        /// SetProperty use them.
        /// </summary>
        public DET_HOJA_RUTA(Entorno ENr) : base(ENr) { Nueva(); }
        private void Nueva()
        {
            this.TableName = Tablas.DET_HOJA_RUTA;

            DataColumn nu = this.Columns.Add(Campos.NUMINT_, Type.GetType(vp.Int32));
            nu.Caption = Etiquetas.NUMINT_;
            // NUMINT_, NROHOJ_ and NROBUL_ refuse DBNull. Their properties are int and can never
            // be null, so a row built by SetTable always meets this rule.
            nu.AllowDBNull = false;

            DataColumn nh = this.Columns.Add(Campos.NROHOJ_, Type.GetType(vp.Int32));
            nh.Caption = Etiquetas.NROHOJ_;
            nh.AllowDBNull = false;

            DataColumn pr = this.Columns.Add(Campos.PRIORI_, Type.GetType(vp.Int16));
            pr.Caption = Etiquetas.PRIORI_;

            DataColumn or = this.Columns.Add(Campos.ORDEN_, Type.GetType(vp.Int16));
            or.Caption = Etiquetas.ORDEN_;

            DataColumn nb = this.Columns.Add(Campos.NROBUL_, Type.GetType(vp.Int32));
            nb.Caption = Etiquetas.NROBUL_;
            nb.AllowDBNull = false;

            DataColumn cr = this.Columns.Add(Campos.COBRAR_, Type.GetType(vp.Decimal));
            cr.Caption = Etiquetas.COBRAR_;

            DataColumn cb = this.Columns.Add(Campos.COBRO_, Type.GetType(vp.Decimal));
            cb.Caption = Etiquetas.COBRO_;

            DataColumn ho = this.Columns.Add(Campos.HORARI_, Type.GetType(vp.String));
            ho.Caption = Etiquetas.HORARI_;
            ho.MaxLength = 100;
            // Each string property starts from v.Nu here, so a new object already holds that value
            // before any row is read.
            HORARI_ = v.Nu;

            DataColumn ob = this.Columns.Add(Campos.OBSERV_, Type.GetType(vp.String));
            ob.Caption = Etiquetas.OBSERV_;
            ob.MaxLength = 100;
            OBSERV_ = v.Nu;

            DataColumn ge = this.Columns.Add(Campos.GEOLOC_, Type.GetType(vp.String));
            ge.Caption = Etiquetas.GEOLOC_;
            ge.MaxLength = 100;
            GEOLOC_ = v.Nu;

            DataColumn chk = this.Columns.Add(Campos.CHKLIS_, Type.GetType(vp.Int16));
            chk.Caption = Etiquetas.CHKLIS_;

            // NUMINT_ alone is the key, so two rows with equal NUMINT_ cannot coexist in this
            // table.
            this.PrimaryKey = new DataColumn[]
            {
                this.Columns[Campos.NUMINT_],
            };

            // Each extended property uses the related table name as its key and NUMINT_ as the
            // field there: NROBUL_ points into BO_BULTOS and NROHOJ_ into NU_NUEHOJ_. Both lines
            // must follow the Columns.Add calls, because indexing a column name that has not been
            // added yields null.
            this.Columns[Campos.NROBUL_].ExtendedProperties.Add(Comunes.Tablas.BO_BULTOS, Campos.NUMINT_);
            this.Columns[Campos.NROHOJ_].ExtendedProperties.Add(Comunes.Tablas.NU_NUEHOJ_, Campos.NUMINT_);
        }
    }
}
