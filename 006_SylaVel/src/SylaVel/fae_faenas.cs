/*
 * Holds one record as typed properties and as a one-row DataTable whose eighteen columns,
 * captions, length limits and key are built once by Nueva from the constructor. SetTable writes
 * the properties into a fresh row, and SetProperty reads a given row, or the first row, back.
 * NUMERO_ is the primary key. FRIGOR_ and PROVEE__ both carry ep.FK_PROVEE() pointing at
 * ep.CODIGO_(). USUCAR_ and USUANU_ both carry ep.FK_USUARI() pointing at ep.NUMERO_(), and
 * PARAME_ carries ep.FK_PARAME().
 */
using System;
using System.Data;

namespace SylaVel
{
    public class FAE_FAENAS : Tabla
    {
        #region Properties
        public int NUMERO_ { get; set; }
        public string NROFAE_ { get; set; }
        public DateTime FECHA_ { get; set; }
        public int PROVEE_ { get; set; }
        public int FRIGOR_ { get; set; }
        public int CABEZA_ { get; set; }
        public decimal KGVIVO_ { get; set; }
        public decimal KGCANAL_ { get; set; }
        /// <summary>
        /// RINDE_ is stored as given; nothing here derives it from KGVIVO_ or KGCANAL_.
        /// </summary>
        public decimal RINDE_ { get; set; }
        public string MODCOM_ { get; set; }
        public int PARAME_ { get; set; }
        public string ESTADO_ { get; set; }
        public string OBSERV_ { get; set; }
        public short USUCAR_ { get; set; }
        public DateTime FECCAR_ { get; set; }
        public short USUANU_ { get; set; }
        public DateTime FECANU_ { get; set; }
        public string MOTANU_ { get; set; }
        #endregion

