/*
 * Defines a seven-column table keyed on an Int16 NUMERO_, with a name, four decimals and a
 * boolean, and copies one record between it and matching properties. The constructor builds the
 * columns in Nueva. SetTable clears the rows and writes all properties into one new row.
 * SetProperty reads a given row, or row 0 when null, into the properties in column order.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class REGIBR : SylaVel.Tabla
    {
        public Int16 NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public decimal MINIMO_ { get; set; }
        public decimal ALICUO_ { get; set; }
        public bool CALNET_ { get; set; }
        public decimal ALIPER_ { get; set; }
        public decimal MINPER_ { get; set; }

        /// <summary>
        /// Clearing first keeps one row, so the NUMERO_ key cannot clash; unset decimals are
        /// written as 0 and CALNET_ as false.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[_.NUMERO_] = NUMERO_;
            // 100 repeats the MaxLength of the NOMBRE_ column.
            r[_.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 100);
            r[_.MINIMO_] = MINIMO_;
            r[_.ALICUO_] = ALICUO_;
            r[_.CALNET_] = CALNET_;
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
                    // An empty table throws here, and the catch leaves all properties as they
                    // were.
                    r = Rows[0];
                }
                NUMERO_ = FuncionesComunes.NNInt16(r[_.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[_.NOMBRE_]);
                MINIMO_ = FuncionesComunes.NNDecimal(r[_.MINIMO_]);
                ALICUO_ = FuncionesComunes.NNDecimal(r[_.ALICUO_]);
                CALNET_ = FuncionesComunes.NNBoolean(r[_.CALNET_]);
                ALIPER_ = FuncionesComunes.NNDecimal(r[_.ALIPER_]);
                MINPER_ = FuncionesComunes.NNDecimal(r[_.MINPER_]);
            }
            catch (Exception) { }
        }

        public REGIBR(SylaVel.Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = _.REGIBR;
            DataColumn dc = new DataColumn();
            dc = Columns.Add(_.NUMERO_, Type.GetType(_t.tInt16));
            dc.Caption = _.NUMERO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.NOMBRE_, Type.GetType(_t.tString));
            dc.Caption = _.NOMBRE;
            dc.MaxLength = 100;
            // The starting _.Vacio value lets SetTable fill the non-null NOMBRE_ column without a
            // prior load.
            NOMBRE_ = _.Vacio;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.MINIMO_, Type.GetType(_t.tDecimal));
            dc.Caption = _.MINIMO;

            dc = Columns.Add(_.ALICUO_, Type.GetType(_t.tDecimal));
            dc.Caption = _.ALICUO;

            dc = Columns.Add(_.CALNET_, Type.GetType(_t.tboolean));
            dc.Caption = _.CALNET;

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
