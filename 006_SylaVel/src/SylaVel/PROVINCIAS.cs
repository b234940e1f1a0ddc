/*
 * Defines a three-column table keyed on an Int16 NUMERO_ and copies one record between it and
 * matching properties. The constructor builds the columns in Nueva. SetTable replaces the table's
 * contents with one row built from the properties. SetProperty reads a given row, or row 0 when
 * null, into the properties in column order.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class PROVINCIAS : SylaVel.Tabla
    {
        public Int16 NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public Int16 CODGAL_ { get; set; }

        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[_.NUMERO_] = NUMERO_;
            // The 40 repeats the MaxLength from Nueva; NOMBRE_ here is also declared non-null.
            r[_.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);
            r[_.CODGAL_] = CODGAL_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                {
                    // Reading row 0 on an empty table throws, and the catch leaves the properties
                    // untouched.
                    r = Rows[0];
                }
                NUMERO_ = FuncionesComunes.NNInt16(r[_.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[_.NOMBRE_]);
                CODGAL_ = FuncionesComunes.NNInt16(r[_.CODGAL_]);
            }
            catch (Exception) { }
        }

        public PROVINCIAS(SylaVel.Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = _.PROVINCIAS;
            DataColumn dc = new DataColumn();
            dc = Columns.Add(_.NUMERO_, Type.GetType(_t.tInt16));
            dc.Caption = _.NUMERO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.NOMBRE_, Type.GetType(_t.tString));
            dc.Caption = _.NOMBRE;
            dc.MaxLength = 40;
            // Starts NOMBRE_ at _.Vacio, so the first SetTable has a string to put in this
            // non-null column.
            NOMBRE_ = _.Vacio;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.CODGAL_, Type.GetType(_t.tInt16));
            dc.Caption = _.CODGAL;

            DataColumn[] _PrimaryKey = new DataColumn[1];
            _PrimaryKey[0] = Columns[_.NUMERO_];
            PrimaryKey = _PrimaryKey;
        }
    }
}
