/*
 * Holds one record as typed properties and as a one-row DataTable with eight columns, built once
 * by Nueva from the constructor. SetTable copies the properties into a fresh row, and SetProperty
 * copies a given row, or the first row, back into them. NUMERO_ is the primary key. ARTICU_ is
 * tagged with ep.SoloNumeros() set to ep.Si(), and BOLSA_ carries ep.FK_BOLSA() pointing at
 * ep.NUMERO_().
 */
using System;
using System.Data;

namespace SylaVel
{
    public class FAE_FRACC : Tabla
    {
        #region Properties
        public int NUMERO_ { get; set; }
        public string CUARTO_ { get; set; }
        public string ARTICU_ { get; set; }
        public string DENOMI_ { get; set; }
        public string TIPPRO_ { get; set; }
        public int BOLSA_ { get; set; }
        public decimal MOKG_ { get; set; }
        public string ACTIVO_ { get; set; }
        #endregion

        public override void SetTable()
        {
            // Clearing first leaves one row after each call, so NUMERO_ never repeats within the
            // table.
            Rows.Clear();
            DataRow Row = NewRow();
            Row[n.NUMERO_] = NUMERO_;
            // The lengths 15, 20, 60, 2 and 1 given to Left equal the MaxLength values Nueva sets
            // for CUARTO_, ARTICU_, DENOMI_, TIPPRO_ and ACTIVO_.
            Row[n.CUARTO_] = Comunes.FuncionesComunes.Left(CUARTO_, 15);
            Row[n.ARTICU_] = Comunes.FuncionesComunes.Left(ARTICU_, 20);
            Row[n.DENOMI_] = Comunes.FuncionesComunes.Left(DENOMI_, 60);
            Row[n.TIPPRO_] = Comunes.FuncionesComunes.Left(TIPPRO_, 2);
            // BOLSA_ and MOKG_ are value types, so they are written as 0 when never set. Their
            // columns accept DBNull but never receive it from here.
            Row[n.BOLSA_] = BOLSA_;
            Row[n.MOKG_] = MOKG_;
            Row[n.ACTIVO_] = Comunes.FuncionesComunes.Left(ACTIVO_, 1);
            Rows.Add(Row);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null argument means Rows[0]. An empty table makes that throw, and the empty
                // catch leaves every property as it was. A throw on a later line leaves the
                // properties above it already updated.
                if (r == null) r = Rows[0];
                NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[n.NUMERO_]);
                CUARTO_ = Comunes.FuncionesComunes.NNString(r[n.CUARTO_]);
                ARTICU_ = Comunes.FuncionesComunes.NNString(r[n.ARTICU_]);
                DENOMI_ = Comunes.FuncionesComunes.NNString(r[n.DENOMI_]);
                TIPPRO_ = Comunes.FuncionesComunes.NNString(r[n.TIPPRO_]);
                BOLSA_ = Comunes.FuncionesComunes.NNInt32(r[n.BOLSA_]);
                MOKG_ = Comunes.FuncionesComunes.NNDecimal(r[n.MOKG_]);
                ACTIVO_ = Comunes.FuncionesComunes.NNString(r[n.ACTIVO_]);
            }
            catch (Exception) { }
        }

        public FAE_FRACC(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        #region Funciones Privadas
        private void Nueva()
        {
            TableName = p.FAE_FRACC();
            DataColumn objColumn = Columns.Add(n.NUMERO_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.NUMERO_Caption();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.CUARTO_, Type.GetType(t.System_String()));
            objColumn.Caption = y.CUARTO_Caption();
            objColumn.MaxLength = 15;
            CUARTO_ = t.String_VA();
            // NUMERO_, CUARTO_ and ACTIVO_ refuse DBNull, so Rows.Add rejects a row missing any of
            // them.
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.ARTICU_, Type.GetType(t.System_String()));
            objColumn.Caption = y.ARTICU_Caption();
            objColumn.MaxLength = 20;
            ARTICU_ = t.String_VA();
            objColumn = Columns.Add(n.DENOMI_, Type.GetType(t.System_String()));
            objColumn.Caption = y.DENOMI_Caption();
            objColumn.MaxLength = 60;
            DENOMI_ = t.String_VA();
            objColumn = Columns.Add(n.TIPPRO_, Type.GetType(t.System_String()));
            objColumn.Caption = y.TIPPRO_Caption();
            objColumn.MaxLength = 2;
            TIPPRO_ = t.String_VA(); ;
            objColumn = Columns.Add(n.BOLSA_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.BOLSA_Caption();
            objColumn = Columns.Add(n.MOKG_, Type.GetType(t.System_Decimal()));
            objColumn.Caption = y.MOKG_Caption();
            objColumn = Columns.Add(n.ACTIVO_, Type.GetType(t.System_String()));
            objColumn.Caption = y.ACTIVO_Caption();
            objColumn.MaxLength = 1;
            ACTIVO_ = t.String_VA(); ;
            objColumn.AllowDBNull = false;

            DataColumn[] keys = new DataColumn[1];
            keys[0] = Columns[n.NUMERO_];
            PrimaryKey = keys;

            Columns[n.ARTICU_].ExtendedProperties.Add(ep.SoloNumeros(), ep.Si());
            // ExtendedProperties.Add throws on a key already present, so this block, like the
            // Columns.Add calls, must run only once per instance.
            Columns[n.BOLSA_].ExtendedProperties.Add(ep.FK_BOLSA(), ep.NUMERO_());
        }
        #endregion
    }
}