        public override void SetTable()
        {
            // Clearing first keeps the table at one row per call, so the NUMERO_ key cannot
            // collide with a row from an earlier call.
            Rows.Clear();
            DataRow Row = NewRow();
            Row[n.NUMERO_] = NUMERO_;
            // The Left lengths 15, 1, 1, int.MaxValue and 250 match the MaxLength values Nueva
            // sets for NROFAE_, MODCOM_, ESTADO_, OBSERV_ and MOTANU_, so keep each pair equal.
            Row[n.NROFAE_] = Comunes.FuncionesComunes.Left(NROFAE_, 15);
            Row[n.FECHA_] = FECHA_;
            // PROVEE_ is stored under the column name n.PROVEE__, with a doubled underscore, here,
            // in SetProperty and in Nueva.
            Row[n.PROVEE__] = PROVEE_;
            Row[n.FRIGOR_] = FRIGOR_;
            Row[n.CABEZA_] = CABEZA_;
            Row[n.KGVIVO_] = KGVIVO_;
            Row[n.KGCANAL_] = KGCANAL_;
            Row[n.RINDE_] = RINDE_;
            Row[n.MODCOM_] = Comunes.FuncionesComunes.Left(MODCOM_, 1);
            Row[n.PARAME_] = PARAME_;
            Row[n.ESTADO_] = Comunes.FuncionesComunes.Left(ESTADO_, 1);
            Row[n.OBSERV_] = Comunes.FuncionesComunes.Left(OBSERV_, int.MaxValue);
            Row[n.USUCAR_] = USUCAR_;
            Row[n.FECCAR_] = FECCAR_;
            // USUANU_ and FECANU_ are written even when never set, so an unset record carries 0
            // and default(DateTime) in these columns rather than DBNull.
            Row[n.USUANU_] = USUANU_;
            Row[n.FECANU_] = FECANU_;
            Row[n.MOTANU_] = Comunes.FuncionesComunes.Left(MOTANU_, 250);
            Rows.Add(Row);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null argument reads Rows[0]. On an empty table that throws, the empty catch
                // swallows it, and no property changes. A throw partway leaves earlier properties
                // updated and later ones as they were.
                if (r == null) r = Rows[0];
                NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[n.NUMERO_]);
                NROFAE_ = Comunes.FuncionesComunes.NNString(r[n.NROFAE_]);
                FECHA_ = Comunes.FuncionesComunes.NNDateTime(r[n.FECHA_]);
                PROVEE_ = Comunes.FuncionesComunes.NNInt32(r[n.PROVEE__]);
                FRIGOR_ = Comunes.FuncionesComunes.NNInt32(r[n.FRIGOR_]);
                CABEZA_ = Comunes.FuncionesComunes.NNInt32(r[n.CABEZA_]);
                KGVIVO_ = Comunes.FuncionesComunes.NNDecimal(r[n.KGVIVO_]);
                KGCANAL_ = Comunes.FuncionesComunes.NNDecimal(r[n.KGCANAL_]);
                RINDE_ = Comunes.FuncionesComunes.NNDecimal(r[n.RINDE_]);
                MODCOM_ = Comunes.FuncionesComunes.NNString(r[n.MODCOM_]);
                PARAME_ = Comunes.FuncionesComunes.NNInt32(r[n.PARAME_]);
                ESTADO_ = Comunes.FuncionesComunes.NNString(r[n.ESTADO_]);
                OBSERV_ = Comunes.FuncionesComunes.NNString(r[n.OBSERV_]);
                USUCAR_ = Comunes.FuncionesComunes.NNInt16(r[n.USUCAR_]);
                FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r[n.FECCAR_]);
                USUANU_ = Comunes.FuncionesComunes.NNInt16(r[n.USUANU_]);
                FECANU_ = Comunes.FuncionesComunes.NNDateTime(r[n.FECANU_]);
                MOTANU_ = Comunes.FuncionesComunes.NNString(r[n.MOTANU_]);
            }
            catch (Exception) { }
        }

        public FAE_FAENAS(Entorno ENr)
            : base(ENr)
        {
            // Nueva must run only once, because Columns.Add throws DuplicateNameException on a
            // repeated column name.
            Nueva();
        }

        #region Funciones Privadas
        private void Nueva()
        {
            TableName = p.FAE_FAENAS();
            DataColumn objColumn = Columns.Add(n.NUMERO_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.NUMERO_Caption();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.NROFAE_, Type.GetType(t.System_String()));
            objColumn.Caption = y.NROFAE_Caption();
            objColumn.MaxLength = 15;
            NROFAE_ = t.String_VA();
            objColumn = Columns.Add(n.FECHA_, Type.GetType(t.System_DateTime()));
            objColumn.Caption = y.FECHA_Caption();
            // Together with NUMERO_, CABEZA_, MODCOM_, ESTADO_ and FECCAR_, FECHA_ refuses DBNull,
            // so Rows.Add throws NoNullAllowedException for a row that leaves any of them empty.
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.PROVEE__, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.PROVEE__Caption();
            objColumn = Columns.Add(n.FRIGOR_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.FRIGOR_Caption();
            objColumn = Columns.Add(n.CABEZA_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.CABEZA_Caption();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.KGVIVO_, Type.GetType(t.System_Decimal()));
            objColumn.Caption = y.KGVIVO_Caption();
            objColumn = Columns.Add(n.KGCANAL_, Type.GetType(t.System_Decimal()));
            objColumn.Caption = y.KGCANAL_Caption();
            objColumn = Columns.Add(n.RINDE_, Type.GetType(t.System_Decimal()));
            objColumn.Caption = y.RINDE_Caption();
            objColumn = Columns.Add(n.MODCOM_, Type.GetType(t.System_String()));
            objColumn.Caption = y.MODCOM_Caption();
            objColumn.MaxLength = 1;
            MODCOM_ = t.String_VA();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.PARAME_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.PARAME_Caption();
            objColumn = Columns.Add(n.ESTADO_, Type.GetType(t.System_String()));
            objColumn.Caption = y.ESTADO_Caption();
            objColumn.MaxLength = 1;
            ESTADO_ = t.String_VA();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.OBSERV_, Type.GetType(t.System_String()));
            objColumn.Caption = y.OBSERV_Caption();
            // A MaxLength of int.MaxValue puts no usable length limit on OBSERV_.
            objColumn.MaxLength = int.MaxValue; ;
            OBSERV_ = t.String_VA();
            objColumn = Columns.Add(n.USUCAR_, Type.GetType(t.System_Int16()));
            objColumn.Caption = y.USUCAR_Caption();
            objColumn = Columns.Add(n.FECCAR_, Type.GetType(t.System_DateTime()));
            objColumn.Caption = y.FECCAR_Caption();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.USUANU_, Type.GetType(t.System_Int16()));
            objColumn.Caption = y.USUANU_Caption();
            objColumn = Columns.Add(n.FECANU_, Type.GetType(t.System_DateTime()));
            objColumn.Caption = y.FECANU_Caption();
            objColumn = Columns.Add(n.MOTANU_, Type.GetType(t.System_String()));
            objColumn.Caption = y.MOTANU_Caption();
            objColumn.MaxLength = 250;
            MOTANU_ = t.String_VA();

            DataColumn[] keys = new DataColumn[1];
            keys[0] = Columns[n.NUMERO_];
            // The key covers NUMERO_ alone, making it unique and non-null within the table.
            PrimaryKey = keys;

            // FRIGOR_ and PROVEE__ share one ep key, which works because each column has its own
            // ExtendedProperties. Adding the same key twice to one column would throw.
            Columns[n.FRIGOR_].ExtendedProperties.Add(ep.FK_PROVEE(), ep.CODIGO_());
            Columns[n.PARAME_].ExtendedProperties.Add(ep.FK_PARAME(), ep.NUMERO_());
            Columns[n.PROVEE__].ExtendedProperties.Add(ep.FK_PROVEE(), ep.CODIGO_());
            Columns[n.USUANU_].ExtendedProperties.Add(ep.FK_USUARI(), ep.NUMERO_());
            Columns[n.USUCAR_].ExtendedProperties.Add(ep.FK_USUARI(), ep.NUMERO_());
        }
        #endregion
    }
}
