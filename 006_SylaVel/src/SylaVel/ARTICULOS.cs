/*
 * Maps one article record between typed C# properties and a single-row DataTable schema. The
 * constructor calls Nueva, which names the table and declares every column with its type, caption,
 * length limit and null rule. Nueva also starts the string properties at DEFAULTS.STR, makes
 * CODIGO_ the primary key and tags lookup columns with the table they point to. SetTable copies
 * the properties into a fresh row, truncating strings to their column lengths, and SetProperty
 * copies a row back into the properties. Both methods address the same columns by name, so a new
 * field needs a property, a column in Nueva and a line in each method.
 */
using Comunes;
using System;
using System.Data;

namespace SylaVel
{
    /// <summary>
    /// Uses the DataTable members Rows, Columns, NewRow, TableName and PrimaryKey reached through
    /// Tabla, so one instance carries both the schema and the current record's values.
    /// </summary>
    public class ARTICULOS : Tabla
    {

        /// <summary>
        /// Each auto-property backs the column with the same COLUMNS name. String properties start
        /// as DEFAULTS.STR in Nueva, while numeric, bool and DateTime ones keep their C# defaults
        /// (0, false, DateTime.MinValue) until they are assigned or loaded by SetProperty.
        /// </summary>
        public string CODIGO_ { get; set; }
        public string CODBAR_ { get; set; }
        public string CODABR_ { get; set; }
        /// <summary>
        /// SUBRUB_, TIPPRO_, MODELO_, PERFIL_, UNIDAD_, TIPMOV_, MONEDA_, UBICAC_ and PRESEN_ hold
        /// numeric codes whose columns Nueva tags with the table they refer to; the SUBRUB_,
        /// TIPMOV_ and PRESEN_ columns also refuse DBNull.
        /// </summary>
        public Int16 SUBRUB_ { get; set; }
        public Int16 TIPPRO_ { get; set; }
        public string DESCRI_ { get; set; }
        public string OBSERV_ { get; set; }
        public bool MUESTK_ { get; set; }
        public Int32 MODELO_ { get; set; }
        public Int16 PERFIL_ { get; set; }
        public Int16 UNIDAD_ { get; set; }
        /// <summary>
        /// FECALT_ maps to a TIPOS.DAT column while FECMOD_ and FECWEB_ use TIPOS.DATHORA; all
        /// three start as DateTime.MinValue, and SetTable writes that value as is if the property
        /// was never set.
        /// </summary>
        public DateTime FECALT_ { get; set; }
        public Int16 TIPMOV_ { get; set; }
        public decimal COSREP_ { get; set; }
        public decimal PRELIS_ { get; set; }
        public decimal PORUTI_ { get; set; }
        public decimal IVA_ { get; set; }
        public Int16 MONEDA_ { get; set; }
        public decimal NIVMIN_ { get; set; }
        public decimal NIVREP_ { get; set; }
        public decimal NIVOPT_ { get; set; }
        public string STRUTI_ { get; set; }
        public Int32 UBICAC_ { get; set; }
        public decimal COMISI_ { get; set; }
        public bool ESCOMP_ { get; set; }
        public Int16 TIPCOM_ { get; set; }
        public bool CONSER_ { get; set; }
        public Int16 GTACOM_ { get; set; }
        public Int16 GTAVTA_ { get; set; }
        public Int16 PRESEN_ { get; set; }
        public decimal CANTID_ { get; set; }
        public decimal IMPINT_ { get; set; }
        public bool CALCAN_ { get; set; }
        public bool MUELIS_ { get; set; }
        public DateTime FECMOD_ { get; set; }
        public decimal BONIFI_ { get; set; }
        public decimal MERMAS_ { get; set; }
        public string CODMTX_ { get; set; }
        public string CODAFI_ { get; set; }
        public DateTime FECWEB_ { get; set; }
        public string STRBON_ { get; set; }
        public string REMCAR_ { get; set; }
        public decimal PESO_ { get; set; }
        public Int32 WOOID_ { get; set; }
        public string PERCEP_ { get; set; }
        public bool SINDTO_ { get; set; }
        public bool SINPRE_ { get; set; }
        public bool SINIVA_ { get; set; }
        public bool CONAUT_ { get; set; }
        public bool CONLOTE_ { get; set; }
        public bool VTAWEB_ { get; set; }
        /// <summary>
        /// Three parallel pack slots: each NROPACKn_ string (at most 20 characters) pairs with the
        /// CANTXPACKn_ integer of the same number, and each pair is written and read on its own.
        /// </summary>
        public string NROPACK1_ { get; set; }
        public Int32 CANTXPACK1_ { get; set; }
        public string NROPACK2_ { get; set; }
        public Int32 CANTXPACK2_ { get; set; }
        public string NROPACK3_ { get; set; }
        public Int32 CANTXPACK3_ { get; set; }
        public string CODPRO_ { get; set; }
        public bool CONPIC_ { get; set; }
        public bool ESLIQUI_ { get; set; }
        public Int32 NIVEL_DESTACADO_ { get; set; }
        public decimal VOLUMEN_ { get; set; }
        public Int32 UNIVTA_ { get; set; }



