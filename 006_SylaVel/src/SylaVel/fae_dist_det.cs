/*
 * Holds one record as typed properties and as a single-row DataTable whose columns, captions,
 * length limits and key are built once by Nueva from the constructor. SetTable writes the
 * properties into a fresh row, and SetProperty reads a row back into them. A row loaded into the
 * table therefore reaches the properties only after SetProperty runs. NUMERO_ is the primary key,
 * and DEPOSI_, DISTRI_ and ARTICU_ carry extra entries in their column ExtendedProperties.
 */
using System;
using System.Data;

namespace SylaVel
{
    public class FAE_DIST_DET : Tabla
    {
        #region Properties
        public int NUMERO_ { get; set; }
        public int DISTRI_ { get; set; }
        public short DEPOSI_ { get; set; }
        public string ARTICU_ { get; set; }
        public string DENOMI_ { get; set; }
        public decimal KGASIG_ { get; set; }
        public string TIPDES_ { get; set; }
        public decimal COSFLE_ { get; set; }
        #endregion

        public override void SetTable()
        {
            // Clearing first leaves exactly one row after Rows.Add, so repeated calls replace the
            // row instead of adding rows that would clash on the NUMERO_ key.
            Rows.Clear();
            DataRow Row = NewRow();
            Row[n.NUMERO_] = NUMERO_;
            Row[n.DISTRI_] = DISTRI_;
            Row[n.DEPOSI_] = DEPOSI_;
            // The lengths passed to Left here and below (20, 60, 1) are the same numbers as the
            // MaxLength values set in Nueva, so change both together.
            Row[n.ARTICU_] = Comunes.FuncionesComunes.Left(ARTICU_, 20);
            Row[n.DENOMI_] = Comunes.FuncionesComunes.Left(DENOMI_, 60);
            Row[n.KGASIG_] = KGASIG_;
            Row[n.TIPDES_] = Comunes.FuncionesComunes.Left(TIPDES_, 1);
            Row[n.COSFLE_] = COSFLE_;
            Rows.Add(Row);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // With a null argument the first table row is read. On an empty table Rows[0]
                // throws, the catch swallows it, and every property keeps its old value. A throw
                // midway leaves the earlier properties updated and the later ones unchanged.
                if (r == null) r = Rows[0];
                NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[n.NUMERO_]);
                DISTRI_ = Comunes.FuncionesComunes.NNInt32(r[n.DISTRI_]);
                DEPOSI_ = Comunes.FuncionesComunes.NNInt16(r[n.DEPOSI_]);
                ARTICU_ = Comunes.FuncionesComunes.NNString(r[n.ARTICU_]);
                DENOMI_ = Comunes.FuncionesComunes.NNString(r[n.DENOMI_]);
                KGASIG_ = Comunes.FuncionesComunes.NNDecimal(r[n.KGASIG_]);
                TIPDES_ = Comunes.FuncionesComunes.NNString(r[n.TIPDES_]);
                COSFLE_ = Comunes.FuncionesComunes.NNDecimal(r[n.COSFLE_]);
            }
            catch (Exception) { }
        }

        public FAE_DIST_DET(Entorno ENr)
            : base(ENr)
        {
            // Columns.Add and ExtendedProperties.Add throw on a repeated name or key, so Nueva
            // runs only here, once per instance.
            Nueva();
        }

        #region Funciones Privadas
        private void Nueva()
        {
            TableName = p.FAE_DIST_DET();
            DataColumn objColumn = Columns.Add(n.NUMERO_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.NUMERO_Caption();
            objColumn.AllowDBNull = false;

            objColumn = Columns.Add(n.DISTRI_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.DISTRI_Caption();
            objColumn.AllowDBNull = false;

            objColumn = Columns.Add(n.DEPOSI_, Type.GetType(t.System_Int16()));
            objColumn.Caption = y.DEPOSI_Caption();
            objColumn.AllowDBNull = false;

            objColumn = Columns.Add(n.ARTICU_, Type.GetType(t.System_String()));
            objColumn.Caption = y.ARTICU_Caption();
            objColumn.MaxLength = 20;
            ARTICU_ = t.String_VA();

            objColumn = Columns.Add(n.DENOMI_, Type.GetType(t.System_String()));
            objColumn.Caption = y.DENOMI_Caption();
            objColumn.MaxLength = 60;
            DENOMI_ = t.String_VA();

            objColumn = Columns.Add(n.KGASIG_, Type.GetType(t.System_Decimal()));
            objColumn.Caption = y.KGASIG_Caption();

            objColumn = Columns.Add(n.TIPDES_, Type.GetType(t.System_String()));
            objColumn.Caption = y.TIPDES_Caption();
            objColumn.MaxLength = 1;
            TIPDES_ = t.String_VA();
            objColumn.AllowDBNull = false;

            objColumn = Columns.Add(n.COSFLE_, Type.GetType(t.System_Decimal()));
            objColumn.Caption = y.COSFLE_Caption();

            DataColumn[] keys = new DataColumn[1];
            keys[0] = Columns[n.NUMERO_];
            // Making NUMERO_ the primary key also makes it unique and non-null, so the table
            // cannot hold two rows with the same NUMERO_.
            PrimaryKey = keys;

            Columns[n.ARTICU_].ExtendedProperties.Add(ep.SoloNumeros(), ep.Si());
            Columns[n.DEPOSI_].ExtendedProperties.Add(ep.FK_DEPOSI(), ep.NUMERO_());
            Columns[n.DISTRI_].ExtendedProperties.Add(ep.FK_DISTRI(), ep.NUMERO_());
        }
        #endregion
    }
}
