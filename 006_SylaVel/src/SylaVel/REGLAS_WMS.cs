/*
 * Defines a seven-column table keyed on an Int32 NUMERO_ and moves one record between it and typed
 * properties. Four columns refuse nulls: NUMERO_, TIPO_, CODART_ and UBICAR_. The constructor
 * builds the columns in Nueva and tags three of them with ExtendedProperties entries. SetTable
 * clears the table and writes the properties into one new row, and SetProperty reads a given row,
 * or row 0 when null, back.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class REGLAS_WMS : SylaVel.Tabla
    {
        public Int32 NUMERO_ { get; set; }
        public Int16 TIPO_ { get; set; }
        public string CODART_ { get; set; }
        public Int32 UBICAR_ { get; set; }
        public decimal DESDE_ { get; set; }
        public decimal HASTA_ { get; set; }
        public Int16 PRIORI_ { get; set; }

        /// <summary>
        /// Only one row exists after this call. Unset numbers go in as 0, so DESDE_ and HASTA_ are
        /// written even when nullable.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[_.NUMERO_] = NUMERO_;
            r[_.TIPO_] = TIPO_;
            // The 20 matches the MaxLength on CODART_.
            r[_.CODART_] = FuncionesComunes.Left(CODART_, 20);
            r[_.UBICAR_] = UBICAR_;
            r[_.DESDE_] = DESDE_;
            r[_.HASTA_] = HASTA_;
            r[_.PRIORI_] = PRIORI_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                {
                    // With no rows, this throws, and the catch leaves every property unchanged.
                    r = Rows[0];
                }
                NUMERO_ = FuncionesComunes.NNInt32(r[_.NUMERO_]);
                TIPO_ = FuncionesComunes.NNInt16(r[_.TIPO_]);
                CODART_ = FuncionesComunes.NNString(r[_.CODART_]);
                UBICAR_ = FuncionesComunes.NNInt32(r[_.UBICAR_]);
                DESDE_ = FuncionesComunes.NNDecimal(r[_.DESDE_]);
                HASTA_ = FuncionesComunes.NNDecimal(r[_.HASTA_]);
                PRIORI_ = FuncionesComunes.NNInt16(r[_.PRIORI_]);
            }
            catch (Exception) { }
        }

        public REGLAS_WMS(SylaVel.Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = _.REGLAS_WMS;
            DataColumn dc = new DataColumn();
            dc = Columns.Add(_.NUMERO_, Type.GetType(_t.tInt32));
            dc.Caption = _.NUMERO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.TIPO_, Type.GetType(_t.tInt16));
            dc.Caption = _.TIPO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.CODART_, Type.GetType(_t.tString));
            dc.Caption = _.CODART;
            dc.MaxLength = 20;
            // Starting CODART_ at _.Vacio lets SetTable fill this non-null column before any
            // SetProperty call.
            CODART_ = _.Vacio;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.UBICAR_, Type.GetType(_t.tInt32));
            dc.Caption = _.UBICAR;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.DESDE_, Type.GetType(_t.tDecimal));
            dc.Caption = _.DESDE;

            dc = Columns.Add(_.HASTA_, Type.GetType(_t.tDecimal));
            dc.Caption = _.HASTA;

            dc = Columns.Add(_.PRIORI_, Type.GetType(_t.tInt16));
            dc.Caption = _.PRIORI;

            DataColumn[] _PrimaryKey = new DataColumn[1];
            _PrimaryKey[0] = Columns[_.NUMERO_];
            PrimaryKey = _PrimaryKey;

            // Each column gets one distinct key, so a second Nueva call would throw on these Adds
            // as well as on the duplicate column names.
            Columns[_.CODART_].ExtendedProperties.Add(_.campoBuscar, _.StockBuscarSimple);
            Columns[_.TIPO_].ExtendedProperties.Add(_.campoLista, _.NUMERO_);
            Columns[_.UBICAR_].ExtendedProperties.Add(_.campoRelacion, _.NUMERO_);
        }
    }
}
