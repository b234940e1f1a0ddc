/*
 * Holds one record as typed properties and as a one-row DataTable whose twelve columns, captions,
 * length limits and primary key are built once by Nueva from the constructor. SetTable writes the
 * properties into a fresh row. SetProperty reads a given row, or the first row, back into them
 * through the NN helpers of Comunes.FuncionesComunes. FAENA__, PROVEE__ and USUCAR_ carry
 * ExtendedProperties entries pairing an ep key with ep.NUMERO_() or ep.CODIGO_().
 */
using System;
using System.Data;

namespace SylaVel
{
    public class FAE_FACTURAS : Tabla
    {
        #region Properties
        public int NUMERO_ { get; set; }
        public int FAENA_ { get; set; }
        public int PROVEE_ { get; set; }
        public string TIPFAC_ { get; set; }
        public string NROFAC_ { get; set; }
        public DateTime FECHA_ { get; set; }
        public decimal IMPTOT_ { get; set; }
        public string ESTADO_ { get; set; }
        public string OBSERV_ { get; set; }
        public string ARCHIV_ { get; set; }
        public short USUCAR_ { get; set; }
        public DateTime FECCAR_ { get; set; }
        #endregion

        public override void SetTable()
        {
            // Clearing first means each call leaves one row, so repeated calls never duplicate the
            // NUMERO_ key.
            Rows.Clear();
            DataRow Row = NewRow();
            Row[n.NUMERO_] = NUMERO_;
            // The column names for FAENA_ and PROVEE_ are n.FAENA__ and n.PROVEE__, with a doubled
            // underscore. The same names are used in SetProperty and Nueva, so a rename must touch
            // all three.
            Row[n.FAENA__] = FAENA_;
            Row[n.PROVEE__] = PROVEE_;
            Row[n.TIPFAC_] = Comunes.FuncionesComunes.Left(TIPFAC_, 1);
            Row[n.NROFAC_] = Comunes.FuncionesComunes.Left(NROFAC_, 20);
            // FECHA_ and FECCAR_ hold default(DateTime) until assigned, and that value is what
            // gets written if no date was set.
            Row[n.FECHA_] = FECHA_;
            Row[n.IMPTOT_] = IMPTOT_;
            Row[n.ESTADO_] = Comunes.FuncionesComunes.Left(ESTADO_, 1);
            // The int.MaxValue here matches the MaxLength of the OBSERV_ column, as 255 does for
            // ARCHIV_, so keep each pair equal.
            Row[n.OBSERV_] = Comunes.FuncionesComunes.Left(OBSERV_, int.MaxValue);
            Row[n.ARCHIV_] = Comunes.FuncionesComunes.Left(ARCHIV_, 255);
            Row[n.USUCAR_] = USUCAR_;
            Row[n.FECCAR_] = FECCAR_;
            Rows.Add(Row);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null argument reads Rows[0]. An empty table makes that throw, and the empty
                // catch leaves all properties unchanged. Any throw later in the block leaves the
                // properties above it updated.
                if (r == null) r = Rows[0];
                NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[n.NUMERO_]);
                FAENA_ = Comunes.FuncionesComunes.NNInt32(r[n.FAENA__]);
                PROVEE_ = Comunes.FuncionesComunes.NNInt32(r[n.PROVEE__]);
                TIPFAC_ = Comunes.FuncionesComunes.NNString(r[n.TIPFAC_]);
                NROFAC_ = Comunes.FuncionesComunes.NNString(r[n.NROFAC_]);
                FECHA_ = Comunes.FuncionesComunes.NNDateTime(r[n.FECHA_]);
                IMPTOT_ = Comunes.FuncionesComunes.NNDecimal(r[n.IMPTOT_]);
                ESTADO_ = Comunes.FuncionesComunes.NNString(r[n.ESTADO_]);
                OBSERV_ = Comunes.FuncionesComunes.NNString(r[n.OBSERV_]);
                ARCHIV_ = Comunes.FuncionesComunes.NNString(r[n.ARCHIV_]);
                USUCAR_ = Comunes.FuncionesComunes.NNInt16(r[n.USUCAR_]);
                FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r[n.FECCAR_]);
            }
            catch (Exception) { }
        }

        public FAE_FACTURAS(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        #region Funciones Privadas
        private void Nueva()
        {
            TableName = p.FAE_FACTURAS();
            DataColumn objColumn = Columns.Add(n.NUMERO_, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.NUMERO_Caption();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.FAENA__, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.FAENA__Caption();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.PROVEE__, Type.GetType(t.System_Int32()));
            objColumn.Caption = y.PROVEE__Caption();
            objColumn = Columns.Add(n.TIPFAC_, Type.GetType(t.System_String()));
            objColumn.Caption = y.TIPFAC_Caption();
            objColumn.MaxLength = 1;
            TIPFAC_ = t.String_VA();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.NROFAC_, Type.GetType(t.System_String()));
            objColumn.Caption = y.NROFAC_Caption();
            objColumn.MaxLength = 20;
            NROFAC_ = t.String_VA();
            objColumn = Columns.Add(n.FECHA_, Type.GetType(t.System_DateTime()));
            objColumn.Caption = y.FECHA_Caption();
            objColumn = Columns.Add(n.IMPTOT_, Type.GetType(t.System_Decimal()));
            objColumn.Caption = y.IMPTOT_Caption();
            objColumn = Columns.Add(n.ESTADO_, Type.GetType(t.System_String()));
            objColumn.Caption = y.ESTADO_Caption();
            objColumn.MaxLength = 1;
            ESTADO_ = t.String_VA();
            objColumn.AllowDBNull = false;
            objColumn = Columns.Add(n.OBSERV_, Type.GetType(t.System_String()));
            objColumn.Caption = y.OBSERV_Caption();
            // A MaxLength of int.MaxValue leaves this column with no usable length limit.
            objColumn.MaxLength = int.MaxValue; ;
            OBSERV_ = t.String_VA();
            objColumn = Columns.Add(n.ARCHIV_, Type.GetType(t.System_String()));
            objColumn.Caption = y.ARCHIV_Caption();
            objColumn.MaxLength = 255;
            ARCHIV_ = t.String_VA();
            objColumn = Columns.Add(n.USUCAR_, Type.GetType(t.System_Int16()));
            objColumn.Caption = y.USUCAR_Caption();
            objColumn = Columns.Add(n.FECCAR_, Type.GetType(t.System_DateTime()));
            objColumn.Caption = y.FECCAR_Caption();
            objColumn.AllowDBNull = false;

            DataColumn[] keys = new DataColumn[1];
            keys[0] = Columns[n.NUMERO_];
            // Making NUMERO_ the primary key also makes it unique and non-null, so loading two
            // rows with one NUMERO_ throws a ConstraintException.
            PrimaryKey = keys;

            // Each ExtendedProperties.Add throws on a key already present on that column, which is
            // why Nueva runs once, from the constructor.
            Columns[n.FAENA__].ExtendedProperties.Add(ep.FK_FAENA(), ep.NUMERO_());
            Columns[n.PROVEE__].ExtendedProperties.Add(ep.FK_PROVEE(), ep.CODIGO_());
            Columns[n.USUCAR_].ExtendedProperties.Add(ep.FK_USUARI(), ep.NUMERO_());
        }
        #endregion
    }
}
