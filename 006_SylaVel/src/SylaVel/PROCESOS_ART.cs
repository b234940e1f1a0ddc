/*
 * Defines a four-column table keyed on an Int16 NUMERO_ and moves one record between it and four
 * typed properties. The constructor builds the columns in Nueva. SetTable empties the table and
 * writes the properties into one new row. SetProperty reads a given row, or row 0 when passed
 * null, back into the properties.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class PROCESOS_ART : SylaVel.Tabla
    {
        public Int16 NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public Int16 ESEXTE_ { get; set; }
        public Int16 SUMSTK_ { get; set; }

        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[_.NUMERO_] = NUMERO_;
            // The 40 matches the MaxLength that Nueva sets on this column.
            r[_.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);
            r[_.ESEXTE_] = ESEXTE_;
            r[_.SUMSTK_] = SUMSTK_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                {
                    // On an empty table this index throws, and the catch returns leaving every
                    // property as it was.
                    r = Rows[0];
                }
                NUMERO_ = FuncionesComunes.NNInt16(r[_.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[_.NOMBRE_]);
                ESEXTE_ = FuncionesComunes.NNInt16(r[_.ESEXTE_]);
                SUMSTK_ = FuncionesComunes.NNInt16(r[_.SUMSTK_]);
            }
            catch (Exception) { }
        }

        public PROCESOS_ART(SylaVel.Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = _.PROCESOS_ART;
            DataColumn dc = new DataColumn();
            dc = Columns.Add(_.NUMERO_, Type.GetType(_t.tInt16));
            dc.Caption = _.NUMERO;
            dc.AllowDBNull = false;

            dc = Columns.Add(_.NOMBRE_, Type.GetType(_t.tString));
            dc.Caption = _.NOMBRE;
            dc.MaxLength = 40;
            // Gives NOMBRE_ a starting value from _.Vacio, so SetTable has a string to pass even
            // before any SetProperty call.
            NOMBRE_ = _.Vacio;

            dc = Columns.Add(_.ESEXTE_, Type.GetType(_t.tInt16));
            // ESEXTE_ and SUMSTK_ accept nulls in the table, but SetTable always writes them, as 0
            // when unset.
            dc.Caption = _.ESEXTE;

            dc = Columns.Add(_.SUMSTK_, Type.GetType(_t.tInt16));
            dc.Caption = _.SUMSTK;

            DataColumn[] _PrimaryKey = new DataColumn[1];
            _PrimaryKey[0] = Columns[_.NUMERO_];
            PrimaryKey = _PrimaryKey;
        }
    }
}
