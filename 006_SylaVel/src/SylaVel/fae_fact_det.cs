/*
 * Holds one record as typed properties and as a one-row DataTable built by Nueva in the
 * constructor. SetTable copies the properties into a fresh single row, and SetProperty copies a
 * given row, or the first one, back. NUMERO_ is the primary key, and FACTUR_ carries an
 * ExtendedProperties entry pairing ep.FK_FACTUR() with ep.NUMERO_().
 */
using System;
using System.Data;

namespace SylaVel
{
    public class FAE_FACT_DET : Tabla
    {
        #region Properties
        public int NUMERO_ { get; set; }
        public int FACTUR_ { get; set; }
        public string CONCEP_ { get; set; }
        public string DESCRI_ { get; set; }
        public decimal IMPORTE_ { get; set; }
        #endregion

        public override void SetTable()
        {
            // Calling Rows.Clear before Rows.Add keeps the table at one row, so NUMERO_ never
            // repeats across calls.
            Rows.Clear();
            DataRow Row = NewRow();
            Row[n.NUMERO_] = NUMERO_;
            Row[n.FACTUR_] = FACTUR_;
            // CONCEP_ and DESCRI_ go through Left with 1 and 60, the MaxLength values their
            // columns get in Nueva.
            Row[n.CONCEP_] = Comunes.FuncionesComunes.Left(CONCEP_, 1);
            Row[n.DESCRI_] = Comunes.FuncionesComunes.Left(DESCRI_, 60);
            Row[n.IMPORTE_] = IMPORTE_;
            Rows.Add(Row);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null row means Rows[0]. If the table is empty that throws, the empty catch
                // swallows it, and the properties stay as they were.
                if (r == null) r = Rows[0];
                NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[n.NUMERO_]);
                FACTUR_ = Comunes.FuncionesComunes.NNInt32(r[n.FACTUR_]);
                CONCEP_ = Comunes.FuncionesComunes.NNString(r[n.CONCEP_]);
                DESCRI_ = Comunes.FuncionesComunes.NNString(r[n.DESCRI_]);
                IMPORTE_ = Comunes.FuncionesComunes.NNDecimal(r[n.IMPORTE_]);
            }
            catch (Exception) { }
        }

        public FAE_FACT_DET(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        #region Funciones Privadas
        private void Nueva()
        {
            TableName = p.FAE_FACT_DET();
            DataColumn objColumn = Columns.Add(n.NUMERO_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.NUMERO_Caption();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.FACTUR_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.FACTUR_Caption();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.CONCEP_, Type.GetType(t.System_String()));
            objColumn.Caption = y.CONCEP_Caption();
            objColumn.MaxLength = 1;
            CONCEP_ = t.String_VA();
            // NUMERO_, FACTUR_ and CONCEP_ refuse DBNull. SetTable fills every column, so its row
            // passes this check on Rows.Add.
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.DESCRI_, Type.GetType(t.System_String()));
            objColumn.Caption = y.DESCRI_Caption();
            objColumn.MaxLength = 60;
            DESCRI_ = t.String_VA();
            objColumn = Columns.Add(n.IMPORTE_, Type.GetType(t.System_Decimal()));
            objColumn.Caption = y.IMPORTE_Caption();

            DataColumn[] keys = new DataColumn[1];
            keys[0] = Columns[n.NUMERO_];
            PrimaryKey = keys;

            Columns[n.FACTUR_].ExtendedProperties.Add(ep.FK_FACTUR(), ep.NUMERO_());
        }
        #endregion
    }
}