        /// <summary>
        /// Rebuilds the table's contents from the current property values; on success Rows holds
        /// exactly one row, so call it after changing properties and before using the table's row.
        /// </summary>
        public override void SetTable()
        {
            // Clearing first keeps the table at one row, and prevents a second SetTable call for
            // the same article from adding a row with a duplicate CODIGO_ primary key, which would
            // throw a ConstraintException.
            Rows.Clear();
            DataRow R = NewRow();

            // Every string passes through FuncionesComunes.Left with the same length Nueva gives
            // that column as MaxLength (20 here, 250 for DESCRI_, 10240 for OBSERV_, 11 for
            // CODAFI_, 30 for PERCEP_), since a DataColumn rejects a longer string; a length
            // change must be made in both places.
            R[COLUMNS.CODIGO_] = FuncionesComunes.Left(CODIGO_, 20);
            R[COLUMNS.CODBAR_] = FuncionesComunes.Left(CODBAR_, 20);
            R[COLUMNS.CODABR_] = FuncionesComunes.Left(CODABR_, 20);
            R[COLUMNS.SUBRUB_] = SUBRUB_;
            R[COLUMNS.TIPPRO_] = TIPPRO_;
            R[COLUMNS.DESCRI_] = FuncionesComunes.Left(DESCRI_, 250);
            R[COLUMNS.OBSERV_] = FuncionesComunes.Left(OBSERV_, 10240);
            R[COLUMNS.MUESTK_] = MUESTK_;
            R[COLUMNS.MODELO_] = MODELO_;
            R[COLUMNS.PERFIL_] = PERFIL_;
            R[COLUMNS.UNIDAD_] = UNIDAD_;
            R[COLUMNS.FECALT_] = FECALT_;
            R[COLUMNS.TIPMOV_] = TIPMOV_;
            R[COLUMNS.COSREP_] = COSREP_;
            R[COLUMNS.PRELIS_] = PRELIS_;
            R[COLUMNS.PORUTI_] = PORUTI_;
            R[COLUMNS.IVA_] = IVA_;
            R[COLUMNS.MONEDA_] = MONEDA_;
            R[COLUMNS.NIVMIN_] = NIVMIN_;
            R[COLUMNS.NIVREP_] = NIVREP_;
            R[COLUMNS.NIVOPT_] = NIVOPT_;
            R[COLUMNS.STRUTI_] = FuncionesComunes.Left(STRUTI_, 20);
            R[COLUMNS.UBICAC_] = UBICAC_;
            R[COLUMNS.COMISI_] = COMISI_;
            R[COLUMNS.ESCOMP_] = ESCOMP_;
            R[COLUMNS.TIPCOM_] = TIPCOM_;
            R[COLUMNS.CONSER_] = CONSER_;
            R[COLUMNS.GTACOM_] = GTACOM_;
            R[COLUMNS.GTAVTA_] = GTAVTA_;
            R[COLUMNS.PRESEN_] = PRESEN_;
            R[COLUMNS.CANTID_] = CANTID_;
            R[COLUMNS.IMPINT_] = IMPINT_;
            R[COLUMNS.CALCAN_] = CALCAN_;
            R[COLUMNS.MUELIS_] = MUELIS_;
            R[COLUMNS.FECMOD_] = FECMOD_;
            R[COLUMNS.BONIFI_] = BONIFI_;
            R[COLUMNS.MERMAS_] = MERMAS_;
            R[COLUMNS.CODMTX_] = FuncionesComunes.Left(CODMTX_, 20);
            // CODAFI_ is the one code cut to 11 rather than 20, matching its MaxLength in Nueva.
            R[COLUMNS.CODAFI_] = FuncionesComunes.Left(CODAFI_, 11);
            R[COLUMNS.FECWEB_] = FECWEB_;
            R[COLUMNS.STRBON_] = FuncionesComunes.Left(STRBON_, 20);
            R[COLUMNS.REMCAR_] = FuncionesComunes.Left(REMCAR_, 20);
            R[COLUMNS.PESO_] = PESO_;
            R[COLUMNS.WOOID_] = WOOID_;
            R[COLUMNS.PERCEP_] = FuncionesComunes.Left(PERCEP_, 30);
            R[COLUMNS.SINDTO_] = SINDTO_;
            R[COLUMNS.SINPRE_] = SINPRE_;
            R[COLUMNS.SINIVA_] = SINIVA_;
            R[COLUMNS.CONAUT_] = CONAUT_;
            R[COLUMNS.CONLOTE_] = CONLOTE_;
            R[COLUMNS.VTAWEB_] = VTAWEB_;
            R[COLUMNS.NROPACK1_] = FuncionesComunes.Left(NROPACK1_, 20);
            R[COLUMNS.CANTXPACK1_] = CANTXPACK1_;
            R[COLUMNS.NROPACK2_] = FuncionesComunes.Left(NROPACK2_, 20);
            R[COLUMNS.CANTXPACK2_] = CANTXPACK2_;
            R[COLUMNS.NROPACK3_] = FuncionesComunes.Left(NROPACK3_, 20);
            R[COLUMNS.CANTXPACK3_] = CANTXPACK3_;
            R[COLUMNS.CODPRO_] = FuncionesComunes.Left(CODPRO_, 20);
            R[COLUMNS.CONPIC_] = CONPIC_;
            R[COLUMNS.ESLIQUI_] = ESLIQUI_;
            R[COLUMNS.NIVEL_DESTACADO_] = NIVEL_DESTACADO_;
            R[COLUMNS.VOLUMEN_] = VOLUMEN_;
            R[COLUMNS.UNIVTA_] = UNIVTA_;

            // Adding the row is where the primary key and the AllowDBNull rules on CODIGO_,
            // SUBRUB_, DESCRI_, TIPMOV_ and PRESEN_ are checked; the value-type properties always
            // supply a value for their columns.
            Rows.Add(R);
        }

