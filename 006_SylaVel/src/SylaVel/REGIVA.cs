/*
 * Defines a six-column table keyed on an Int16 NUMERO_, with two strings, a boolean and two Int16
 * values, and moves one record between it and typed properties. The constructor builds the columns
 * in Nueva. SetTable replaces the table's rows with one row made from the properties. SetProperty
 * reads a given row, or row 0 when null, back into them.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class REGIVA : SylaVel.Tabla
    {
        public Int16 NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public bool DISIVA_ { get; set; }
        public string CODABR_ { get; set; }
        public Int16 IDENTI_ { get; set; }
        public Int16 CODIVA_ { get; set; }

        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[_.NUMERO_] = NUMERO_;
            // NOMBRE_ is cut with 40 and CODABR_ with 10, the same MaxLength values Nueva gives
            // their columns.
            r[_.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);
            r[_.DISIVA_] = DISIVA_;
            r[_.CODABR_] = FuncionesComunes.Left(CODABR_, 10);
            r[_.IDENTI_] = IDENTI_;
            r[_.CODIVA_] = CODIVA_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                {
                    // Reading row 0 on an empty table throws, and the catch returns without
                    // changing any property.
                    r = Rows[0];
                }
                NUMERO_ = FuncionesComunes.NNInt16(r[_.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[_.NOMBRE_]);
                // Conversions run in column order, so a throw here would still leave NUMERO_ and
                // NOMBRE_ updated.
                DISIVA_ = FuncionesComunes.NNBoolean(r[_.DISIVA_]);
                CODABR_ = FuncionesComunes.NNString(r[_.CODABR_]);
                IDENTI_ = FuncionesComunes.NNInt16(r[_.IDENTI_]);
                CODIVA_ = FuncionesComunes.NNInt16(r[_.CODIVA_]);
            }
            catch (Exception) { }
        }

        public REGIVA(SylaVel.Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = _.REGIVA;
            DataColumn dc = new DataColumn();
            dc = Columns.Add(_.NUMERO_, Type.GetType(_t.tInt16));
            dc.Caption = _.NUMERO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.NOMBRE_, Type.GetType(_t.tString));
            dc.Caption = _.NOMBRE;
            dc.MaxLength = 40;
            NOMBRE_ = _.Vacio;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.DISIVA_, Type.GetType(_t.tboolean));
            dc.Caption = _.DISIVA;

            dc = Columns.Add(_.CODABR_, Type.GetType(_t.tString));
            dc.Caption = _.CODABR;
            dc.MaxLength = 10;
            // CODABR_ also starts at _.Vacio, though its column allows nulls while NOMBRE_ does
            // not.
            CODABR_ = _.Vacio;

            dc = Columns.Add(_.IDENTI_, Type.GetType(_t.tInt16));
            dc.Caption = _.IDENTI;

            dc = Columns.Add(_.CODIVA_, Type.GetType(_t.tInt16));
            dc.Caption = _.CODIVA;

            DataColumn[] _PrimaryKey = new DataColumn[1];
            _PrimaryKey[0] = Columns[_.NUMERO_];
            PrimaryKey = _PrimaryKey;
        }
    }
}
