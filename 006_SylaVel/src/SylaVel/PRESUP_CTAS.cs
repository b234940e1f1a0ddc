/*
 * Keeps one record as six typed properties and mirrors it into a table whose columns the
 * constructor builds through Nueva, keyed on NUMERO_. SetTable copies the properties into the
 * table by clearing the rows and adding one fresh row. SetProperty copies the other way, from the
 * row it is given or from row 0 when given null. The two methods share the properties and the
 * table's rows, so SetProperty(null) can only read a row that SetTable or some outside load put
 * there first.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class PRESUP_CTAS : SylaVel.Tabla
    {
        public int NUMERO_ { get; set; }
        public Int16 CENCOS_ { get; set; }
        public string CUENTA_ { get; set; }
        public decimal MONTO_ { get; set; }
        public DateTime FECDES_ { get; set; }
        public DateTime FECHAS_ { get; set; }

        /// <summary>
        /// Clearing first keeps the table at a single row, so calling this repeatedly never
        /// collides on the NUMERO_ primary key. Any property never set goes in as its default: 0
        /// for the numbers and DateTime.MinValue for both dates.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[_.NUMERO_] = NUMERO_;
            r[_.CENCOS_] = CENCOS_;
            // The 12 passed here is the same number Nueva gives this column as MaxLength.
            r[_.CUENTA_] = FuncionesComunes.Left(CUENTA_, 12);
            r[_.MONTO_] = MONTO_;
            r[_.FECDES_] = FECDES_;
            r[_.FECHAS_] = FECHAS_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                {
                    // With no row given, the first row is read. On an empty table this throws, and
                    // the catch below ends the call with every property unchanged.
                    r = Rows[0];
                }
                // Properties are assigned top to bottom, so a throw partway through leaves the
                // earlier ones updated and the later ones as they were.
                NUMERO_ = FuncionesComunes.NNInt32(r[_.NUMERO_]);
                CENCOS_ = FuncionesComunes.NNInt16(r[_.CENCOS_]);
                CUENTA_ = FuncionesComunes.NNString(r[_.CUENTA_]);
                MONTO_ = FuncionesComunes.NNDecimal(r[_.MONTO_]);
                FECDES_ = FuncionesComunes.NNDateTime(r[_.FECDES_]);
                FECHAS_ = FuncionesComunes.NNDateTime(r[_.FECHAS_]);
            }
            catch (Exception) { }
        }

        public PRESUP_CTAS(SylaVel.Entorno ENr)
            : base(ENr)
        {
            // Builds the columns here because SetTable and SetProperty index the row by these
            // column names and would fail without them.
            Nueva();
        }

        private void Nueva()
        {
            TableName = _.PRESUP_CTAS;
            DataColumn dc = new DataColumn();
            dc = Columns.Add(_.NUMERO_, Type.GetType(_t.tInt32));
            dc.Caption = _.NUMERO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.CENCOS_, Type.GetType(_t.tInt16));
            dc.Caption = _.CENCOS;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.CUENTA_, Type.GetType(_t.tString));
            dc.Caption = _.CUENTA;
            dc.MaxLength = 12;
            CUENTA_ = _.Vacio;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.MONTO_, Type.GetType(_t.tDecimal));
            dc.Caption = _.MONTO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.FECDES_, Type.GetType(_t.tdateTime));
            dc.Caption = _.FECDES;

            dc = Columns.Add(_.FECHAS_, Type.GetType(_t.tdateTime));
            dc.Caption = _.FECHAS;

            DataColumn[] _PrimaryKey = new DataColumn[1];
            _PrimaryKey[0] = Columns[_.NUMERO_];
            // A single-column key means each NUMERO_ value may appear in only one row, and setting
            // PrimaryKey also forbids nulls in that column.
            PrimaryKey = _PrimaryKey;

            // ExtendedProperties.Add throws if the key is already present, so Nueva must run only
            // once per instance, which the constructor ensures.
            Columns[_.CENCOS_].ExtendedProperties.Add(_.campoid, _.NUMERO_);
            Columns[_.CUENTA_].ExtendedProperties.Add(_.proyecto, _.CUENTA_);
        }
    }
}