        /// <summary>
        /// Loads the properties from R, or from the table's first row when R is null, which is the
        /// row SetTable leaves behind. R may belong to another table as long as that table has
        /// these column names.
        /// </summary>
        public override void SetProperty(DataRow R)
        {
            // Any exception, such as IndexOutOfRangeException from Rows[0] on an empty table or
            // ArgumentException from a missing column, is caught and ignored. Properties assigned
            // before the failing line keep their new values, the rest keep their old ones, and the
            // caller gets no signal.
            try
            {
                if (R == null) R = Rows[0];
                // Each column is read by name through the FuncionesComunes NN helper that matches
                // the property type (NNString, NNInt16, NNInt32, NNDecimal, NNBoolean,
                // NNDateTime), mirroring the column types declared in Nueva; strings are not
                // truncated on the way in.
                CODIGO_ = FuncionesComunes.NNString(R[COLUMNS.CODIGO_]);
                CODBAR_ = FuncionesComunes.NNString(R[COLUMNS.CODBAR_]);
                CODABR_ = FuncionesComunes.NNString(R[COLUMNS.CODABR_]);
                SUBRUB_ = FuncionesComunes.NNInt16(R[COLUMNS.SUBRUB_]);
                TIPPRO_ = FuncionesComunes.NNInt16(R[COLUMNS.TIPPRO_]);
                DESCRI_ = FuncionesComunes.NNString(R[COLUMNS.DESCRI_]);
                OBSERV_ = FuncionesComunes.NNString(R[COLUMNS.OBSERV_]);
                MUESTK_ = FuncionesComunes.NNBoolean(R[COLUMNS.MUESTK_]);
                MODELO_ = FuncionesComunes.NNInt32(R[COLUMNS.MODELO_]);
                PERFIL_ = FuncionesComunes.NNInt16(R[COLUMNS.PERFIL_]);
                UNIDAD_ = FuncionesComunes.NNInt16(R[COLUMNS.UNIDAD_]);
                FECALT_ = FuncionesComunes.NNDateTime(R[COLUMNS.FECALT_]);
                TIPMOV_ = FuncionesComunes.NNInt16(R[COLUMNS.TIPMOV_]);
                COSREP_ = FuncionesComunes.NNDecimal(R[COLUMNS.COSREP_]);
                PRELIS_ = FuncionesComunes.NNDecimal(R[COLUMNS.PRELIS_]);
                PORUTI_ = FuncionesComunes.NNDecimal(R[COLUMNS.PORUTI_]);
                IVA_ = FuncionesComunes.NNDecimal(R[COLUMNS.IVA_]);
                MONEDA_ = FuncionesComunes.NNInt16(R[COLUMNS.MONEDA_]);
                NIVMIN_ = FuncionesComunes.NNDecimal(R[COLUMNS.NIVMIN_]);
                NIVREP_ = FuncionesComunes.NNDecimal(R[COLUMNS.NIVREP_]);
                NIVOPT_ = FuncionesComunes.NNDecimal(R[COLUMNS.NIVOPT_]);
                STRUTI_ = FuncionesComunes.NNString(R[COLUMNS.STRUTI_]);
                UBICAC_ = FuncionesComunes.NNInt32(R[COLUMNS.UBICAC_]);
                COMISI_ = FuncionesComunes.NNDecimal(R[COLUMNS.COMISI_]);
                ESCOMP_ = FuncionesComunes.NNBoolean(R[COLUMNS.ESCOMP_]);
                TIPCOM_ = FuncionesComunes.NNInt16(R[COLUMNS.TIPCOM_]);
                CONSER_ = FuncionesComunes.NNBoolean(R[COLUMNS.CONSER_]);
                GTACOM_ = FuncionesComunes.NNInt16(R[COLUMNS.GTACOM_]);
                GTAVTA_ = FuncionesComunes.NNInt16(R[COLUMNS.GTAVTA_]);
                PRESEN_ = FuncionesComunes.NNInt16(R[COLUMNS.PRESEN_]);
                CANTID_ = FuncionesComunes.NNDecimal(R[COLUMNS.CANTID_]);
                IMPINT_ = FuncionesComunes.NNDecimal(R[COLUMNS.IMPINT_]);
                CALCAN_ = FuncionesComunes.NNBoolean(R[COLUMNS.CALCAN_]);
                MUELIS_ = FuncionesComunes.NNBoolean(R[COLUMNS.MUELIS_]);
                FECMOD_ = FuncionesComunes.NNDateTime(R[COLUMNS.FECMOD_]);
                BONIFI_ = FuncionesComunes.NNDecimal(R[COLUMNS.BONIFI_]);
                MERMAS_ = FuncionesComunes.NNDecimal(R[COLUMNS.MERMAS_]);
                CODMTX_ = FuncionesComunes.NNString(R[COLUMNS.CODMTX_]);
                CODAFI_ = FuncionesComunes.NNString(R[COLUMNS.CODAFI_]);
                FECWEB_ = FuncionesComunes.NNDateTime(R[COLUMNS.FECWEB_]);
                STRBON_ = FuncionesComunes.NNString(R[COLUMNS.STRBON_]);
                REMCAR_ = FuncionesComunes.NNString(R[COLUMNS.REMCAR_]);
                PESO_ = FuncionesComunes.NNDecimal(R[COLUMNS.PESO_]);
                WOOID_ = FuncionesComunes.NNInt32(R[COLUMNS.WOOID_]);
                PERCEP_ = FuncionesComunes.NNString(R[COLUMNS.PERCEP_]);
                SINDTO_ = FuncionesComunes.NNBoolean(R[COLUMNS.SINDTO_]);
                SINPRE_ = FuncionesComunes.NNBoolean(R[COLUMNS.SINPRE_]);
                SINIVA_ = FuncionesComunes.NNBoolean(R[COLUMNS.SINIVA_]);
                CONAUT_ = FuncionesComunes.NNBoolean(R[COLUMNS.CONAUT_]);
                CONLOTE_ = FuncionesComunes.NNBoolean(R[COLUMNS.CONLOTE_]);
                VTAWEB_ = FuncionesComunes.NNBoolean(R[COLUMNS.VTAWEB_]);
                NROPACK1_ = FuncionesComunes.NNString(R[COLUMNS.NROPACK1_]);
                CANTXPACK1_ = FuncionesComunes.NNInt32(R[COLUMNS.CANTXPACK1_]);
                NROPACK2_ = FuncionesComunes.NNString(R[COLUMNS.NROPACK2_]);
                CANTXPACK2_ = FuncionesComunes.NNInt32(R[COLUMNS.CANTXPACK2_]);
                NROPACK3_ = FuncionesComunes.NNString(R[COLUMNS.NROPACK3_]);
                CANTXPACK3_ = FuncionesComunes.NNInt32(R[COLUMNS.CANTXPACK3_]);
                CODPRO_ = FuncionesComunes.NNString(R[COLUMNS.CODPRO_]);
                CONPIC_ = FuncionesComunes.NNBoolean(R[COLUMNS.CONPIC_]);
                ESLIQUI_ = FuncionesComunes.NNBoolean(R[COLUMNS.ESLIQUI_]);
                NIVEL_DESTACADO_ = FuncionesComunes.NNInt32(R[COLUMNS.NIVEL_DESTACADO_]);
                VOLUMEN_ = FuncionesComunes.NNDecimal(R[COLUMNS.VOLUMEN_]);
                UNIVTA_ = FuncionesComunes.NNInt32(R[COLUMNS.UNIVTA_]);
            }
            catch (Exception)
            {
            }
        }



