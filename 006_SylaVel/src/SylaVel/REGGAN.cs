/*
 * Defines a ten-column table keyed on an Int16 NUMERO_, with a name, seven decimals, one boolean
 * and one Int16, and moves one record between it and matching properties. The constructor builds
 * the columns in Nueva. SetTable clears the table and writes every property into one new row.
 * SetProperty reads a given row, or row 0 when null, back in the same column order.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class REGGAN : SylaVel.Tabla
    {
        public Int16 NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public decimal MINIMO_ { get; set; }
        public decimal ALIINS_ { get; set; }
        public decimal ALINOI_ { get; set; }
        public decimal FIJO_ { get; set; }
        public bool ESCALA_ { get; set; }
        public Int16 TIPCUE_ { get; set; }
        public decimal ALIPER_ { get; set; }
        public decimal MINPER_ { get; set; }

        /// <summary>
        /// Decimals never assigned go in as 0 and ESCALA_ as false, so the row never holds nulls
        /// even in the columns that allow them.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[_.NUMERO_] = NUMERO_;
            // The 100 matches the MaxLength Nueva sets on NOMBRE_, which is also non-null.
            r[_.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 100);
            r[_.MINIMO_] = MINIMO_;
            r[_.ALIINS_] = ALIINS_;
            r[_.ALINOI_] = ALINOI_;
            r[_.FIJO_] = FIJO_;
            r[_.ESCALA_] = ESCALA_;
            r[_.TIPCUE_] = TIPCUE_;
            r[_.ALIPER_] = ALIPER_;
            r[_.MINPER_] = MINPER_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                {
                    // With an empty table, this index throws and the catch returns with every
                    // property unchanged.
                    r = Rows[0];
                }
                // A throw in any conversion stops the remaining assignments, leaving the fields
                // above it updated and those below it at their previous values.
                NUMERO_ = FuncionesComunes.NNInt16(r[_.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[_.NOMBRE_]);
                MINIMO_ = FuncionesComunes.NNDecimal(r[_.MINIMO_]);
                ALIINS_ = FuncionesComunes.NNDecimal(r[_.ALIINS_]);
                ALINOI_ = FuncionesComunes.NNDecimal(r[_.ALINOI_]);
                FIJO_ = FuncionesComunes.NNDecimal(r[_.FIJO_]);
                // ESCALA_ is the only boolean here and is read through FuncionesComunes.NNBoolean,
                // while the decimals use NNDecimal.
                ESCALA_ = FuncionesComunes.NNBoolean(r[_.ESCALA_]);
                TIPCUE_ = FuncionesComunes.NNInt16(r[_.TIPCUE_]);
                ALIPER_ = FuncionesComunes.NNDecimal(r[_.ALIPER_]);
                MINPER_ = FuncionesComunes.NNDecimal(r[_.MINPER_]);
            }
            catch (Exception) { }
        }

        public REGGAN(SylaVel.Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = _.REGGAN;
            DataColumn dc = new DataColumn();
            dc = Columns.Add(_.NUMERO_, Type.GetType(_t.tInt16));
            dc.Caption = _.NUMERO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.NOMBRE_, Type.GetType(_t.tString));
            dc.Caption = _.NOMBRE;
            dc.MaxLength = 100;
            // Starting NOMBRE_ at _.Vacio gives SetTable a string for this non-null column before
            // any load.
            NOMBRE_ = _.Vacio;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.MINIMO_, Type.GetType(_t.tDecimal));
            dc.Caption = _.MINIMO;

            dc = Columns.Add(_.ALIINS_, Type.GetType(_t.tDecimal));
            dc.Caption = _.ALIINS;

            dc = Columns.Add(_.ALINOI_, Type.GetType(_t.tDecimal));
            dc.Caption = _.ALINOI;

            dc = Columns.Add(_.FIJO_, Type.GetType(_t.tDecimal));
            dc.Caption = _.FIJO;

            // The boolean column's type, like every other column type here, is resolved from a
            // string by Type.GetType.
            dc = Columns.Add(_.ESCALA_, Type.GetType(_t.tboolean));
            dc.Caption = _.ESCALA;

            dc = Columns.Add(_.TIPCUE_, Type.GetType(_t.tInt16));
            dc.Caption = _.TIPCUE;

            dc = Columns.Add(_.ALIPER_, Type.GetType(_t.tDecimal));
            dc.Caption = _.ALIPER;

            dc = Columns.Add(_.MINPER_, Type.GetType(_t.tDecimal));
            dc.Caption = _.MINPER;

            DataColumn[] _PrimaryKey = new DataColumn[1];
            _PrimaryKey[0] = Columns[_.NUMERO_];
            PrimaryKey = _PrimaryKey;
        }
    }
}
