/*
 * Holds thirteen typed properties for one record and mirrors them into a table keyed on an Int32
 * NUMERO_, built by Nueva from the constructor. SetTable clears the rows and writes every property
 * into one new row, passing the three strings through FuncionesComunes.Left with their column
 * widths. SetProperty reverses this from a given row, or from row 0 when null. Nueva also tags
 * three columns with ExtendedProperties entries that other code can read by key.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class PROYECTOS : SylaVel.Tabla
    {
        public Int32 NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        /// <summary>
        /// CUENTA_ is an Int32 here, unlike the string CUENTA_ column in PRESUP_CTAS, so values
        /// cannot be moved between the two without conversion.
        /// </summary>
        public Int32 CUENTA_ { get; set; }
        public Int16 ESTADO_ { get; set; }
        public string DESCRI_ { get; set; }
        /// <summary>
        /// The four dates have non-nullable types, so a date never assigned reaches the table as
        /// DateTime.MinValue rather than as null.
        /// </summary>
        public DateTime FECING_ { get; set; }
        public DateTime FECCOT_ { get; set; }
        public DateTime FECINI_ { get; set; }
        public DateTime FECFIN_ { get; set; }
        public Int16 CENCOS_ { get; set; }
        public string OBSERV_ { get; set; }
        public decimal PORUTI_ { get; set; }
        public decimal TOTAL_ { get; set; }

        /// <summary>
        /// Only one row can exist after this call, which keeps the NUMERO_ key unique without
        /// checking.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[_.NUMERO_] = NUMERO_;
            r[_.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 60);
            r[_.CUENTA_] = CUENTA_;
            r[_.ESTADO_] = ESTADO_;
            // DESCRI_ and OBSERV_ both pass 10240, matching the MaxLength on their columns;
            // NOMBRE_ uses 60 for the same reason.
            r[_.DESCRI_] = FuncionesComunes.Left(DESCRI_, 10240);
            r[_.FECING_] = FECING_;
            r[_.FECCOT_] = FECCOT_;
            r[_.FECINI_] = FECINI_;
            r[_.FECFIN_] = FECFIN_;
            r[_.CENCOS_] = CENCOS_;
            r[_.OBSERV_] = FuncionesComunes.Left(OBSERV_, 10240);
            r[_.PORUTI_] = PORUTI_;
            r[_.TOTAL_] = TOTAL_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                {
                    // An empty table makes this throw; the catch then returns with nothing
                    // assigned.
                    r = Rows[0];
                }
                // Assignment runs in column order, so a failing conversion partway leaves the
                // earlier properties new and the later ones old.
                NUMERO_ = FuncionesComunes.NNInt32(r[_.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[_.NOMBRE_]);
                CUENTA_ = FuncionesComunes.NNInt32(r[_.CUENTA_]);
                ESTADO_ = FuncionesComunes.NNInt16(r[_.ESTADO_]);
                DESCRI_ = FuncionesComunes.NNString(r[_.DESCRI_]);
                FECING_ = FuncionesComunes.NNDateTime(r[_.FECING_]);
                FECCOT_ = FuncionesComunes.NNDateTime(r[_.FECCOT_]);
                FECINI_ = FuncionesComunes.NNDateTime(r[_.FECINI_]);
                FECFIN_ = FuncionesComunes.NNDateTime(r[_.FECFIN_]);
                CENCOS_ = FuncionesComunes.NNInt16(r[_.CENCOS_]);
                OBSERV_ = FuncionesComunes.NNString(r[_.OBSERV_]);
                PORUTI_ = FuncionesComunes.NNDecimal(r[_.PORUTI_]);
                TOTAL_ = FuncionesComunes.NNDecimal(r[_.TOTAL_]);
            }
            catch (Exception) { }
        }

        public PROYECTOS(SylaVel.Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = _.PROYECTOS;
            DataColumn dc = new DataColumn();
            dc = Columns.Add(_.NUMERO_, Type.GetType(_t.tInt32));
            dc.Caption = _.NUMERO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.NOMBRE_, Type.GetType(_t.tString));
            dc.Caption = _.NOMBRE;
            dc.MaxLength = 60;
            // The three string properties start at _.Vacio, so SetTable has strings to pass before
            // any SetProperty call.
            NOMBRE_ = _.Vacio;

            dc = Columns.Add(_.CUENTA_, Type.GetType(_t.tInt32));
            dc.Caption = _.CUENTA;

            dc = Columns.Add(_.ESTADO_, Type.GetType(_t.tInt16));
            dc.Caption = _.ESTADO;

            dc = Columns.Add(_.DESCRI_, Type.GetType(_t.tString));
            dc.Caption = _.DESCRI;
            dc.MaxLength = 10240;
            DESCRI_ = _.Vacio;

            dc = Columns.Add(_.FECING_, Type.GetType(_t.tdateTime));
            dc.Caption = _.FECING;

            dc = Columns.Add(_.FECCOT_, Type.GetType(_t.tdateTime));
            dc.Caption = _.FECCOT;

            dc = Columns.Add(_.FECINI_, Type.GetType(_t.tdateTime));
            dc.Caption = _.FECINI;

            dc = Columns.Add(_.FECFIN_, Type.GetType(_t.tdateTime));
            dc.Caption = _.FECFIN;

            dc = Columns.Add(_.CENCOS_, Type.GetType(_t.tInt16));
            dc.Caption = _.CENCOS;

            dc = Columns.Add(_.OBSERV_, Type.GetType(_t.tString));
            dc.Caption = _.OBSERV;
            dc.MaxLength = 10240;
            OBSERV_ = _.Vacio;

            dc = Columns.Add(_.PORUTI_, Type.GetType(_t.tDecimal));
            dc.Caption = _.PORUTI;

            dc = Columns.Add(_.TOTAL_, Type.GetType(_t.tDecimal));
            dc.Caption = _.TOTAL;

            DataColumn[] _PrimaryKey = new DataColumn[1];
            _PrimaryKey[0] = Columns[_.NUMERO_];
            // Setting PrimaryKey makes NUMERO_ unique and non-null even beyond the explicit
            // AllowDBNull above.
            PrimaryKey = _PrimaryKey;

            // Each Add uses a distinct key on a different column. Running Nueva twice would throw,
            // both here on duplicate keys and earlier on duplicate column names.
            Columns[_.CENCOS_].ExtendedProperties.Add(_.campoid, _.NUMERO_);
            Columns[_.CUENTA_].ExtendedProperties.Add(_.control, _.PresupuestoBuscarPrinc);
            Columns[_.ESTADO_].ExtendedProperties.Add(_.tablaHija, _.NUMERO_);
        }
    }
}