        /// <summary>
        /// Builds the schema at once so that SetTable and SetProperty, which index columns by name,
        /// find every column; ENr goes straight to the Tabla base.
        /// </summary>
        public ARTICULOS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        /// <summary>
        /// Declares the schema once per instance. A second call would throw, because Columns.Add
        /// rejects a column name that already exists and ExtendedProperties.Add rejects a duplicate
        /// key.
        /// </summary>
        private void Nueva()
        {
            // The table name comes from TABLAS and every column name from COLUMNS, the same
            // constants SetTable and SetProperty use.
            TableName = TABLAS.ARTICULOS;

            DataColumn C;

            // Every column follows one pattern: add it with the CLR type named by a TIPOS constant
            // and set a caption; string columns also get a MaxLength and a DEFAULTS.STR starting
            // value for the matching property.
            C = Columns.Add(COLUMNS.CODIGO_, Type.GetType(TIPOS.STR));
            C.Caption = "Código";
            C.MaxLength = 20;
            CODIGO_ = DEFAULTS.STR;
            // CODIGO_ is one of five columns that refuse DBNull, along with SUBRUB_, DESCRI_,
            // TIPMOV_ and PRESEN_, and it also becomes the primary key at the end of Nueva.
            C.AllowDBNull = false;
            C = Columns.Add(COLUMNS.CODBAR_, Type.GetType(TIPOS.STR));
            C.Caption = "Código de Barras";
            C.MaxLength = 20;
            CODBAR_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.CODABR_, Type.GetType(TIPOS.STR));
            C.Caption = "Código Abreviado";
            C.MaxLength = 20;
            CODABR_ = DEFAULTS.STR;
            // SUBRUB_ refuses DBNull but gets no explicit default here, so SetTable writes the
            // property's 0 unless the property is assigned.
            C = Columns.Add(COLUMNS.SUBRUB_, Type.GetType(TIPOS.I16));
            C.Caption = "Subrubro";
            C.AllowDBNull = false;
            C = Columns.Add(COLUMNS.TIPPRO_, Type.GetType(TIPOS.I16));
            C.Caption = "Proveedor";
            C = Columns.Add(COLUMNS.DESCRI_, Type.GetType(TIPOS.STR));
            C.Caption = "Descripción";
            C.MaxLength = 250;
            DESCRI_ = DEFAULTS.STR;
            C.AllowDBNull = false;
            C = Columns.Add(COLUMNS.OBSERV_, Type.GetType(TIPOS.STR));
            C.Caption = "Observación";
            C.MaxLength = 10240;
            OBSERV_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.MUESTK_, Type.GetType(TIPOS.BIT));
            C.Caption = "Muestra Stock";
            C = Columns.Add(COLUMNS.MODELO_, Type.GetType(TIPOS.I32));
            C.Caption = "Modelo";
            C = Columns.Add(COLUMNS.PERFIL_, Type.GetType(TIPOS.I16));
            C.Caption = "Perfil";
            C = Columns.Add(COLUMNS.UNIDAD_, Type.GetType(TIPOS.I16));
            C.Caption = "Unidad";
            C = Columns.Add(COLUMNS.FECALT_, Type.GetType(TIPOS.DAT));
            C.Caption = "Alta";
            C = Columns.Add(COLUMNS.TIPMOV_, Type.GetType(TIPOS.I16));
            C.Caption = "Temporada";
            C.AllowDBNull = false;
            C = Columns.Add(COLUMNS.COSREP_, Type.GetType(TIPOS.DEC));
            C.Caption = "Costo de Reposición";
            C = Columns.Add(COLUMNS.PRELIS_, Type.GetType(TIPOS.DEC));
            C.Caption = "Precio de Lista";
            C = Columns.Add(COLUMNS.PORUTI_, Type.GetType(TIPOS.DEC));
            C.Caption = "Porcentaje de Utilidad";
            C = Columns.Add(COLUMNS.IVA_, Type.GetType(TIPOS.DEC));
            C.Caption = "I.V.A.";
            C = Columns.Add(COLUMNS.MONEDA_, Type.GetType(TIPOS.I16));
            C.Caption = "Moneda";
            C = Columns.Add(COLUMNS.NIVMIN_, Type.GetType(TIPOS.DEC));
            C.Caption = "Nivel Mínimo";
            C = Columns.Add(COLUMNS.NIVREP_, Type.GetType(TIPOS.DEC));
            C.Caption = "Nivel Reposición";
            C = Columns.Add(COLUMNS.NIVOPT_, Type.GetType(TIPOS.DEC));
            C.Caption = "Nivel Deseado";
            C = Columns.Add(COLUMNS.STRUTI_, Type.GetType(TIPOS.STR));
            C.Caption = "Estructura";
            C.MaxLength = 20;
            STRUTI_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.UBICAC_, Type.GetType(TIPOS.I32));
            C.Caption = "Ubicación";
            C = Columns.Add(COLUMNS.COMISI_, Type.GetType(TIPOS.DEC));
            C.Caption = "Comisión";
            C = Columns.Add(COLUMNS.ESCOMP_, Type.GetType(TIPOS.BIT));
            C.Caption = "Es Compuesto";
            C = Columns.Add(COLUMNS.TIPCOM_, Type.GetType(TIPOS.I16));
            C.Caption = "Tipo Compuesto";
            C = Columns.Add(COLUMNS.CONSER_, Type.GetType(TIPOS.BIT));
            C.Caption = "Controlar Serie";
            C = Columns.Add(COLUMNS.GTACOM_, Type.GetType(TIPOS.I16));
            C.Caption = "Alic. Imp. Compra";
            C = Columns.Add(COLUMNS.GTAVTA_, Type.GetType(TIPOS.I16));
            C.Caption = "Alic. Imp. Venta";
            C = Columns.Add(COLUMNS.PRESEN_, Type.GetType(TIPOS.I16));
            C.Caption = "Presentación";
            C.AllowDBNull = false;
            C = Columns.Add(COLUMNS.CANTID_, Type.GetType(TIPOS.DEC));
            C.Caption = "Cantidad Unitaria";
            C = Columns.Add(COLUMNS.IMPINT_, Type.GetType(TIPOS.DEC));
            C.Caption = "Importe s/Impuestos";
            C = Columns.Add(COLUMNS.CALCAN_, Type.GetType(TIPOS.BIT));
            C.Caption = "Calc. Cant. c/Pres.";
            C = Columns.Add(COLUMNS.MUELIS_, Type.GetType(TIPOS.BIT));
            C.Caption = "Mostrar en Lista";
            C = Columns.Add(COLUMNS.FECMOD_, Type.GetType(TIPOS.DATHORA));
            C.Caption = "Modificación";
            C = Columns.Add(COLUMNS.BONIFI_, Type.GetType(TIPOS.DEC));
            C.Caption = "Bonificación";
            C = Columns.Add(COLUMNS.MERMAS_, Type.GetType(TIPOS.DEC));
            C.Caption = "Mermas";
            C = Columns.Add(COLUMNS.CODMTX_, Type.GetType(TIPOS.STR));
            C.Caption = "Cód. Matrix";
            C.MaxLength = 20;
            CODMTX_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.CODAFI_, Type.GetType(TIPOS.STR));
            C.Caption = "Cód. Afip";
            C.MaxLength = 11;
            CODAFI_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.FECWEB_, Type.GetType(TIPOS.DATHORA));
            C.Caption = "Fecha Web";
            C = Columns.Add(COLUMNS.STRBON_, Type.GetType(TIPOS.STR));
            C.Caption = "Nro de Referencia";
            C.MaxLength = 20;
            STRBON_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.REMCAR_, Type.GetType(TIPOS.STR));
            C.Caption = "Cód. Rem. Carga";
            C.MaxLength = 20;
            REMCAR_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.PESO_, Type.GetType(TIPOS.DEC));
            C.Caption = "Peso Artículo";
            C = Columns.Add(COLUMNS.WOOID_, Type.GetType(TIPOS.I32));
            C.Caption = "Cód. WooComm.";
            C = Columns.Add(COLUMNS.PERCEP_, Type.GetType(TIPOS.STR));
            C.Caption = "Percepción";
            C.MaxLength = 30;
            PERCEP_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.SINDTO_, Type.GetType(TIPOS.BIT));
            C.Caption = "Sin Dto";
            C = Columns.Add(COLUMNS.SINPRE_, Type.GetType(TIPOS.BIT));
            C.Caption = "Sin Precio";
            C = Columns.Add(COLUMNS.SINIVA_, Type.GetType(TIPOS.BIT));
            C.Caption = "Sin IVA";
            C = Columns.Add(COLUMNS.CONAUT_, Type.GetType(TIPOS.BIT));
            C.Caption = "Controlar Autopartes";
            C = Columns.Add(COLUMNS.CONLOTE_, Type.GetType(TIPOS.BIT));
            C.Caption = "Controlar Lote";
            C = Columns.Add(COLUMNS.VTAWEB_, Type.GetType(TIPOS.BIT));
            C.Caption = "Venta en Web";
            C = Columns.Add(COLUMNS.NROPACK1_, Type.GetType(TIPOS.STR));
            C.Caption = "Cód. Pack";
            C.MaxLength = 20;
            NROPACK1_ = DEFAULTS.STR;

            C = Columns.Add(COLUMNS.CANTXPACK1_, Type.GetType(TIPOS.I32));
            C.Caption = "Cantidad por Pack";
            C = Columns.Add(COLUMNS.NROPACK2_, Type.GetType(TIPOS.STR));
            C.Caption = "Cód. Pack Nro II";
            C.MaxLength = 20;
            NROPACK2_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.CANTXPACK2_, Type.GetType(TIPOS.I32));
            C.Caption = "Cantidad por Pack II";
            C = Columns.Add(COLUMNS.NROPACK3_, Type.GetType(TIPOS.STR));
            C.Caption = "Cód. Pack Nro III";
            C.MaxLength = 20;
            NROPACK3_ = DEFAULTS.STR;
            C = Columns.Add(COLUMNS.CANTXPACK3_, Type.GetType(TIPOS.I32));
            C.Caption = "Cantidad por Pack III";
            C = Columns.Add(COLUMNS.CODPRO_, Type.GetType(TIPOS.STR));
            C.Caption = "Cód. Proveedor";
            C.MaxLength = 20;
            CODPRO_ = DEFAULTS.STR;

            C = Columns.Add(COLUMNS.CONPIC_, Type.GetType(TIPOS.BIT));
            C.Caption = "Controlar Picking";
            C = Columns.Add(COLUMNS.ESLIQUI_, Type.GetType(TIPOS.BIT));
            C.Caption = "Es Líquido";
            C = Columns.Add(COLUMNS.NIVEL_DESTACADO_, Type.GetType(TIPOS.I32));
            C.Caption = "Nivel Destacado";
            C = Columns.Add(COLUMNS.VOLUMEN_, Type.GetType(TIPOS.DEC));
            C.Caption = "Volumen";
            C = Columns.Add(COLUMNS.UNIVTA_, Type.GetType(TIPOS.I32));
            C.Caption = "U.M. Venta Compuesto";

            // A single-column primary key on CODIGO_: no two rows in this table may share a code,
            // and Rows.Find can look a row up by that value alone.
            DataColumn[] K = new DataColumn[1];
            K[0] = Columns[COLUMNS.CODIGO_];
            PrimaryKey = K;

            // Each lookup column gets one extended property whose key is the referenced table's
            // name from TABLAS and whose value is PROPERTIES.NAME_IN_TABLE. Nine columns are
            // tagged: PRESEN_, UBICAC_, MODELO_, MONEDA_, PERFIL_, SUBRUB_, TIPMOV_, TIPPRO_ and
            // UNIDAD_. This class only stores these pairs and reads none of them.
            Columns[COLUMNS.PRESEN_].ExtendedProperties.Add(TABLAS.PRESENTACION, PROPERTIES.NAME_IN_TABLE);
            Columns[COLUMNS.UBICAC_].ExtendedProperties.Add(TABLAS.UBICACIONES, PROPERTIES.NAME_IN_TABLE);
            Columns[COLUMNS.MODELO_].ExtendedProperties.Add(TABLAS.AT_AUTOPARTES_MODELOS, PROPERTIES.NAME_IN_TABLE);
            Columns[COLUMNS.MONEDA_].ExtendedProperties.Add(TABLAS.MONEDAS, PROPERTIES.NAME_IN_TABLE);
            Columns[COLUMNS.PERFIL_].ExtendedProperties.Add(TABLAS.AT_AUTOPARTES_PERFILES, PROPERTIES.NAME_IN_TABLE);
            Columns[COLUMNS.SUBRUB_].ExtendedProperties.Add(TABLAS.SUBRUBROS, PROPERTIES.NAME_IN_TABLE);
            Columns[COLUMNS.TIPMOV_].ExtendedProperties.Add(TABLAS.TIPOS_MOVIMIENTOS, PROPERTIES.NAME_IN_TABLE);
            Columns[COLUMNS.TIPPRO_].ExtendedProperties.Add(TABLAS.PROVEEDORES, PROPERTIES.NAME_IN_TABLE);
            Columns[COLUMNS.UNIDAD_].ExtendedProperties.Add(TABLAS.AT_AUTOPARTES_UNIDAD, PROPERTIES.NAME_IN_TABLE);
        }
    }
}
