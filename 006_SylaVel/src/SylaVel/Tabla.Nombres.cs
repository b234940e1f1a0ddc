// Names of columns, tables, types and captions that the table classes read.
using System;

namespace SylaVel
{
    public abstract partial class Tabla
    {
        /// <summary>
        /// Column descriptor in three parts: Nombre is the column name in capitals with one
        /// trailing underscore, Caption is the same word with only its first letter in capitals and
        /// no underscore, and Type is the .NET full name of the data type. This matches the route
        /// Tabla.Fields takes for a word. "Activo" is upper-cased to "ACTIVO", trailing underscores
        /// are trimmed, and "_" is appended, giving "ACTIVO_", the Nombre here. The converted name
        /// is kept only if the table has that column; otherwise Fields.Activo yields a Campo named
        /// "Activo".
        /// </summary>
        internal static class ACTIVO
        {
            /// <summary>
            /// A Campo returned by Fields takes its Description from the live column's Caption, not
            /// from this constant. This text shows there only if the column was given this caption.
            /// </summary>
            public const string Caption = "Activo";
            public const string Nombre = "ACTIVO_";
            /// <summary>
            /// The type is kept as a string so it can be a compile-time constant.
            /// Type.GetType("System.String") returns typeof(string), so the text must stay an
            /// exact, case-correct full type name for that conversion to succeed.
            /// </summary>
            public const string Type = "System.String";
        }
        /// <summary>
        /// Same three-part layout as ACTIVO, with System.Decimal as the type. A decimal stores
        /// base-ten values exactly, so a value such as 21.5 is held without binary rounding.
        /// </summary>
        internal static class ALICUO
        {
            public const string Caption = "Alicuo";
            public const string Nombre = "ALICUO_";
            public const string Type = "System.Decimal";
        }
        /// <summary>
        /// A protected const is visible only to Tabla and its subclasses. Its value is copied into
        /// each place it is used when that code is compiled, so a change takes effect only in code
        /// rebuilt afterwards. The same holds for the other protected constants declared at this
        /// level.
        /// </summary>
        protected const string ASIENT_NAME = "ASIENT_";
        /// <summary>
        /// Groups name sets by table. Most nested classes hold, for one table, column names ending
        /// in an underscore, their captions usually in a twin member ending in C, and the table's
        /// own name in TABLENAME. Reach a column as AccesoDatos.CAJAS.NUMERO_, because the nesting
        /// is two levels deep inside Tabla.
        /// </summary>
        internal static class AccesoDatos
        {
            /// <summary>
            /// Each caption member holds the column word with only its first letter in capitals and
            /// no underscore, so CUENTA_ pairs with CUENTAC, "Cuenta". LEYENDA has no trailing
            /// underscore and no caption twin.
            /// </summary>
            internal static class BENEFICIO_X_RUBRO
            {
                public const string BENEFIC = "Benefi";
                public const string BENEFI_ = "BENEFI_";
                public const string CUENTAC = "Cuenta";
                public const string CUENTA_ = "CUENTA_";
                public const string LEYENDA = "LEYENDA";
                public const string RUBROC = "Rubro";
                public const string RUBRO_ = "RUBRO_";
                /// <summary>
                /// TABLENAME keeps the inner underscores of "BENEFICIO_X_RUBRO" but has no trailing
                /// one, which sets it apart from the column strings beside it.
                /// </summary>
                public const string TABLENAME = "BENEFICIO_X_RUBRO";
            }
            /// <summary>
            /// CAMPORELACION and RELACION hold their own names with no trailing underscore. They
            /// fall outside the NAME_ form that the Fields lookup builds from a word, so
            /// Fields.Relacion would look for "RELACION_" rather than this text.
            /// </summary>
            internal static class BILLETES
            {
                public const string CAJAC = "Caja";
                public const string CAJA_ = "CAJA_";
                public const string CAMPORELACION = "CAMPORELACION";
                public const string CANTIDC = "Cantid";
                public const string CANTID_ = "CANTID_";
                public const string RELACION = "RELACION";
                public const string TABLENAME = "BILLETES";
                public const string TIPOC = "Tipo";
                public const string TIPO_ = "TIPO_";
            }
            /// <summary>
            /// FECHA_ and HORA_ are two separate columns here. Like the other classes under
            /// AccesoDatos, this one only names columns and captions and sets no data types.
            /// </summary>
            internal static class BULTOS
            {
                public const string FECHAC = "Fecha";
                public const string FECHA_ = "FECHA_";
                public const string HORAC = "Hora";
                public const string HORA_ = "HORA_";
                public const string NUMINTC = "Numint";
                public const string NUMINT_ = "NUMINT_";
                public const string OBSERVC = "Observ";
                public const string OBSERV_ = "OBSERV_";
                public const string PESOC = "Peso";
                public const string PESO_ = "PESO_";
                public const string RELACION = "RELACION";
                public const string RESPONC = "Respon";
                public const string RESPON_ = "RESPON_";
                public const string TABLENAME = "BULTOS";
            }
            /// <summary>
            /// Nine column pairs plus TABLENAME. The table name "CAEA" and the column CAEA_ differ
            /// only by the trailing underscore, so the two strings are not interchangeable. Use
            /// TABLENAME where a table is meant and CAEA_ where a column is meant.
            /// </summary>
            internal static class CAEA
            {
                public const string CAEAC = "Caea";
                public const string CAEA_ = "CAEA_";
                /// <summary>
                /// FECDESDE_ and FECHASTA_ are eight-letter words, longer than the six letters most
                /// columns here use. The Fields rule has no length limit, and their captions still
                /// only drop the underscore and lower all letters but the first.
                /// </summary>
                public const string FECDESDEC = "Fecdesde";
                public const string FECDESDE_ = "FECDESDE_";
                public const string FECHASTAC = "Fechasta";
                public const string FECHASTA_ = "FECHASTA_";
                public const string FECPROCESOC = "Fecproceso";
                public const string FECPROCESO_ = "FECPROCESO_";
                public const string FECTOPEC = "Fectope";
                public const string FECTOPE_ = "FECTOPE_";
                public const string OBSERVAC = "Observa";
                public const string OBSERVA_ = "OBSERVA_";
                public const string ORDENC = "Orden";
                public const string ORDEN_ = "ORDEN_";
                public const string PERIODOC = "Periodo";
                public const string PERIODO_ = "PERIODO_";
                public const string SINMOVC = "Sinmov";
                public const string SINMOV_ = "SINMOV_";
                public const string TABLENAME = "CAEA";
            }
            /// <summary>
            /// Unlike the other columns here, ORDEN_ and PERIODO_ have no caption constant in this
            /// class. The CAEA class holds "Orden" and "Periodo" for columns of the same names.
            /// RELACIONCAEA, like RELACION, carries no trailing underscore.
            /// </summary>
            internal static class CAEA_X_MOVCONTABLES
            {
                public const string ASIENTC = "Asient";
                public const string ASIENT_ = "ASIENT_";
                public const string ESTADOC = "Estado";
                public const string ESTADO_ = "ESTADO_";
                public const string OBSERVC = "Observ";
                public const string OBSERV_ = "OBSERV_";
                public const string ORDEN_ = "ORDEN_";
                public const string PERIODO_ = "PERIODO_";
                public const string RELACION = "RELACION";
                public const string RELACIONCAEA = "RELACIONCAEA";
                public const string TABLENAME = "CAEA_X_MOVCONTABLES";
            }
            /// <summary>
            /// Four column pairs with the table name. IDMEPA_ and UNINEG_ follow the same
            /// six-letter-word-plus-underscore pattern as the rest, so their captions are "Idmepa"
            /// and "Unineg".
            /// </summary>
            internal static class CAJAS
            {
                public const string IDMEPAC = "Idmepa";
                public const string IDMEPA_ = "IDMEPA_";
                public const string NOMBREC = "Nombre";
                public const string NOMBRE_ = "NOMBRE_";
                public const string NUMEROC = "Numero";
                public const string NUMERO_ = "NUMERO_";
                public const string RELACION = "RELACION";
                public const string TABLENAME = "CAJAS";
                public const string UNINEGC = "Unineg";
                public const string UNINEG_ = "UNINEG_";
            }
            /// <summary>
            /// Nine column pairs for CAMPOSIMP. Each caption is the column name without its
            /// underscore, with only the first letter upper-case, so ESPK_ gives "Espk" and CAMPDB_
            /// gives "Campdb".
            /// </summary>
            internal static class CAMPOSIMP
            {
                public const string CAMPDBC = "Campdb";
                public const string CAMPDB_ = "CAMPDB_";
                public const string CAMPOC = "Campo";
                public const string CAMPO_ = "CAMPO_";
                public const string DETIMPC = "Detimp";
                public const string DETIMP_ = "DETIMP_";
                public const string ESCONSC = "Escons";
                public const string ESCONS_ = "ESCONS_";
                public const string ESPKC = "Espk";
                public const string ESPK_ = "ESPK_";
                public const string FORMATC = "Format";
                public const string FORMAT_ = "FORMAT_";
                public const string FORMULC = "Formul";
                public const string FORMUL_ = "FORMUL_";
                public const string NUMEROC = "Numero";
                public const string NUMERO_ = "NUMERO_";
                public const string RELACION = "RELACION";
                public const string TABLENAME = "CAMPOSIMP";
                public const string TIPDATC = "Tipdat";
                public const string TIPDAT_ = "TIPDAT_";
            }
            /// <summary>
            /// Eleven column pairs, plus LEYENDA, RELACION and TABLENAME, none of which ends in an
            /// underscore. As elsewhere, the caption twin is the column member with C in place of
            /// the underscore, so TOTAL_ pairs with TOTALC, "Total".
            /// </summary>
            internal static class CANCELATORIOS
            {
                public const string COMPROC = "Compro";
                public const string COMPRO_ = "COMPRO_";
                public const string CTACTEC = "Ctacte";
                public const string CTACTE_ = "CTACTE_";
                public const string CUITC = "Cuit";
                public const string CUIT_ = "CUIT_";
                public const string FECHAC = "Fecha";
                public const string FECHA_ = "FECHA_";
                public const string LEYENDA = "LEYENDA";
                public const string NROCOMC = "Nrocom";
                public const string NROCOM_ = "NROCOM_";
                public const string NUMINTC = "Numint";
                public const string NUMINT_ = "NUMINT_";
                public const string NUMTITC = "Numtit";
                public const string NUMTIT_ = "NUMTIT_";
                public const string OBSERVC = "Observ";
                public const string OBSERV_ = "OBSERV_";
                public const string RELACION = "RELACION";
                public const string TABLENAME = "CANCELATORIOS";
                public const string TITULAC = "Titula";
                public const string TITULA_ = "TITULA_";
                public const string TOTALC = "Total";
                public const string TOTAL_ = "TOTAL_";
                public const string UNINEGC = "Unineg";
                public const string UNINEG_ = "UNINEG_";
            }
            /// <summary>
            /// Holds a single key, "TIPO", written without the trailing underscore the column
            /// constants carry, so it is not equal to a TIPO_ column name.
            /// </summary>
            internal static class SISPro
            {
                public const string TIPO = "TIPO";
            }
            /// <summary>
            /// Maps words to .NET full type names. ENTERO is the 32-bit integer and ENTERO1 the
            /// 16-bit one, whose range is only -32768 to 32767, so 40000 fits the first but not the
            /// second.
            /// </summary>
            internal static class SISTyp
            {
                public const string ENTERO = "System.Int32";
                public const string ENTERO1 = "System.Int16";
                public const string FECHA = "System.DateTime";
                public const string IMPORTE = "System.Decimal";
                public const string LOGICO = "System.Boolean";
                /// <summary>
                /// NINGUNO holds its own name rather than a type name, so Type.GetType("NINGUNO")
                /// returns null instead of a type.
                /// </summary>
                public const string NINGUNO = "NINGUNO";
                public const string NULO = "";
                public const string TEXTO = "System.String";
                /// <summary>
                /// TIEMPO names TimeSpan, not DateTime: it holds a length of time with no date
                /// part.
                /// </summary>
                public const string TIEMPO = "System.TimeSpan";
            }
        }
        /// <summary>
        /// CompanyTableName holds its own name as text. CuentasTableName holds the table name
        /// "CUENTAS", the same text as the protected constant sqlCUENTAS.
        /// </summary>
        internal static class AppCampos
        {
            public const string CompanyTableName = "CompanyTableName";
            public const string CuentasTableName = "CUENTAS";
            public const string ss = "";
        }
        /// <summary>
        /// Type full names keyed by their short .NET names. Identificador is the one member whose
        /// value, "GEN_LOGS", is not a type name, so Type.GetType on it returns null.
        /// </summary>
        internal static class AppTipos
        {
            public const string Boolean = "System.Boolean";
            public const string DateTime = "System.DateTime";
            public const string Decimal = "System.Decimal";
            public const string Identificador = "GEN_LOGS";
            public const string Int16 = "System.Int16";
            public const string Int32 = "System.Int32";
            public const string String = "System.String";
            public const string TimeSpan = "System.TimeSpan";
        }
        /// <summary>
        /// Boolean column in the same three-part form, with Caption "Bidire" and Nombre "BIDIRE_".
        /// </summary>
        internal static class BIDIRE
        {
            public const string Caption = "Bidire";
            public const string Nombre = "BIDIRE_";
            public const string Type = "System.Boolean";
        }
        /// <summary>
        /// Six type names keyed in capitals. Unlike AppTipos, it has no System.Decimal entry, so a
        /// decimal column needs its type name from another class here.
        /// </summary>
        internal static class C
        {
            public const string BOOLEAN = "System.Boolean";
            public const string DATETIME = "System.DateTime";
            public const string INT16 = "System.Int16";
            public const string INT32 = "System.Int32";
            public const string STRING = "System.String";
            public const string TIMESPAN = "System.TimeSpan";
        }
        /// <summary>
        /// Int32 column, whose values reach 2147483647 at most, against 32767 for the Int16 columns
        /// such as DEPOSI and NUMERO.
        /// </summary>
        internal static class CABEZA
        {
            public const string Caption = "Cabeza";
            public const string Nombre = "CABEZA_";
            public const string Type = "System.Int32";
        }
        /// <summary>
        /// Bare column names for subclasses. Where a COLUMNS member exists, each is the same text
        /// as that member, so CODART_NAME equals COLUMNS.CODART_ and CANTID_NAME equals
        /// COLUMNS.CANTID_.
        /// </summary>
        protected const string CANTID_NAME = "CANTID_";
        protected const string CODART_NAME = "CODART_";
        protected const string CODIGO_NAME = "CODIGO_";
        internal static class CODSUC
        {
            public const string Caption = "Codsuc";
            public const string Nombre = "CODSUC_";
            public const string Type = "System.String";
        }
        protected const string COLECT_NAME = "COLECT_";
        /// <summary>
        /// Column names whose member name equals the value, so nameof(COLUMNS.IVA_) and
        /// COLUMNS.IVA_ give the same text, "IVA_". Renaming a member without changing its value,
        /// or the reverse, breaks that match.
        /// </summary>
        internal static class COLUMNS
        {
            public const string BONIFI_ = "BONIFI_";
            public const string CALCAN_ = "CALCAN_";
            public const string CANTID_ = "CANTID_";
            /// <summary>
            /// The pack columns come in numbered sets of three: CANTXPACK1_ to CANTXPACK3_ and
            /// NROPACK1_ to NROPACK3_. A name built from an index, "CANTXPACK" + 2 + "_", gives
            /// "CANTXPACK2_", which matches. Index 4 gives a name with no constant here.
            /// </summary>
            public const string CANTXPACK1_ = "CANTXPACK1_";
            public const string CANTXPACK2_ = "CANTXPACK2_";
            public const string CANTXPACK3_ = "CANTXPACK3_";
            public const string CODABR_ = "CODABR_";
            public const string CODAFI_ = "CODAFI_";
            public const string CODART_ = "CODART_";
            public const string CODBAR_ = "CODBAR_";
            public const string CODIGO_ = "CODIGO_";
            public const string CODMTX_ = "CODMTX_";
            public const string CODPRO_ = "CODPRO_";
            public const string COMISI_ = "COMISI_";
            public const string CONAUT_ = "CONAUT_";
            public const string CONLOTE_ = "CONLOTE_";
            public const string CONPIC_ = "CONPIC_";
            public const string CONSER_ = "CONSER_";
            public const string COSREP_ = "COSREP_";
            public const string DESCRI_ = "DESCRI_";
            public const string ESCOMP_ = "ESCOMP_";
            public const string ESLIQUI_ = "ESLIQUI_";
            public const string FECALT_ = "FECALT_";
            public const string FECMOD_ = "FECMOD_";
            public const string FECWEB_ = "FECWEB_";
            public const string GTACOM_ = "GTACOM_";
            public const string GTAVTA_ = "GTAVTA_";
            public const string IMPINT_ = "IMPINT_";
            public const string IVA_ = "IVA_";
            public const string MERMAS_ = "MERMAS_";
            public const string MODELO_ = "MODELO_";
            public const string MONEDA_ = "MONEDA_";
            public const string MUELIS_ = "MUELIS_";
            public const string MUESTK_ = "MUESTK_";
            /// <summary>
            /// A column name with an inner underscore. Fields.Nivel_destacado is upper-cased to
            /// "NIVEL_DESTACADO"; TrimEnd('_') leaves it unchanged, and "_" is appended, giving
            /// "NIVEL_DESTACADO_". Only trailing underscores are trimmed; the inner one stays.
            /// </summary>
            public const string NIVEL_DESTACADO_ = "NIVEL_DESTACADO_";
            public const string NIVMIN_ = "NIVMIN_";
            public const string NIVOPT_ = "NIVOPT_";
            public const string NIVREP_ = "NIVREP_";
            public const string NROPACK1_ = "NROPACK1_";
            public const string NROPACK2_ = "NROPACK2_";
            public const string NROPACK3_ = "NROPACK3_";
            public const string OBSERV_ = "OBSERV_";
            public const string ORDEN_ = "ORDEN_";
            public const string PERCEP_ = "PERCEP_";
            public const string PERFIL_ = "PERFIL_";
            public const string PESO_ = "PESO_";
            public const string PORUTI_ = "PORUTI_";
            public const string PRELIS_ = "PRELIS_";
            public const string PRESEN_ = "PRESEN_";
            public const string REMCAR_ = "REMCAR_";
            public const string SINDTO_ = "SINDTO_";
            public const string SINIVA_ = "SINIVA_";
            public const string SINPRE_ = "SINPRE_";
            public const string STRBON_ = "STRBON_";
            public const string STRUTI_ = "STRUTI_";
            public const string SUBRUB_ = "SUBRUB_";
            public const string TIPCOM_ = "TIPCOM_";
            public const string TIPMOV_ = "TIPMOV_";
            public const string TIPPRO_ = "TIPPRO_";
            public const string UBICAC_ = "UBICAC_";
            public const string UNIDAD_ = "UNIDAD_";
            public const string UNIVTA_ = "UNIVTA_";
            public const string VOLUMEN_ = "VOLUMEN_";
            public const string VTAWEB_ = "VTAWEB_";
            public const string WOOID_ = "WOOID_";
        }
        /// <summary>
        /// COMLIQ_NAME follows the NAME_ form. COMPLETE, CONTROLTYPE and CONVERTKEY below it are
        /// keys that hold their own names and have no trailing underscore.
        /// </summary>
        protected const string COMLIQ_NAME = "COMLIQ_";
        protected const string COMPLETE = "COMPLETE";
        protected const string COMPRO_NAME = "COMPRO_";
        protected const string CONSTK_NAME = "CONSTK_";
        protected const string CONTROLTYPE = "CONTROLTYPE";
        protected const string CONTRO_NAME = "CONTRO_";
        protected const string CONVERTKEY = "CONVERTKEY";
        /// <summary>
        /// Member names here do not match values one to one. Most members ending in two underscores
        /// hold a single-underscore name (ACTIVO__ is "ACTIVO_"). Some members ending in one
        /// underscore hold a name with none (ETAPAS_FAC_ is "ETAPAS_FAC"), and a few values keep
        /// two underscores. Read the value, not the member name.
        /// </summary>
        internal static class Campos
        {
            public const string ACTIVO__ = "ACTIVO_";
            public const string ARTICULOS_ = "ARTICULOS_";
            public const string ARTICU__ = "ARTICU_";
            public const string CATEGO__ = "CATEGO_";
            public const string CHAVESUB = "CHAVESUB";
            public const string CHKLIS_ = "CHKLIS_";
            public const string CHOFER_ = "CHOFER_";
            public const string COBRAR_ = "COBRAR_";
            public const string COBRO_ = "COBRO_";
            /// <summary>
            /// CODIGO__ holds "CODIGO__", with two underscores. For Fields.CODIGO__, an exact
            /// column "CODIGO__" is used as it is. Otherwise the name becomes
            /// "CODIGO__".ToUpperInvariant().TrimEnd('_') + "_" = "CODIGO_", so the lookup lands on
            /// the CODIGO_ column if the table has one.
            /// </summary>
            public const string CODIGO__ = "CODIGO__";
            public const string COMBEXP__ = "COMBEXP_";
            public const string CONCHK__ = "CONCHK_";
            public const string CRON__ = "CRON_";
            public const string CUENTA__ = "CUENTA_";
            public const string DESCRI__ = "DESCRI_";
            public const string EDICAM__ = "EDICAM_";
            public const string ESTADO_ = "ESTADO_";
            /// <summary>
            /// The value "ESTILOIMPRESION" has no underscore. Fields.Estiloimpresion converts to
            /// "ESTILOIMPRESION_" when no exact match exists, so reach this exact name through the
            /// constant.
            /// </summary>
            public const string ESTILOIMPRESION_ = "ESTILOIMPRESION";
            public const string ETAPA1__ = "ETAPA1_";
            public const string ETAPA2__ = "ETAPA2_";
            public const string ETAPAS_FAC_ = "ETAPAS_FAC";
            public const string EXPORTACIONES_ = "EXPORTACIONES";
            public const string FAE_ART_PARAM_ = "FAE_ART_PARAM";
            public const string FAMILI__ = "FAMILI_";
            public const string FASTRE__ = "FASTRE_";
            public const string FECFIN_ = "FECFIN_";
            public const string FECINI_ = "FECINI_";
            public const string GENRET__ = "GENRET_";
            public const string GEOLOC_ = "GEOLOC_";
            public const string HBOTTO__ = "HBOTTO_";
            public const string HLEFT__ = "HLEFT_";
            public const string HORARI_ = "HORARI_";
            public const string HORFIN_ = "HORFIN_";
            public const string HORINI_ = "HORINI_";
            public const string HRIGHT__ = "HRIGHT_";
            public const string HTOP__ = "HTOP_";
            public const string INTERN_ = "INTERN_";
            public const string ISMODI__ = "ISMODI_";
            /// <summary>
            /// JSON_MODEL_POST__ holds "JSON_MODEL_POST_". Through Fields, "Json_model_post"
            /// upper-cases and gains one underscore to give the same text, with its inner
            /// underscores kept.
            /// </summary>
            public const string JSON_MODEL_POST__ = "JSON_MODEL_POST_";
            public const string JSON_POST_LOGIN__ = "JSON_POST_LOGIN_";
            public const string KEY_HEADER_TOKEN__ = "KEY_HEADER_TOKEN_";
            public const string KMSREA_ = "KMSREA_";
            public const string KMSTEO_ = "KMSTEO_";
            public const string MARCA__ = "MARCA_";
            /// <summary>
            /// NOMBRE_ and NOMBRE__ hold the same "NOMBRE_", as do the pairs NUMERO_/NUMERO__,
            /// NUMINT_/NUMINT__ and ORDEN_/ORDEN__. Either member of a pair reaches the same
            /// column.
            /// </summary>
            public const string NOMBRE_ = "NOMBRE_";
            public const string NOMBRE__ = "NOMBRE_";
            public const string NROBUL_ = "NROBUL_";
            public const string NROHOJ_ = "NROHOJ_";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMERO__ = "NUMERO_";
            /// <summary>
            /// NUMEST__ keeps both underscores in its value, unlike most other double-underscore
            /// members in this class.
            /// </summary>
            public const string NUMEST__ = "NUMEST__";
            public const string NUMINT_ = "NUMINT_";
            public const string NUMINT__ = "NUMINT_";
            public const string OBSERV_ = "OBSERV_";
            public const string ORDEN_ = "ORDEN_";
            public const string ORDEN__ = "ORDEN_";
            public const string ORIENTACION_ = "ORIENTACION_";
            public const string ORIENT__ = "ORIENT_";
            public const string PARBT1__ = "PARBT1_";
            public const string PARBT2__ = "PARBT2_";
            public const string PARBT3__ = "PARBT3_";
            public const string PARCON__ = "PARCON_";
            public const string PARNOC__ = "PARNOC_";
            public const string POSSQL1__ = "POSSQL1_";
            public const string POSSQL2__ = "POSSQL2_";
            public const string POSSQL3__ = "POSSQL3_";
            public const string PRESQL1__ = "PRESQL1_";
            public const string PRESQL2__ = "PRESQL2_";
            public const string PRESQL3__ = "PRESQL3_";
            public const string PRIORI_ = "PRIORI_";
            public const string QUESTPDF__ = "QUESTPDF_";
            /// <summary>
            /// ROWS_PER_PAGE__ holds "ROWS_PER_PAGE_". Its caption, "Rows per page", sits in
            /// Mensajes.ROWS_PER_PAGE, with the inner underscores turned into spaces.
            /// </summary>
            public const string ROWS_PER_PAGE__ = "ROWS_PER_PAGE_";
            public const string RPTXML__ = "RPTXML_";
            public const string SISTEMA__ = "SISTEMA_";
            public const string SQLBT1__ = "SQLBT1_";
            public const string SQLBT2__ = "SQLBT2_";
            public const string SQLBT3__ = "SQLBT3_";
            public const string TABLAS_ = "TABLAS_";
            public const string TABLA__ = "TABLA_";
            public const string TIPCOM__ = "TIPCOM_";
            public const string TIPHOJ__ = "TIPHOJ_";
            public const string TIPIMP__ = "TIPIMP_";
            public const string TIPOHOJA_ = "TIPOHOJA_";
            public const string TIPOIMPRESION_ = "TIPOIMPRESION_";
            public const string TIPOSCOMPROBANTE_ = "TIPOSCOMPROBANTE_";
            public const string TIPREP__ = "TIPREP_";
            public const string URLMAP_ = "URLMAP_";
            public const string URL_POST_LOGIN__ = "URL_POST_LOGIN_";
            public const string URL_POST_TABLE__ = "URL_POST_TABLE_";
            public const string USUARI_ = "USUARI_";
            public const string VEHICU_ = "VEHICU_";
        }
        /// <summary>
        /// Named keys, each equal to its member name except AutoIncremental. That one takes its
        /// text from the constant cAUTOINCREMENTAL in Comunes.FuncionesComunes. A const may only be
        /// set from another constant, so that text is copied in when this code is compiled.
        /// </summary>
        internal static class ColumnasExtendidas
        {
            public const string AutoIncremental = Comunes.FuncionesComunes.cAUTOINCREMENTAL;
            public const string CuentasReferencia = "CuentasReferencia";
            public const string OpcionesValidas = "OpcionesValidas";
            public const string TablaPadre = "TablaPadre";
            public const string UsuarioPropietario = "UsuarioPropietario";
        }
        /// <summary>
        /// DATE and DECIMAL are protected copies of the type names also held by DataTypes.DATETIME
        /// and DataTypes.DECIMAL.
        /// </summary>
        protected const string DATE = "System.DateTime";
        protected const string DECIMAL = "System.Decimal";
        internal static class DEFAULTS
        {
            public const string STR = "";
        }
        /// <summary>
        /// Int16 column, so values above 32767 do not fit. Its Nombre "DEPOSI_" equals the
        /// protected DEPOSI_NAME below, so either reaches the same column.
        /// </summary>
        internal static class DEPOSI
        {
            public const string Caption = "Deposi";
            public const string Nombre = "DEPOSI_";
            public const string Type = "System.Int16";
        }
        protected const string DEPOSI_NAME = "DEPOSI_";
        /// <summary>
        /// String column in the NAME_/Caption form; DESCRI_NAME below repeats its Nombre.
        /// </summary>
        internal static class DESCRI
        {
            public const string Caption = "Descri";
            public const string Nombre = "DESCRI_";
            public const string Type = "System.String";
        }
        protected const string DESCRI_NAME = "DESCRI_";
        /// <summary>
        /// DESDE and HASTA both declare System.Decimal as their type, so values in the two columns
        /// compare directly as decimals, such as 10.5 against 20.
        /// </summary>
        internal static class DESDE
        {
            public const string Caption = "Desde";
            public const string Nombre = "DESDE_";
            public const string Type = "System.Decimal";
        }
        protected const string DESDE_NAME = "DESDE_";
        /// <summary>
        /// Caption "Destino" and Nombre "DESTINO_" use a seven-letter word, one more than most
        /// names here. The Fields rule has no length limit, so Fields.Destino still resolves to
        /// "DESTINO_".
        /// </summary>
        internal static class DESTINO
        {
            public const string Caption = "Destino";
            public const string Nombre = "DESTINO_";
            public const string Type = "System.String";
        }
        protected const string DETREM_NAME = "DETREM_";
        /// <summary>
        /// Decimal column in the usual three-part form, caption "Distan".
        /// </summary>
        internal static class DISTAN
        {
            public const string Caption = "Distan";
            public const string Nombre = "DISTAN_";
            public const string Type = "System.Decimal";
        }
        /// <summary>
        /// Three keys, each equal to its member name and sharing the "C_" prefix.
        /// </summary>
        internal static class DataColumnProperty
        {
            public const string C_Mask = "C_Mask";
            public const string C_Relacion = "C_Relacion";
            public const string C_RelacionTipo = "C_RelacionTipo";
        }
        /// <summary>
        /// Type names, including two that most sets here lack: System.Single and System.Byte[].
        /// Type.GetType("System.Byte[]") returns the byte-array type, so the brackets are part of
        /// the name.
        /// </summary>
        internal static class DataTypes
        {
            public const string BOOLEAN = "System.Boolean";
            public const string DATETIME = "System.DateTime";
            public const string DECIMAL = "System.Decimal";
            public const string INT = "System.Int32";
            public const string SHORT = "System.Int16";
            public const string SINGLE = "System.Single";
            public const string STRBYTE = "System.Byte[]";
            public const string STRING = "System.String";
        }
        /// <summary>
        /// Holds "MaestroClave", the same text as DatosProCodi, Faenas, MaestroGanancias, ProduARM,
        /// SubMaestros and the protected constant MaestroClave. All of these are interchangeable by
        /// value.
        /// </summary>
        internal static class DatosDepositos
        {
            public const string MaestroClave = "MaestroClave";
        }
        internal static class DatosProCodi
        {
            public const string MaestroClave = "MaestroClave";
        }
        internal static class Diccionario
        {
            public const string STR = "";
        }
        /// <summary>
        /// String column in the usual three-part form, caption "Esvirt".
        /// </summary>
        internal static class ESVIRT
        {
            public const string Caption = "Esvirt";
            public const string Nombre = "ESVIRT_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// Type names under T-prefixed keys. TDATA_SHORT and TSHORT both hold "System.Int16", and
        /// TDATA_INTEGER holds the 32-bit type.
        /// </summary>
        internal static class ET
        {
            public const string TBOOL = "System.Boolean";
            public const string TDATA_INTEGER = "System.Int32";
            public const string TDATA_SHORT = "System.Int16";
            public const string TDATETIME = "System.DateTime";
            public const string TDEC = "System.Decimal";
            public const string TSHORT = "System.Int16";
            public const string TSTR = "System.String";
        }
        /// <summary>
        /// A static class of string constants, not a C# enum: its members have no numeric values
        /// and cannot be listed with Enum.GetValues. VENDEDORES holds a name without an underscore;
        /// the others are NAME_-form strings.
        /// </summary>
        internal static class EnumVENDEDORES
        {
            public const string ACTIVO_ = "ACTIVO_";
            public const string CATEGO_ = "CATEGO_";
            public const string DESHAB_ = "DESHAB_";
            public const string FACTOR_ = "FACTOR_";
            public const string FECING_ = "FECING_";
            public const string FORMU1_ = "FORMU1_";
            public const string FORMU2_ = "FORMU2_";
            public const string MAIL_ = "MAIL_";
            public const string NOMBRE_ = "NOMBRE_";
            public const string NUMERO_ = "NUMERO_";
            public const string PASSWD_ = "PASSWD_";
            public const string PERMISO_ = "PERMISO_";
            public const string PRODUC_ = "PRODUC_";
            public const string TAREA_ = "TAREA_";
            public const string USUARI_ = "USUARI_";
            public const string VENDEDORES = "VENDEDORES";
            public const string ZONA_ = "ZONA_";
        }
        /// <summary>
        /// Same layout as EnumVENDEDORES: the member named after the class holds "VISITAS", and the
        /// other three are NAME_ strings.
        /// </summary>
        internal static class EnumVISITAS
        {
            public const string CODIGO_ = "CODIGO_";
            public const string MOTIVO_ = "MOTIVO_";
            public const string NUMINT_ = "NUMINT_";
            public const string VISITAS = "VISITAS";
        }
        /// <summary>
        /// Ten strings. VISITAS_MOV is the only one without a trailing underscore and equals the
        /// text after "Enum" in the class name.
        /// </summary>
        internal static class EnumVISITAS_MOV
        {
            public const string ESTADO_ = "ESTADO_";
            public const string FECHA_ = "FECHA_";
            public const string HORA_ = "HORA_";
            public const string NROBOX_ = "NROBOX_";
            public const string NUMINT_ = "NUMINT_";
            public const string SHOWTV_ = "SHOWTV_";
            public const string USUARI_ = "USUARI_";
            public const string VISITAS_MOV = "VISITAS_MOV";
            public const string VISITA_ = "VISITA_";
            public const string ZONATV_ = "ZONATV_";
        }
        /// <summary>
        /// Two NAME_ strings plus "VISITA_X_TURNOS". VISITA_ has the same value as
        /// EnumVISITAS_MOV.VISITA_.
        /// </summary>
        internal static class EnumVISITA_X_TURNOS
        {
            public const string TURNO_ = "TURNO_";
            public const string VISITA_ = "VISITA_";
            public const string VISITA_X_TURNOS = "VISITA_X_TURNOS";
        }
        /// <summary>
        /// EnumZONAS and EnumZONAS_TV share the NOMBRE_ and NUMERO_ values. Only the name member,
        /// "ZONAS" or "ZONAS_TV", and the extra CONAUD_ set them apart.
        /// </summary>
        internal static class EnumZONAS
        {
            public const string NOMBRE_ = "NOMBRE_";
            public const string NUMERO_ = "NUMERO_";
            public const string ZONAS = "ZONAS";
        }
        internal static class EnumZONAS_TV
        {
            public const string CONAUD_ = "CONAUD_";
            public const string NOMBRE_ = "NOMBRE_";
            public const string NUMERO_ = "NUMERO_";
            public const string ZONAS_TV = "ZONAS_TV";
        }
        /// <summary>
        /// Captions keyed by column-style member names. The key need not match its value: APELLIDO_
        /// holds "Chofer" and CODIGO_ holds "Vehicu". Go by the value when checking what a label
        /// will read.
        /// </summary>
        internal static class Etiquetas
        {
            public const string APELLIDO_ = "Chofer";
            public const string CHKLIS_ = "Chklis";
            public const string COBRAR_ = "Cobrar";
            public const string COBRO_ = "Cobro";
            public const string CODIGO_ = "Vehicu";
            public const string ESTADO_ = "Estado";
            public const string FECFIN_ = "Fecfin";
            public const string FECINI_ = "Fecini";
            public const string GEOLOC_ = "Geoloc";
            public const string HORARI_ = "Horari";
            public const string HORFIN_ = "Horfin";
            public const string HORINI_ = "Horini";
            public const string INTERN_ = "Intern";
            public const string KMSREA_ = "Kmsrea";
            public const string KMSTEO_ = "Kmsteo";
            public const string NOMBRE_ = "Nombre";
            public const string NROBUL_ = "Nrobul";
            public const string NROHOJ_ = "Nrohoj";
            public const string NUMERO_ = "Numero";
            public const string NUMINT_ = "Numint";
            public const string OBSERV_ = "Observ";
            public const string ORDEN_ = "Orden";
            public const string PRIORI_ = "Priori";
            public const string URLMAP_ = "Urlmap";
            public const string USUARI_ = "Usuari";
        }
        /// <summary>
        /// Int32 column in the three-part form, caption "Faena".
        /// </summary>
        internal static class FAENA
        {
            public const string Caption = "Faena";
            public const string Nombre = "FAENA_";
            public const string Type = "System.Int32";
        }
        /// <summary>
        /// DateTime column. FECHA_NAME below repeats its Nombre, and FIELD_NAME after it is another
        /// NAME_ string.
        /// </summary>
        internal static class FECHA
        {
            public const string Caption = "Fecha";
            public const string Nombre = "FECHA_";
            public const string Type = "System.DateTime";
        }
        protected const string FECHA_NAME = "FECHA_";
        protected const string FIELD_NAME = "FIELD_";
        /// <summary>
        /// Decimal column, caption "Fijo".
        /// </summary>
        internal static class FIJO
        {
            public const string Caption = "Fijo";
            public const string Nombre = "FIJO_";
            public const string Type = "System.Decimal";
        }
        /// <summary>
        /// A mixed set in one class: column names, their CAP_ captions, type full names, table
        /// names under TAB_, and markers such as TRUE and FALSE. Multi-word captions drop the
        /// trailing underscore and turn inner underscores into spaces, with only the first letter
        /// in capitals, so CATEGORY_ID_ pairs with "Category id".
        /// </summary>
        internal static class FN
        {
            public const string ARTICU = "ARTICU_";
            public const string ASIDEP = "ASIDEP_";
            public const string ASIENT = "ASIENT_";
            public const string ASINUM = "ASINUM_";
            /// <summary>
            /// Set from another constant, so the text is fixed when this code is compiled. It has
            /// the same value as ColumnasExtendidas.AutoIncremental.
            /// </summary>
            public const string AUTOINCREMENTAL = Comunes.FuncionesComunes.cAUTOINCREMENTAL;
            public const string BOOL = "System.Boolean";
            public const string CAP_ARTICU = "Articu";
            public const string CAP_ASIDEP = "Asidep";
            public const string CAP_ASIENT = "Asient";
            public const string CAP_ASINUM = "Asinum";
            public const string CAP_CATEGORY_ID = "Category id";
            public const string CAP_CODART = "Codart";
            public const string CAP_CONCEP = "Concep";
            public const string CAP_CONDITION = "Condition";
            public const string CAP_DEPOSI = "Deposi";
            public const string CAP_DESCRIPCION_ML = "Descripcion ml";
            public const string CAP_ESTADO = "Estado";
            public const string CAP_FECHA = "Fecha";
            public const string CAP_FECHA_ALTA = "Fecha alta";
            public const string CAP_FECHA_CAMBIO = "Fecha cambio";
            public const string CAP_FECING = "Fecing";
            public const string CAP_HORA = "Hora";
            public const string CAP_ID_EVENTO = "Id evento";
            public const string CAP_LAST_SYNC = "Last sync";
            public const string CAP_LISTING_TYPE = "Listing type";
            public const string CAP_LOG_ERROR = "Log error";
            public const string CAP_ML_ITEM_ID = "Ml item id";
            public const string CAP_NOMBRE = "Nombre";
            public const string CAP_NROMOV = "Nromov";
            public const string CAP_NUMASI = "Numasi";
            public const string CAP_NUMCAN = "Numcan";
            public const string CAP_NUMERO = "Numero";
            public const string CAP_OCULTA = "Oculta";
            /// <summary>
            /// Member names and values differ here. CAP_PORCENTAJE_1 holds "Poruti1", the caption
            /// for PORUTI1_, and CAP_PORCENTAJE_GANANCIA holds "Poruti", the caption for PORUTI_.
            /// </summary>
            public const string CAP_PORCENTAJE_1 = "Poruti1";
            public const string CAP_PORCENTAJE_2 = "Poruti2";
            public const string CAP_PORCENTAJE_3 = "Poruti3";
            public const string CAP_PORCENTAJE_4 = "Poruti4";
            public const string CAP_PORCENTAJE_5 = "Poruti5";
            public const string CAP_PORCENTAJE_GANANCIA = "Poruti";
            public const string CAP_PRECIO_VENTA = "Precio";
            public const string CAP_PRESUP = "Presup";
            public const string CAP_PROCESO = "Proces";
            public const string CAP_PROVEE = "Provee";
            public const string CAP_REINTENTOS = "Reintentos";
            public const string CAP_RESPON = "Respon";
            public const string CAP_STATUS = "Status";
            public const string CAP_STRDES = "Strdes";
            public const string CAP_SUBTIP = "Subtip";
            public const string CAP_SYNC_STOP = "Sync stop";
            public const string CAP_TIPO = "Tipo";
            public const string CAP_TIPO_EVENTO = "Tipo evento";
            public const string CAP_TITULO_ML = "Titulo ml";
            public const string CAP_UNINEG = "Unineg";
            public const string CATEGORY_ID = "CATEGORY_ID_";
            public const string CODART = "CODART_";
            public const string CONCEP = "CONCEP_";
            public const string CONDITION = "CONDITION_";
            public const string DATE = "System.DateTime";
            public const string DATE_TIME = "System.DateTime";
            public const string DEC = "System.Decimal";
            public const string DEPOSI = "DEPOSI_";
            public const string DESCRIPCION_ML = "DESCRIPCION_ML_";
            public const string ESTADO = "ESTADO_";
            /// <summary>
            /// "False" and "True" match bool.ToString() output exactly; false.ToString() gives
            /// "False". An ordinal compare against text produced that way therefore succeeds, while
            /// a lower-case "false" would not match.
            /// </summary>
            public const string FALSE = "False";
            public const string FECHA = "FECHA_";
            public const string FECHA_ALTA = "FECHA_ALTA_";
            public const string FECHA_CAMBIO = "FECHA_CAMBIO_";
            public const string FECING = "FECING_";
            public const string FK_TABLA_COLUMNA = "FK_TABLA_COLUMNA";
            public const string HORA = "HORA_";
            /// <summary>
            /// I64 is the only 64-bit integer type name in this class; Int64 holds values up to
            /// 9223372036854775807.
            /// </summary>
            public const string I64 = "System.Int64";
            public const string ID_EVENTO = "ID_EVENTO_";
            public const string INT = "System.Int32";
            public const string LAST_SYNC = "LAST_SYNC_";
            public const string LISTING_TYPE = "LISTING_TYPE_";
            public const string LLAVE_FORANEA = "LLAVE_FORANEA";
            public const string LOG_ERROR = "LOG_ERROR_";
            public const string ML_ITEM_ID = "ML_ITEM_ID_";
            public const string NOMBRE = "NOMBRE_";
            public const string NROMOV = "NROMOV_";
            public const string NUMASI = "NUMASI_";
            public const string NUMCAN = "NUMCAN_";
            public const string NUMERO = "NUMERO_";
            public const string NUMERO_NRO_COMPROBANTE = "NUMERO_NRO_COMPROBANTE";
            public const string OCULTA = "OCULTA_";
            public const string PORUTI = "PORUTI_";
            public const string PORUTI1 = "PORUTI1_";
            public const string PORUTI2 = "PORUTI2_";
            public const string PORUTI3 = "PORUTI3_";
            public const string PORUTI4 = "PORUTI4_";
            public const string PORUTI5 = "PORUTI5_";
            public const string PRECIO = "PRECIO_";
            public const string PRESUP = "PRESUP_";
            public const string PROCES = "PROCES_";
            public const string PROVEE = "PROVEE_";
            public const string REINTENTOS = "REINTENTOS_";
            public const string RESPON = "RESPON_";
            public const string SHO = "System.Int16";
            public const string STATUS = "STATUS_";
            public const string STR = "System.String";
            public const string STRDES = "STRDES_";
            public const string STR_EMPTY = "";
            public const string SUBTIP = "SUBTIP_";
            public const string SYNC_STOP = "SYNC_STOP_";
            /// <summary>
            /// The TAB_ prefix usually appears only in the member name: TAB_ARTICULOS_MELI holds
            /// "ARTICULOS_MELI". TAB_PROVEEDORES is the exception, and its value keeps the prefix:
            /// "TAB_PROVEEDORES".
            /// </summary>
            public const string TAB_ARTICULOS_MELI = "ARTICULOS_MELI";
            public const string TAB_ARTICULOS_MELI_EVENTS = "ARTICULOS_MELI_EVENTS";
            public const string TAB_ARTICULOS_X_PROVEEDOR = "ARTICULOS_X_PROVEEDOR";
            public const string TAB_ASIENTOS = "ASIENTOS";
            public const string TAB_ASIENTOSMODELOS = "ASIENTOSMODELOS";
            public const string TAB_ASIXCAJA = "ASIXCAJA";
            public const string TAB_ASIXCANCELATORIOS = "ASIXCANCELATORIOS";
            public const string TAB_PROVEEDORES = "TAB_PROVEEDORES";
            /// <summary>
            /// TIM names TimeSpan, while DATE and DATE_TIME both hold "System.DateTime", so those
            /// two keys give the same type.
            /// </summary>
            public const string TIM = "System.TimeSpan";
            public const string TIPO = "TIPO_";
            public const string TIPO_EVENTO = "TIPO_EVENTO_";
            public const string TITULO_ML = "TITULO_ML_";
            public const string TRUE = "True";
            public const string UNINEG = "UNINEG_";
            /// <summary>
            /// UNIQUE_VALUE and VALOR_POR_DEFAULT, like FK_TABLA_COLUMNA, LLAVE_FORANEA and
            /// NUMERO_NRO_COMPROBANTE, are keys that equal their member names and have no trailing
            /// underscore.
            /// </summary>
            public const string UNIQUE_VALUE = "UNIQUE_VALUE";
            public const string VALOR_POR_DEFAULT = "VALOR_POR_DEFAULT";
        }
        /// <summary>
        /// FORMAT is a key with no underscore, and FORMUL_NAME is a NAME_ string.
        /// </summary>
        protected const string FORMAT = "FORMAT";
        protected const string FORMUL_NAME = "FORMUL_";
        protected const string FS = "";
        /// <summary>
        /// Another holder of "MaestroClave", the same text as DatosDepositos.MaestroClave.
        /// </summary>
        internal static class Faenas
        {
            public const string MaestroClave = "MaestroClave";
        }
        /// <summary>
        /// Six keys, each equal to its member name and starting with "Campo".
        /// </summary>
        internal static class Flags
        {
            public const string CampoCopiaDesde = "CampoCopiaDesde";
            public const string CampoGenNro = "CampoGenNro";
            public const string CampoIndepend = "CampoIndepend";
            public const string CampoNombre = "CampoNombre";
            public const string CampoPrimaryKey = "CampoPrimaryKey";
            public const string CampoProgNro = "CampoProgNro";
        }
        /// <summary>
        /// A broad set mixing table names, column names, captions and type names. Its pairs run
        /// either way. Usually the plain member holds the caption and the underscored one the
        /// column (ACUMULA "Acumul", ACUMUL_ "ACUMUL_"), but ORIGEN holds "ORIGEN_" and ORIGEN_
        /// holds "Origen". Check each value.
        /// </summary>
        internal static class GENERALES
        {
            public const string ACUMULA = "Acumul";
            public const string ACUMUL_ = "ACUMUL_";
            public const string ASIENTOS = "ASIENTOS";
            public const string ASIENTOSMODELOS = "ASIENTOSMODELOS";
            public const string BASE = "Base";
            public const string BASE_ = "BASE_";
            public const string BULTOS = "BULTOS";
            public const string CANTID = "CANTID_";
            public const string CANTIDA = "Cantid";
            public const string CATEGORIA = "Catego";
            public const string CATEGO_ = "CATEGO_";
            public const string CENC = "Cencos";
            public const string CENCOS = "CENCOS_";
            public const string CENTROS_COSTO = "CENTROS_COSTO";
            public const string CLIENTE = "Client";
            public const string CLIENT_ = "CLIENT_";
            public const string CODART_ = "CODART_";
            public const string CODIGO_ART = "Codart";
            /// <summary>
            /// CORTO holds System.Int16 and ENTERO System.Int32; DECIMAL, FECHA, LOGICO and STRING
            /// complete the type names in this class.
            /// </summary>
            public const string CORTO = "System.Int16";
            public const string CUEN = "Cuenta";
            public const string CUENTA = "CUENTA_";
            public const string DECIMAL = "System.Decimal";
            public const string DESCUENTO = "Strdes";
            public const string DESCUENTOS_X_VTA = "DESCUENTOS_X_VTA";
            public const string DESPACHO = "Despac";
            public const string DESPACHOS = "DESPACHOS";
            public const string DESPAC_ = "DESPAC_";
            public const string DESTIN = "DESTIN_";
            public const string DESTINO = "Destin";
            public const string DESTINOS_TRAN = "DESTINOS_TRAN";
            public const string DETAPLICACIO = "DETAPLICACIONES";
            public const string DETASIENTOS = "DETASIENTOS";
            public const string DETASIENTOSMODELOS = "DETASIENTOSMODELOS";
            public const string DETBULTOS = "DETBULTOS";
            public const string DIASEM_ = "DIASEM_";
            public const string DIA_SEMANA = "Diasem";
            /// <summary>
            /// DefaultsValues, Important, LO, Parent and ReadOnly each hold their own member name,
            /// not a column name.
            /// </summary>
            public const string DefaultsValues = "DefaultsValues";
            public const string ENTERO = "System.Int32";
            public const string ESTADO = "Estado";
            public const string ESTADOS_DESPACHO = "ESTADOS_DESPACHO";
            public const string ESTADO_ = "ESTADO_";
            public const string FEC = "Fecha";
            public const string FECCAD_ = "FECCAD_";
            public const string FECHA = "System.DateTime";
            public const string FECHA_ = "FECHA_";
            public const string FECHA_CAD = "Feccad";
            public const string FECVIG_ = "FECVIG_";
            public const string FLETE = "Fletot";
            public const string FLETOT_ = "FLETOT_";
            public const string FOB = "Fobtot";
            public const string FOBTOT_ = "FOBTOT_";
            public const string IDENTIFICA = "Identi";
            public const string IDENTI_ = "IDENTI_";
            public const string Important = "Important";
            public const string LO = "LO";
            public const string LOGICO = "System.Boolean";
            public const string MARCA = "Marca";
            public const string MARCA_ = "MARCA_";
            public const string MAXIMO = "Maximo";
            public const string MAXIMO_ = "MAXIMO_";
            public const string MONTO = "MONTO_";
            public const string MONTOS = "Monto";
            public const string MULTIPLO = "Multip";
            public const string MULTIP_ = "MULTIP_";
            public const string NOM = "Nombre";
            public const string NOMBRE = "NOMBRE_";
            public const string NRO = "Numero";
            public const string NRODE = "Nrodes";
            public const string NRODES = "NRODES_";
            public const string NUMBUL = "NUMBUL_";
            public const string NUMDET = "NUMDET_";
            public const string NUMERO = "NUMERO_";
            public const string NUMERO_BULTOS = "Numbul";
            public const string NUMERO_DET = "Numdet";
            public const string NUMINT_ = "NUMINT_";
            public const string NUM_INTERNO = "Numint";
            public const string OBSERV = "Observ";
            public const string OBSERV_ = "OBSERV_";
            public const string ORIGEN = "ORIGEN_";
            public const string ORIGEN_ = "Origen";
            public const string PAISES = "PAISES";
            public const string PAISO = "Paisor";
            public const string PAISOR_ = "PAISOR_";
            public const string PASSWD = "PASSWD_";
            public const string PASW = "Passwd";
            public const string PRIORIDAD = "Priori";
            public const string PRIORI_ = "PRIORI_";
            public const string PUER = "Puerto";
            public const string PUERTO = "PUERTO_";
            public const string Parent = "Parent";
            public const string REGL = "Reglon";
            public const string REGLON = "REGLON_";
            public const string RUBRO = "Rubro";
            public const string RUBRO_ = "RUBRO_";
            public const string ReadOnly = "ReadOnly";
            public const string SEGTOT_ = "SEGTOT_";
            public const string SEGURO = "Segtot";
            public const string SERV = "Server";
            public const string SERVER = "SERVER_";
            public const string SINDTO_ = "SINDTO_";
            public const string SIN_DESCUENTO = "Sindto";
            public const string STRDES_ = "STRDES_";
            public const string STRING = "System.String";
            public const string SUBRUBRO = "Subrub";
            public const string SUBRUB_ = "SUBRUB_";
            public const string SUMADO = "Sumado";
            public const string SUMADO_ = "SUMADO_";
            public const string TASA = "TASA_";
            public const string TASAS = "Tasa";
            public const string TIPO = "Tipo";
            public const string TIPO_ = "TIPO_";
            public const string USUA = "Usuari";
            public const string USUARI = "USUARI_";
            public const string VACIO = "";
            public const string VIGENTE = "Fecvig";
            public const string VOLUMEN = "Volume";
            public const string VOLUME_ = "VOLUME_";
        }
        /// <summary>
        /// Table-scoped column pairs built on one naming scheme. STRUC_ members hold a table name,
        /// and each column listed has TABLE_COLUMN_COL for the name and TABLE_COLUMN_CAP for the
        /// caption. For example, UNIDADES_REGIVA_COL is "REGIVA_" and UNIDADES_REGIVA_CAP is
        /// "Regiva".
        /// </summary>
        internal static class GFunctions
        {
            /// <summary>
            /// GLOType_Future, GLOType_Master and GLOType_Related hold their own names as text.
            /// </summary>
            public const string GLOType_Future = "GLOType_Future";
            public const string GLOType_Master = "GLOType_Master";
            public const string GLOType_Related = "GLOType_Related";
            public const string GLOType_String = "";
            public const string STRUC_CUENTAS = "CUENTAS";
            public const string STRUC_UBICACIONES_ART = "UBICACIONES_ART";
            public const string STRUC_UNIDADES = "UNIDADES";
            public const string STRUC_UNIDADNEGOCIO = "UNIDADNEGOCIO";
            public const string STRUC_USECASE = "USECASE";
            public const string STRUC_USUARIOS = "USUARIOS";
            /// <summary>
            /// Column pairs for the table held by STRUC_UBICACIONES_ART. Each caption is the column
            /// word without its underscore, so ALTURA_ pairs with "Altura" and SINCTRL_ with
            /// "Sinctrl".
            /// </summary>
            public const string UBICACIONES_ART_ALTO_CAP = "Alto";
            public const string UBICACIONES_ART_ALTO_COL = "ALTO_";
            public const string UBICACIONES_ART_ALTURA_CAP = "Altura";
            public const string UBICACIONES_ART_ALTURA_COL = "ALTURA_";
            public const string UBICACIONES_ART_ANCHO_CAP = "Ancho";
            public const string UBICACIONES_ART_ANCHO_COL = "ANCHO_";
            public const string UBICACIONES_ART_CAPACI_CAP = "Capaci";
            public const string UBICACIONES_ART_CAPACI_COL = "CAPACI_";
            public const string UBICACIONES_ART_CODIGO_CAP = "Codigo";
            public const string UBICACIONES_ART_CODIGO_COL = "CODIGO_";
            public const string UBICACIONES_ART_COLUMNA_CAP = "Columna";
            public const string UBICACIONES_ART_COLUMNA_COL = "COLUMNA_";
            public const string UBICACIONES_ART_DEPOSI_CAP = "Deposi";
            public const string UBICACIONES_ART_DEPOSI_COL = "DEPOSI_";
            public const string UBICACIONES_ART_FILA_CAP = "Fila";
            public const string UBICACIONES_ART_FILA_COL = "FILA_";
            public const string UBICACIONES_ART_FONDO_CAP = "Fondo";
            public const string UBICACIONES_ART_FONDO_COL = "FONDO_";
            public const string UBICACIONES_ART_HILO_CAP = "Hilo";
            public const string UBICACIONES_ART_HILO_COL = "HILO_";
            public const string UBICACIONES_ART_MANUAL_CAP = "Manual";
            public const string UBICACIONES_ART_MANUAL_COL = "MANUAL_";
            public const string UBICACIONES_ART_NOMBRE_CAP = "Nombre";
            public const string UBICACIONES_ART_NOMBRE_COL = "NOMBRE_";
            public const string UBICACIONES_ART_NUMERO_CAP = "Numero";
            public const string UBICACIONES_ART_NUMERO_COL = "NUMERO_";
            public const string UBICACIONES_ART_ORDEN_CAP = "Orden";
            public const string UBICACIONES_ART_ORDEN_COL = "ORDEN_";
            public const string UBICACIONES_ART_PICKING_CAP = "Picking";
            public const string UBICACIONES_ART_PICKING_COL = "PICKING_";
            public const string UBICACIONES_ART_ROBOT_CAP = "Robot";
            public const string UBICACIONES_ART_ROBOT_COL = "ROBOT_";
            public const string UBICACIONES_ART_SINCTRL_CAP = "Sinctrl";
            public const string UBICACIONES_ART_SINCTRL_COL = "SINCTRL_";
            public const string UBICACIONES_ART_SINUSO_CAP = "Sinuso";
            public const string UBICACIONES_ART_SINUSO_COL = "SINUSO_";
            public const string UNIDADES_NOMBRE_CAP = "Nombre";
            public const string UNIDADES_NOMBRE_COL = "NOMBRE_";
            public const string UNIDADES_NUMERO_CAP = "Numero";
            public const string UNIDADES_NUMERO_COL = "NUMERO_";
            public const string UNIDADES_REGIVA_CAP = "Regiva";
            public const string UNIDADES_REGIVA_COL = "REGIVA_";
            public const string UNIDADNEGOCIO_CTACOS_CAP = "Ctacos";
            public const string UNIDADNEGOCIO_CTACOS_COL = "CTACOS_";
            public const string UNIDADNEGOCIO_EMPRES_CAP = "Empres";
            public const string UNIDADNEGOCIO_EMPRES_COL = "EMPRES_";
            public const string UNIDADNEGOCIO_NOMBRE_CAP = "Nombre";
            public const string UNIDADNEGOCIO_NOMBRE_COL = "NOMBRE_";
            public const string UNIDADNEGOCIO_NUMERO_CAP = "Numero";
            public const string UNIDADNEGOCIO_NUMERO_COL = "NUMERO_";
            public const string USECASE_BLOQUE_CAP = "Bloque";
            public const string USECASE_BLOQUE_COL = "BLOQUE_";
            public const string USECASE_CODIGO_CAP = "Codigo";
            public const string USECASE_CODIGO_COL = "CODIGO_";
            public const string USECASE_CONFIG_CAP = "Config";
            public const string USECASE_CONFIG_COL = "CONFIG_";
            public const string USECASE_DESCRI_CAP = "Descri";
            public const string USECASE_DESCRI_COL = "DESCRI_";
            public const string USECASE_ESNODO_CAP = "Esnodo";
            public const string USECASE_ESNODO_COL = "ESNODO_";
            public const string USECASE_FORMUL_CAP = "Formul";
            public const string USECASE_FORMUL_COL = "FORMUL_";
            public const string USECASE_IMAGE1_CAP = "Image1";
            public const string USECASE_IMAGE1_COL = "IMAGE1_";
            public const string USECASE_IMAGE2_CAP = "Image2";
            public const string USECASE_IMAGE2_COL = "IMAGE2_";
            public const string USECASE_LABEL_CAP = "Label";
            public const string USECASE_LABEL_COL = "LABEL_";
            public const string USECASE_NODO_CAP = "Nodo";
            public const string USECASE_NODO_COL = "NODO_";
            public const string USECASE_OCULTA_CAP = "Oculta";
            public const string USECASE_OCULTA_COL = "OCULTA_";
            public const string USECASE_PARAME_CAP = "Parame";
            public const string USECASE_PARAME_COL = "PARAME_";
            public const string USECASE_RAMA_CAP = "Rama";
            public const string USECASE_RAMA_COL = "RAMA_";
            public const string USECASE_WEBMNU_CAP = "Webmnu";
            public const string USECASE_WEBMNU_COL = "WEBMNU_";
            public const string USECASE_WEBURL_CAP = "Weburl";
            public const string USECASE_WEBURL_COL = "WEBURL_";
            public const string USUARIOS_ACTIVO_CAP = "Activo";
            public const string USUARIOS_ACTIVO_COL = "ACTIVO_";
            public const string USUARIOS_AREA_CAP = "Area";
            public const string USUARIOS_AREA_COL = "AREA_";
            public const string USUARIOS_CLAVE_CAP = "Clave";
            public const string USUARIOS_CLAVE_COL = "CLAVE_";
            public const string USUARIOS_DEPOSI_CAP = "Deposi";
            public const string USUARIOS_DEPOSI_COL = "DEPOSI_";
            public const string USUARIOS_EMAIL_CAP = "Email";
            public const string USUARIOS_EMAIL_COL = "EMAIL_";
            public const string USUARIOS_ESROOT_CAP = "Esroot";
            public const string USUARIOS_ESROOT_COL = "ESROOT_";
            public const string USUARIOS_HABILI_CAP = "Habili";
            public const string USUARIOS_HABILI_COL = "HABILI_";
            public const string USUARIOS_LOGIN_CAP = "Login";
            public const string USUARIOS_LOGIN_COL = "LOGIN_";
            /// <summary>
            /// Multi-word columns keep their words in a spaced caption: MFA_FECHA_ALTA_ gives "Mfa
            /// fecha alta", the same rule FN applies to CATEGORY_ID_.
            /// </summary>
            public const string USUARIOS_MFA_FECHA_ALTA_CAP = "Mfa fecha alta";
            public const string USUARIOS_MFA_FECHA_ALTA_COL = "MFA_FECHA_ALTA_";
            public const string USUARIOS_MFA_FORZAR_REENROL_CAP = "Mfa forzar reenrol";
            public const string USUARIOS_MFA_FORZAR_REENROL_COL = "MFA_FORZAR_REENROL_";
            public const string USUARIOS_MFA_HABILITADO_CAP = "Mfa habilitado";
            public const string USUARIOS_MFA_HABILITADO_COL = "MFA_HABILITADO_";
            public const string USUARIOS_MFA_SECRET_CAP = "Mfa secret";
            public const string USUARIOS_MFA_SECRET_COL = "MFA_SECRET_";
            public const string USUARIOS_MFA_ULTIMO_CONTADOR_CAP = "Mfa ultimo contador";
            public const string USUARIOS_MFA_ULTIMO_CONTADOR_COL = "MFA_ULTIMO_CONTADOR_";
            public const string USUARIOS_NOMBRE_CAP = "Nombre";
            public const string USUARIOS_NOMBRE_COL = "NOMBRE_";
            public const string USUARIOS_NUMERO_CAP = "Numero";
            public const string USUARIOS_NUMERO_COL = "NUMERO_";
            public const string USUARIOS_PATH_CAP = "Path";
            public const string USUARIOS_PATH_COL = "PATH_";
            public const string USUARIOS_PTOVTA_CAP = "Ptovta";
            public const string USUARIOS_PTOVTA_COL = "PTOVTA_";
            public const string USUARIOS_UNINEG_CAP = "Unineg";
            public const string USUARIOS_UNINEG_COL = "UNINEG_";
            public const string USUARIOS_URL_CAP = "Url";
            public const string USUARIOS_URL_COL = "URL_";
        }
        /// <summary>
        /// A wrapper whose only member is the nested class aI.
        /// </summary>
        internal static class Glo
        {
            /// <summary>
            /// Caption and column pairs in which the plain member holds the caption and the
            /// underscored one the column (CENCOS "Cencos", CENCOS_ "CENCOS_"). It also holds table
            /// names such as TIPOMOV and three type names.
            /// </summary>
            internal static class aI
            {
                public const string BV = "System.Boolean";
                public const string CANTDECPESO = "Cantdecpeso";
                public const string CANTDECPESO_ = "CANTDECPESO_";
                public const string CENCOS = "Cencos";
                public const string CENCOS_ = "CENCOS_";
                public const string COLOR = "Color";
                public const string COLOR_ = "COLOR_";
                public const string CTAEGR = "Ctaegr";
                public const string CTAEGR_ = "CTAEGR_";
                public const string CTAING = "Ctaing";
                public const string CTAING_ = "CTAING_";
                public const string CTRVIG = "Ctrvig";
                public const string CTRVIG_ = "CTRVIG_";
                public const string DEBAJA = "Debaja";
                public const string DEBAJA_ = "DEBAJA_";
                public const string DESACT = "Desact";
                public const string DESACT_ = "DESACT_";
                public const string DESCRI = "Descri";
                public const string DESCRI_ = "DESCRI_";
                public const string ENGRUPO = "Engrupo";
                public const string ENGRUPO_ = "ENGRUPO_";
                public const string FORMATOCUENTA = "FORMATOCUENTA";
                /// <summary>
                /// GT holds System.Int16, BV System.Boolean and SY System.String; these three are
                /// the only type names in aI.
                /// </summary>
                public const string GT = "System.Int16";
                public const string LARCAN = "Larcan";
                public const string LARCAN_ = "LARCAN_";
                public const string LARPES = "Larpes";
                public const string LARPES_ = "LARPES_";
                public const string LARPRE = "Larpre";
                public const string LARPRE_ = "LARPRE_";
                public const string LARTOT = "Lartot";
                public const string LARTOT_ = "LARTOT_";
                public const string LCODPR = "Lcodpr";
                public const string LCODPR_ = "LCODPR_";
                public const string LDIGVE = "Ldigve";
                public const string LDIGVE_ = "LDIGVE_";
                public const string LFECEL = "Lfecel";
                public const string LFECEL_ = "LFECEL_";
                public const string LFECVE = "Lfecve";
                public const string LFECVE_ = "LFECVE_";
                /// <summary>
                /// LISTATABLAS, like FORMATOCUENTA, PROPFORMATO, PROPLISTA and TABLEREL, holds its
                /// own name with no trailing underscore.
                /// </summary>
                public const string LISTATABLAS = "LISTATABLAS";
                public const string LNUSER = "Lnuser";
                public const string LNUSER_ = "LNUSER_";
                public const string MODEL2 = "Model2";
                public const string MODEL2_ = "MODEL2_";
                public const string MODELO = "Modelo";
                public const string MODELO_ = "MODELO_";
                public const string NAD = "";
                public const string NOMBRE = "Nombre";
                public const string NOMBRE_ = "NOMBRE_";
                public const string NUMERO = "Numero";
                public const string NUMERO_ = "NUMERO_";
                public const string PRINCI = "Princi";
                public const string PRINCI_ = "PRINCI_";
                public const string PROPFORMATO = "PROPFORMATO";
                public const string PROPLISTA = "PROPLISTA";
                public const string SENSQL = "Sensql";
                public const string SENSQL_ = "SENSQL_";
                public const string SUMCOB = "Sumcob";
                public const string SUMCOB_ = "SUMCOB_";
                public const string SY = "System.String";
                public const string TABLA = "Tabla";
                public const string TABLA_ = "TABLA_";
                public const string TABLEREL = "TABLEREL";
                public const string TIPOMOV = "TIPOMOV";
                public const string TIPOPLANCUENTA = "TIPOPLANCUENTA";
                public const string TIPOSARANCELES = "TIPOSARANCELES";
                public const string TIPOSCODBARRA = "TIPOSCODBARRA";
                public const string TIPOSCODRET = "TIPOSCODRET";
                public const string TIPOSLAYOUT = "TIPOSLAYOUT";
                public const string TIPOS_CONTRATOS = "TIPOS_CONTRATOS";
                public const string TIPOS_DESCUENTOS = "TIPOS_DESCUENTOS";
                public const string TIPOS_PROYECTOS = "TIPOS_PROYECTOS";
                public const string TIPO_CASH = "TIPO_CASH";
                public const string UBICAN = "Ubican";
                public const string UBICAN_ = "UBICAN_";
                public const string UBIPES = "Ubipes";
                public const string UBIPES_ = "UBIPES_";
                public const string UBIPRE = "Ubipre";
                public const string UBIPRE_ = "UBIPRE_";
                public const string UCODPR = "Ucodpr";
                public const string UCODPR_ = "UCODPR_";
                public const string UDIGVE = "Udigve";
                public const string UDIGVE_ = "UDIGVE_";
                public const string UFECEL = "Ufecel";
                public const string UFECEL_ = "UFECEL_";
                public const string UFECVE = "Ufecve";
                public const string UFECVE_ = "UFECVE_";
                public const string UNUSER = "Unuser";
                public const string UNUSER_ = "UNUSER_";
            }
        }
        /// <summary>
        /// Decimal column that shares its type with DESDE. HASTA_NAME below repeats "HASTA_".
        /// </summary>
        internal static class HASTA
        {
            public const string Caption = "Hasta";
            public const string Nombre = "HASTA_";
            public const string Type = "System.Decimal";
        }
        protected const string HASTA_NAME = "HASTA_";
        protected const string IMPRIM_NAME = "IMPRIM_";
        /// <summary>
        /// INT16 and INT32 are protected copies of the 16-bit and 32-bit type names.
        /// </summary>
        protected const string INT16 = "System.Int16";
        protected const string INT32 = "System.Int32";
        /// <summary>
        /// NAME_ column strings plus names without an underscore, such as EMPRESAS and
        /// EQUIVALENCIAS. Members are in alphabetical order, so the two kinds are mixed together.
        /// </summary>
        internal static class Ind
        {
            public const string BARRIO_ = "BARRIO_";
            public const string CAMPFO_ = "CAMPFO_";
            public const string CANTID_ = "CANTID_";
            public const string CAUSA_ = "CAUSA_";
            public const string CODIGO_ = "CODIGO_";
            public const string CODPOS_ = "CODPOS_";
            public const string CONGAN_ = "CONGAN_";
            public const string CUIT_ = "CUIT_";
            public const string DENOMI_ = "DENOMI_";
            public const string DESCRI_ = "DESCRI_";
            public const string DOMICI_ = "DOMICI_";
            public const string EMPRESAS = "EMPRESAS";
            public const string ENCUESTAOR = "ENCUESTAOR";
            public const string ENTRADAEXPORTACIONES = "ENTRADAEXPORTACIONES";
            public const string EQUIPOS_POSNET = "EQUIPOS_POSNET";
            public const string EQUIVALENCIAS = "EQUIVALENCIAS";
            public const string EQUIXMODELO = "EQUIXMODELO";
            public const string ESTADOSCHEQUES = "ESTADOSCHEQUES";
            public const string ESTADOSDESPACHOS = "ESTADOSDESPACHOS";
            public const string FAX_ = "FAX_";
            public const string FECALT_ = "FECALT_";
            public const string GRUPO_ = "GRUPO_";
            public const string HABILI_ = "HABILI_";
            public const string IDENTI_ = "IDENTI_";
            public const string IDGRUP_ = "IDGRUP_";
            public const string INGBRU_ = "INGBRU_";
            public const string KEY_ = "KEY_";
            public const string LOCALI_ = "LOCALI_";
            public const string MAIL_ = "MAIL_";
            public const string MARCA_ = "MARCA_";
            public const string MODELO_ = "MODELO_";
            public const string MUNICI_ = "MUNICI_";
            public const string NOMBRE_ = "NOMBRE_";
            public const string NOMGRU_ = "NOMGRU_";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMEXP_ = "NUMEXP_";
            public const string OBSERV_ = "OBSERV_";
            public const string OPCION_ = "OPCION_";
            public const string ORDEN_ = "ORDEN_";
            public const string PLANTI_ = "PLANTI_";
            public const string REGGAN_ = "REGGAN_";
            public const string REGIBR_ = "REGIBR_";
            public const string REGIVA_ = "REGIVA_";
            public const string REPRES_ = "REPRES_";
            public const string TABLAFO_ = "TABLAFO_";
            public const string TELEFO_ = "TELEFO_";
            public const string TIPO_ = "TIPO_";
            public const string VALDEF_ = "VALDEF_";
            public const string WWW_ = "WWW_";
        }
        /// <summary>
        /// Each column has a name member and a caption member. The caption suffix is spelt _Cap for
        /// most columns and _CAP for FECALT_, and because C# identifiers are case-sensitive,
        /// FECALT_Cap does not exist. _Tabla holds "INTELLIREPORT".
        /// </summary>
        internal static class IntelliReportCampos
        {
            public const string DESCRI_ = "DESCRI_";
            public const string DESCRI_Cap = "Descri";
            public const string FECALT_ = "FECALT_";
            public const string FECALT_CAP = "Fecalt";
            public const string NUMINT_ = "NUMINT_";
            public const string NUMINT_Cap = "Numint";
            public const string REPORT_ = "REPORT_";
            public const string REPORT_Cap = "Report";
            public const string USUARI_ = "USUARI_";
            public const string USUARI_Cap = "Usuari";
            public const string _Tabla = "INTELLIREPORT";
        }
        /// <summary>
        /// Three column pairs plus _Tabla "INTERNACIONAL"; the captions use the _Cap suffix
        /// throughout.
        /// </summary>
        internal static class InternacionalCampos
        {
            public const string CODIGO_ = "CODIGO_";
            public const string CODIGO_Cap = "Codigo";
            public const string PAIS_ = "PAIS_";
            public const string PAIS_Cap = "Pais";
            public const string VALOR_ = "VALOR_";
            public const string VALOR_Cap = "Valor";
            public const string _Tabla = "INTERNACIONAL";
        }
        protected const string KEY = "KEY";
        /// <summary>
        /// Decimal column. KGCARE through KGVIVO share this form, each caption being the name
        /// without its trailing underscore and with only its first letter in capitals.
        /// </summary>
        internal static class KGCARE
        {
            public const string Caption = "Kgcare";
            public const string Nombre = "KGCARE_";
            public const string Type = "System.Decimal";
        }
        internal static class KGCORT
        {
            public const string Caption = "Kgcort";
            public const string Nombre = "KGCORT_";
            public const string Type = "System.Decimal";
        }
        internal static class KGCOST
        {
            public const string Caption = "Kgcost";
            public const string Nombre = "KGCOST_";
            public const string Type = "System.Decimal";
        }
        internal static class KGENT
        {
            public const string Caption = "Kgent";
            public const string Nombre = "KGENT_";
            public const string Type = "System.Decimal";
        }
        internal static class KGOBT
        {
            public const string Caption = "Kgobt";
            public const string Nombre = "KGOBT_";
            public const string Type = "System.Decimal";
        }
        internal static class KGPIER
        {
            public const string Caption = "Kgpier";
            public const string Nombre = "KGPIER_";
            public const string Type = "System.Decimal";
        }
        internal static class KGVIVO
        {
            public const string Caption = "Kgvivo";
            public const string Nombre = "KGVIVO_";
            public const string Type = "System.Decimal";
        }
        /// <summary>
        /// Captions only, keyed by words. The value is what matters: NUMERO holds "Numint" and
        /// OBSERVACIONES holds "Observ".
        /// </summary>
        internal static class L
        {
            public const string ARCHIVO = "Archiv";
            public const string CONFIG = "Config";
            public const string CUIT = "Cuit";
            public const string ESTADO = "Estado";
            public const string EXPORT = "Export";
            public const string FECHA = "Fecha";
            public const string HORA = "Hora";
            public const string NOMBRE = "Nombre";
            public const string NUMERO = "Numint";
            public const string OBSERVACIONES = "Observ";
            public const string TAREA = "Tarea";
            public const string TIPO = "Tipo";
            public const string VALPK = "Valpk";
        }
        protected const string LABEL_NAME = "LABEL_";
        protected const string LLAVE = "LLAVE";
        /// <summary>
        /// Three column pairs plus _Tabla "LETRAS", with captions under _Cap.
        /// </summary>
        internal static class LetrasCampos
        {
            public const string EMITE_ = "EMITE_";
            public const string EMITE_Cap = "Emite";
            public const string LETRA_ = "LETRA_";
            public const string LETRA_Cap = "Letra";
            public const string RECIBE_ = "RECIBE_";
            public const string RECIBE_Cap = "Recibe";
            public const string _Tabla = "LETRAS";
        }
        /// <summary>
        /// Captions keyed by lower-case or camel-case words whose spelling does not follow the
        /// values. codigo holds "Tipo", codBarras holds "Codigo" and observacion holds "Descri";
        /// usuario holds "Usuario" while usuarios holds "Usuari".
        /// </summary>
        internal static class Leyenda
        {
            public const string DNI = "Dni";
            public const string afecta_iva = "Afeiva";
            public const string cantidad = "Cantid";
            public const string chekea = "Chekea";
            public const string chofer = "Numcho";
            public const string codBarras = "Codigo";
            public const string codigo = "Tipo";
            public const string contra = "Contra";
            public const string cuenta = "Cuenta";
            public const string deposito = "Deposi";
            public const string diferencia = "Difere";
            public const string domicilio = "Domici";
            public const string eMail = "Mail";
            public const string fecnac = "Fecnac";
            public const string formula = "Formul";
            public const string insumo = "Codins";
            public const string legajo = "Legajo";
            public const string libro_iva = "Libiva";
            public const string nombre = "Nombre";
            public const string numero = "Numero";
            public const string numint = "Numint";
            public const string observacion = "Descri";
            public const string opcion = "Opcion";
            public const string operacion = "Numtra";
            public const string perceptiones = "Percep";
            public const string porcentaje = "Porcen";
            public const string proceso = "Numpro";
            public const string signo = "Signo";
            public const string sistemas = "Sistem";
            public const string stockFisico = "Stkfis";
            public const string stockReal = "Stkrel";
            public const string suma = "Sumpre";
            public const string usuario = "Usuario";
            public const string usuarios = "Usuari";
            public const string vehiculo = "Vehdef";
        }
        /// <summary>
        /// Ten column pairs plus _Tabla "LISTAPRECIOS", the same text
        /// Sistema.Tablas.LISTAPRECIOS.ToString() gives. DIAVEN_ uses the _CAP spelling while the
        /// others use _Cap, so each must be typed as shown.
        /// </summary>
        internal static class ListaPreciosCampos
        {
            public const string CATEGO_ = "CATEGO_";
            public const string CATEGO_Cap = "Catego";
            public const string DESCRI_ = "DESCRI_";
            public const string DESCRI_Cap = "Descri";
            public const string DIAVEN_ = "DIAVEN_";
            public const string DIAVEN_CAP = "Diaven";
            public const string EXCLUS_ = "EXCLUS_";
            public const string EXCLUS_Cap = "Exclus";
            public const string FACSUB_ = "FACSUB_";
            public const string FACSUB_Cap = "Facsub";
            public const string FACTOR_ = "FACTOR_";
            public const string FACTOR_Cap = "Factor";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMERO_Cap = "Numero";
            public const string SOLOPRE_ = "SOLOPRE_";
            public const string SOLOPRE_Cap = "Solopre";
            public const string VALDES_ = "VALDES_";
            public const string VALDES_Cap = "Valdes";
            public const string VALHAS_ = "VALHAS_";
            public const string VALHAS_Cap = "Valhas";
            public const string _Tabla = "LISTAPRECIOS";
        }
        /// <summary>
        /// Five column pairs plus _Tabla "LOCALIDADES".
        /// </summary>
        internal static class LocalidadesCampos
        {
            public const string CODPOS_ = "CODPOS_";
            public const string CODPOS_Cap = "Codpos";
            public const string NOMBRE_ = "NOMBRE_";
            public const string NOMBRE_Cap = "Nombre";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMERO_Cap = "Numero";
            public const string PAIS_ = "PAIS_";
            public const string PAIS_Cap = "Pais";
            public const string PROVIN_ = "PROVIN_";
            public const string PROVIN_Cap = "Provin";
            public const string _Tabla = "LOCALIDADES";
        }
        /// <summary>
        /// Two column pairs plus _Tabla "LOCK_REQUEST". FECHA_ uses the _CAP suffix and REQUESTID_
        /// uses _Cap.
        /// </summary>
        internal static class LockRequestCampos
        {
            public const string FECHA_ = "FECHA_";
            public const string FECHA_CAP = "Fecha";
            public const string REQUESTID_ = "REQUESTID_";
            public const string REQUESTID_Cap = "Requestid";
            public const string _Tabla = "LOCK_REQUEST";
        }
        /// <summary>
        /// Eight column pairs whose suffix spelling mixes _CAP and _Cap. TRANSPORTE_ and VEHICULO_
        /// are longer than six letters, with captions "Transporte" and "Vehiculo".
        /// </summary>
        internal static class LogrepartosCampos
        {
            public const string CHOFER_ = "CHOFER_";
            public const string CHOFER_Cap = "Chofer";
            public const string ESTADO_ = "ESTADO_";
            public const string ESTADO_CAP = "Estado";
            public const string FECHA_ = "FECHA_";
            public const string FECHA_CAP = "Fecha";
            public const string HORA_ = "HORA_";
            public const string HORA_CAP = "Hora";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMERO_Cap = "Numero";
            public const string OBSERV_ = "OBSERV_";
            public const string OBSERV_CAP = "Observ";
            public const string TRANSPORTE_ = "TRANSPORTE_";
            public const string TRANSPORTE_Cap = "Transporte";
            public const string USUARI_ = "USUARI_";
            public const string USUARI_Cap = "Usuari";
            public const string VEHICULO_ = "VEHICULO_";
            public const string VEHICULO_CAP = "Vehiculo";
            public const string _Tabla = "LOGREPARTOS";
        }
        /// <summary>
        /// Two column pairs plus _Tabla "LUGAR_CARGA", a name with an inner underscore but no
        /// trailing one.
        /// </summary>
        internal static class LugarCargaCampos
        {
            public const string NOMBRE_ = "NOMBRE_";
            public const string NOMBRE_Cap = "Nombre";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMERO_Cap = "Numero";
            public const string _Tabla = "LUGAR_CARGA";
        }
        /// <summary>
        /// Inside Tabla, MARCA names this column descriptor, whose Nombre is "MARCA_". The enum
        /// member Sistema.Tablas.MARCA is a different symbol, and its ToString() gives "MARCA"
        /// without the underscore, so the two strings are not interchangeable.
        /// </summary>
        internal static class MARCA
        {
            public const string Caption = "Marca";
            public const string Nombre = "MARCA_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// Int32 column, caption "Media".
        /// </summary>
        internal static class MEDIA
        {
            public const string Caption = "Media";
            public const string Nombre = "MEDIA_";
            public const string Type = "System.Int32";
        }
        /// <summary>
        /// MERMKG and MERMPC are two decimal columns in the usual three-part form.
        /// </summary>
        internal static class MERMKG
        {
            public const string Caption = "Mermkg";
            public const string Nombre = "MERMKG_";
            public const string Type = "System.Decimal";
        }
        internal static class MERMPC
        {
            public const string Caption = "Mermpc";
            public const string Nombre = "MERMPC_";
            public const string Type = "System.Decimal";
        }
        /// <summary>
        /// MONTO_NAME is a NAME_ string. MaestroClave after it is the protected copy of the
        /// "MaestroClave" text held by several nested classes.
        /// </summary>
        protected const string MONTO_NAME = "MONTO_";
        protected const string MaestroClave = "MaestroClave";
        /// <summary>
        /// One more nested holder of "MaestroClave". Inside Tabla, this class's member and the
        /// protected constant of the same name are reached as MaestroGanancias.MaestroClave and
        /// MaestroClave.
        /// </summary>
        internal static class MaestroGanancias
        {
            public const string MaestroClave = "MaestroClave";
        }
        /// <summary>
        /// Captions keyed by the column word without its underscore. Multi-word keys become spaced
        /// captions, so JSON_MODEL_POST gives "Json model post". Many keys line up with Campos, so
        /// Mensajes.ACTIVO, "Activo", goes with Campos.ACTIVO__, "ACTIVO_".
        /// </summary>
        internal static class Mensajes
        {
            public const string ACTIVO = "Activo";
            public const string ARTICU = "Articu";
            public const string CATEGO = "Catego";
            public const string COMBEXP = "Combexp";
            public const string CONCHK = "Conchk";
            public const string CRON = "Cron";
            public const string CUENTA = "Cuenta";
            public const string DESCRI = "Descri";
            public const string EDICAM = "Edicam";
            public const string ETAPA1 = "Etapa1";
            public const string ETAPA2 = "Etapa2";
            public const string FAMILI = "Famili";
            public const string FASTRE = "Fastre";
            public const string GENRET = "Genret";
            public const string HBOTTO = "Hbotto";
            public const string HLEFT = "Hleft";
            public const string HRIGHT = "Hright";
            public const string HTOP = "Htop";
            public const string ISMODI = "Ismodi";
            public const string JSON_MODEL_POST = "Json model post";
            public const string JSON_POST_LOGIN = "Json post login";
            public const string KEY_HEADER_TOKEN = "Key header token";
            public const string MARCA = "Marca";
            public const string NOMBRE = "Nombre";
            public const string NUMERO = "Numero";
            public const string NUMINT = "Numint";
            public const string ORDEN = "Orden";
            public const string ORIENT = "Orient";
            public const string PARBT1 = "Parbt1";
            public const string PARBT2 = "Parbt2";
            public const string PARBT3 = "Parbt3";
            public const string PARCON = "Parcon";
            public const string PARNOC = "Parnoc";
            public const string POSSQL1 = "Possql1";
            public const string POSSQL2 = "Possql2";
            public const string POSSQL3 = "Possql3";
            public const string PRESQL1 = "Presql1";
            public const string PRESQL2 = "Presql2";
            public const string PRESQL3 = "Presql3";
            public const string QUESTPDF = "Questpdf";
            public const string ROWS_PER_PAGE = "Rows per page";
            public const string RPTXML = "Rptxml";
            public const string SISTEMA = "Sistema";
            public const string SQLBT1 = "Sqlbt1";
            public const string SQLBT2 = "Sqlbt2";
            public const string SQLBT3 = "Sqlbt3";
            public const string TABLA = "Tabla";
            public const string TIPCOM = "Tipcom";
            public const string TIPHOJ = "Tiphoj";
            public const string TIPIMP = "Tipimp";
            public const string TIPREP = "Tiprep";
            public const string URL_POST_LOGIN = "Url post login";
            public const string URL_POST_TABLE = "Url post table";
        }
        /// <summary>
        /// MsgAuxi holds its own name.
        /// </summary>
        protected const string MsgAuxi = "MsgAuxi";
        /// <summary>
        /// NIVCAR, NIVCOR and NIVPIE are three string columns in the same three-part form.
        /// </summary>
        internal static class NIVCAR
        {
            public const string Caption = "Nivcar";
            public const string Nombre = "NIVCAR_";
            public const string Type = "System.String";
        }
        internal static class NIVCOR
        {
            public const string Caption = "Nivcor";
            public const string Nombre = "NIVCOR_";
            public const string Type = "System.String";
        }
        internal static class NIVPIE
        {
            public const string Caption = "Nivpie";
            public const string Nombre = "NIVPIE_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// String column. Here NOMBRE is the descriptor class, distinct from the many NOMBRE_
        /// string members in other nested classes.
        /// </summary>
        internal static class NOMBRE
        {
            public const string Caption = "Nombre";
            public const string Nombre = "NOMBRE_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// String column, caption "Nrotro".
        /// </summary>
        internal static class NROTRO
        {
            public const string Caption = "Nrotro";
            public const string Nombre = "NROTRO_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// NUMCON_NAME and NUMCURVA_NAME are NAME_ strings; NUMERICO below them has no trailing
        /// underscore.
        /// </summary>
        protected const string NUMCON_NAME = "NUMCON_";
        protected const string NUMCURVA_NAME = "NUMCURVA_";
        protected const string NUMERICO = "NUMERICO";
        /// <summary>
        /// Int16 column, so the largest value it can describe is 32767. NUMERO_NAME below repeats
        /// its Nombre.
        /// </summary>
        internal static class NUMERO
        {
            public const string Caption = "Numero";
            public const string Nombre = "NUMERO_";
            public const string Type = "System.Int16";
        }
        protected const string NUMERO_NAME = "NUMERO_";
        /// <summary>
        /// NUMINT_CAPTION and NUMINT_NAME are the caption and name of one column, "Numint" and
        /// "NUMINT_", the same split the descriptor classes use.
        /// </summary>
        protected const string NUMINT_CAPTION = "Numint";
        protected const string NUMINT_NAME = "NUMINT_";
        protected const string NUMRET_NAME = "NUMRET_";
        protected const string OBSERV_NAME = "OBSERV_";
        /// <summary>
        /// Int16 column. ORDEN_NAME repeats its Nombre, while ORDENLISTA is a key with no
        /// underscore.
        /// </summary>
        internal static class ORDEN
        {
            public const string Caption = "Orden";
            public const string Nombre = "ORDEN_";
            public const string Type = "System.Int16";
        }
        protected const string ORDENLISTA = "ORDENLISTA";
        protected const string ORDEN_NAME = "ORDEN_";
        /// <summary>
        /// String column. GENERALES holds "ORIGEN_" and "Origen" for this same column under swapped
        /// member names.
        /// </summary>
        internal static class ORIGEN
        {
            public const string Caption = "Origen";
            public const string Nombre = "ORIGEN_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// A table set in the _Const form. _Name holds the table name, column members end in an
        /// underscore, and each caption sits under _Cap_ plus the column member's name, so
        /// _Cap_GRUPO_ is "Grupo".
        /// </summary>
        internal static class PERGRUPO_Const
        {
            public const string CASOUS_ = "CASOUS_";
            public const string GRUPO_ = "GRUPO_";
            public const string _Cap_CASOUS_ = "Casous";
            public const string _Cap_GRUPO_ = "Grupo";
            public const string _Name = "PERGRUPO";
        }
        /// <summary>
        /// Same _Const form for "PERUSUARIOS". CASOUS_ appears in both this class and
        /// PERGRUPO_Const with the same text.
        /// </summary>
        internal static class PERUSUARIOS_Const
        {
            public const string CASOUS_ = "CASOUS_";
            public const string HABILI_ = "HABILI_";
            public const string USUARI_ = "USUARI_";
            public const string _Cap_CASOUS_ = "Casous";
            public const string _Cap_HABILI_ = "Habili";
            public const string _Cap_USUARI_ = "Usuari";
            public const string _Name = "PERUSUARIOS";
        }
        /// <summary>
        /// Fifteen column pairs in the _Const form for "PESAJES". Captions drop the underscore and
        /// lower all letters but the first, so FECBRU_ gives "Fecbru".
        /// </summary>
        internal static class PESAJES_Const
        {
            public const string ANULAD_ = "ANULAD_";
            public const string BRUTO_ = "BRUTO_";
            public const string CODART_ = "CODART_";
            public const string CTACTE_ = "CTACTE_";
            public const string FECBRU_ = "FECBRU_";
            public const string FECTAR_ = "FECTAR_";
            public const string HORBRU_ = "HORBRU_";
            public const string HORTAR_ = "HORTAR_";
            public const string LUGCAR_ = "LUGCAR_";
            public const string NUMCHO_ = "NUMCHO_";
            public const string NUMINT_ = "NUMINT_";
            public const string NUMREM_ = "NUMREM_";
            public const string NUMTRA_ = "NUMTRA_";
            public const string NUMVEH_ = "NUMVEH_";
            public const string TARA_ = "TARA_";
            public const string _Cap_ANULAD_ = "Anulad";
            public const string _Cap_BRUTO_ = "Bruto";
            public const string _Cap_CODART_ = "Codart";
            public const string _Cap_CTACTE_ = "Ctacte";
            public const string _Cap_FECBRU_ = "Fecbru";
            public const string _Cap_FECTAR_ = "Fectar";
            public const string _Cap_HORBRU_ = "Horbru";
            public const string _Cap_HORTAR_ = "Hortar";
            public const string _Cap_LUGCAR_ = "Lugcar";
            public const string _Cap_NUMCHO_ = "Numcho";
            public const string _Cap_NUMINT_ = "Numint";
            public const string _Cap_NUMREM_ = "Numrem";
            public const string _Cap_NUMTRA_ = "Numtra";
            public const string _Cap_NUMVEH_ = "Numveh";
            public const string _Cap_TARA_ = "Tara";
            public const string _Name = "PESAJES";
        }
        /// <summary>
        /// PICKING_CONTA_Const, PICKING_NOCON_Const and PICKING_USER_Const each hold two columns,
        /// and each has NROPIC_ as one of them.
        /// </summary>
        internal static class PICKING_CONTA_Const
        {
            public const string ASIENT_ = "ASIENT_";
            public const string NROPIC_ = "NROPIC_";
            public const string _Cap_ASIENT_ = "Asient";
            public const string _Cap_NROPIC_ = "Nropic";
            public const string _Name = "PICKING_CONTA";
        }
        /// <summary>
        /// Six column pairs for "PICKING". ESTADO_ here is a column name, while
        /// PICKING_ESTADOS_Const names a separate table.
        /// </summary>
        internal static class PICKING_Const
        {
            public const string ESTADO_ = "ESTADO_";
            public const string FECHA_ = "FECHA_";
            public const string HORA_ = "HORA_";
            public const string NUMINT_ = "NUMINT_";
            public const string OBSERV_ = "OBSERV_";
            public const string ORDEN_ = "ORDEN_";
            public const string _Cap_ESTADO_ = "Estado";
            public const string _Cap_FECHA_ = "Fecha";
            public const string _Cap_HORA_ = "Hora";
            public const string _Cap_NUMINT_ = "Numint";
            public const string _Cap_OBSERV_ = "Observ";
            public const string _Cap_ORDEN_ = "Orden";
            public const string _Name = "PICKING";
        }
        /// <summary>
        /// Two column pairs plus the table name "PICKING_ESTADOS".
        /// </summary>
        internal static class PICKING_ESTADOS_Const
        {
            public const string NOMBRE_ = "NOMBRE_";
            public const string NUMERO_ = "NUMERO_";
            public const string _Cap_NOMBRE_ = "Nombre";
            public const string _Cap_NUMERO_ = "Numero";
            public const string _Name = "PICKING_ESTADOS";
        }
        internal static class PICKING_NOCON_Const
        {
            public const string NOCONT_ = "NOCONT_";
            public const string NROPIC_ = "NROPIC_";
            public const string _Cap_NOCONT_ = "Nocont";
            public const string _Cap_NROPIC_ = "Nropic";
            public const string _Name = "PICKING_NOCON";
        }
        internal static class PICKING_USER_Const
        {
            public const string NROPIC_ = "NROPIC_";
            public const string USUARI_ = "USUARI_";
            public const string _Cap_NROPIC_ = "Nropic";
            public const string _Cap_USUARI_ = "Usuari";
            public const string _Name = "PICKING_USER";
        }
        /// <summary>
        /// Eleven column pairs for "PLANCOMISION". FORMU1_ and FORMU2_ have the same values as in
        /// EnumVENDEDORES.
        /// </summary>
        internal static class PLANCOMISION_Const
        {
            public const string CLIENT_ = "CLIENT_";
            public const string DESCRI_ = "DESCRI_";
            public const string FORMU1_ = "FORMU1_";
            public const string FORMU2_ = "FORMU2_";
            public const string LISPRE_ = "LISPRE_";
            public const string NUMERO_ = "NUMERO_";
            public const string PRIORI_ = "PRIORI_";
            public const string RUBRO_ = "RUBRO_";
            public const string SUBRUB_ = "SUBRUB_";
            public const string TIPPRO_ = "TIPPRO_";
            public const string VENDED_ = "VENDED_";
            public const string _Cap_CLIENT_ = "Client";
            public const string _Cap_DESCRI_ = "Descri";
            public const string _Cap_FORMU1_ = "Formu1";
            public const string _Cap_FORMU2_ = "Formu2";
            public const string _Cap_LISPRE_ = "Lispre";
            public const string _Cap_NUMERO_ = "Numero";
            public const string _Cap_PRIORI_ = "Priori";
            public const string _Cap_RUBRO_ = "Rubro";
            public const string _Cap_SUBRUB_ = "Subrub";
            public const string _Cap_TIPPRO_ = "Tippro";
            public const string _Cap_VENDED_ = "Vended";
            public const string _Name = "PLANCOMISION";
        }
        /// <summary>
        /// PREKG and PREKM are decimal columns in the three-part form.
        /// </summary>
        internal static class PREKG
        {
            public const string Caption = "Prekg";
            public const string Nombre = "PREKG_";
            public const string Type = "System.Decimal";
        }
        internal static class PREKM
        {
            public const string Caption = "Prekm";
            public const string Nombre = "PREKM_";
            public const string Type = "System.Decimal";
        }
        /// <summary>
        /// PRIMARYK holds its own name.
        /// </summary>
        protected const string PRIMARYK = "PRIMARYK";
        /// <summary>
        /// Int32 column, caption "Produc".
        /// </summary>
        internal static class PRODUC
        {
            public const string Caption = "Produc";
            public const string Nombre = "PRODUC_";
            public const string Type = "System.Int32";
        }
        /// <summary>
        /// Two keys, each equal to its member name.
        /// </summary>
        internal static class PROPERTIES
        {
            public const string ES_CODIGO_EXTERNO = "ES_CODIGO_EXTERNO";
            public const string NAME_IN_TABLE = "NAME_IN_TABLE";
        }
        internal static class ProduARM
        {
            public const string MaestroClave = "MaestroClave";
        }
        /// <summary>
        /// ENUM and FK hold their own names.
        /// </summary>
        internal static class Propiedad
        {
            public const string ENUM = "ENUM";
            public const string FK = "FK";
        }
        /// <summary>
        /// Fifteen REF_ keys, each equal to its member name with no trailing underscore. Most
        /// repeat a clsCUENTAS column word after the prefix, as REF_CUENTA does CUENTA_;
        /// REF_CUENTAS instead repeats the table name "CUENTAS".
        /// </summary>
        protected const string REF_ACTIVI = "REF_ACTIVI";
        protected const string REF_ALIIBR = "REF_ALIIBR";
        protected const string REF_CATEGO = "REF_CATEGO";
        protected const string REF_CONGAN = "REF_CONGAN";
        protected const string REF_CUENTA = "REF_CUENTA";
        protected const string REF_CUENTAS = "REF_CUENTAS";
        protected const string REF_IDENTI = "REF_IDENTI";
        protected const string REF_LOCALI = "REF_LOCALI";
        protected const string REF_REGGAN = "REF_REGGAN";
        protected const string REF_REGIBR = "REF_REGIBR";
        protected const string REF_REGIVA = "REF_REGIVA";
        protected const string REF_TIPO = "REF_TIPO";
        protected const string REF_USUARI = "REF_USUARI";
        protected const string REF_VENDED = "REF_VENDED";
        protected const string REF_ZONA = "REF_ZONA";
        protected const string REGLON_NAME = "REGLON_";
        /// <summary>
        /// Column names paired with captions, the caption members being spelt as words, some with
        /// accented letters such as Código and Descripción. C# accepts Unicode letters in
        /// identifiers, and the values stay plain ASCII, so Código holds "Codigo".
        /// </summary>
        internal static class RS
        {
            public const string ACTIVO_ = "ACTIVO_";
            public const string ARTICU_ = "ARTICU_";
            public const string Activo = "Activo";
            public const string Artículo = "Articu";
            public const string BOLARS_ = "BOLARS_";
            public const string CAJARS_ = "CAJARS_";
            public const string CAJAS_ = "CAJAS_";
            public const string CBOLFO_ = "CBOLFO_";
            public const string CCINTA_ = "CCINTA_";
            public const string CETIQ_ = "CETIQ_";
            public const string CFONDO_ = "CFONDO_";
            public const string CODFRI_ = "CODFRI_";
            public const string CODIGO_ = "CODIGO_";
            public const string CORREF_ = "CORREF_";
            public const string COSFLE_ = "COSFLE_";
            public const string COSTO_ = "COSTO_";
            public const string CTAPA_ = "CTAPA_";
            public const string CUARTO_ = "CUARTO_";
            public const string Cantidad_de_cajas = "Cajas";
            public const string Correlativo_de_faena = "Corref";
            public const string Costo = "Costo";
            public const string Costo_de_bolsa_en_ARS = "Bolars";
            public const string Costo_de_bolsa_para_fondo = "Cbolfo";
            public const string Costo_de_caja_en_ARS = "Cajars";
            public const string Costo_de_cinta = "Ccinta";
            public const string Costo_de_etiqueta = "Cetiq";
            public const string Costo_de_flete = "Cosfle";
            public const string Costo_de_fondo = "Cfondo";
            public const string Costo_de_tapa = "Ctapa";
            public const string Cuarto_tipo = "Cuarto";
            public const string Código = "Codigo";
            public const string Código_de_faena = "Faena";
            public const string Código_de_frigorífico = "Codfri";
            public const string DESCRI_ = "DESCRI_";
            public const string DESPOS_ = "DESPOS_";
            public const string DIAENT_ = "DIAENT_";
            public const string DIAFAE_ = "DIAFAE_";
            public const string Descripción = "Descri";
            public const string Día_de_entrega = "Diaent";
            public const string Día_de_faena = "Diafae";
            public const string ESSUBP_ = "ESSUBP_";
            public const string ESTADO_ = "ESTADO_";
            public const string Es_subproducto = "Essubp";
            public const string Estado = "Estado";
            public const string FAENA_ = "FAENA_";
            /// <summary>
            /// FAE_ members hold table names, and the value can differ from the member name.
            /// FAE_DESPOS holds "FAE_DESPOSTE", FAE_DES_DET holds "FAE_DESP_DET" and FAE_DISTRI
            /// holds "FAE_DISTRIB".
            /// </summary>
            public const string FAE_BOLSAS = "FAE_BOLSAS";
            public const string FAE_CAJAS = "FAE_CAJAS";
            public const string FAE_DESPOS = "FAE_DESPOSTE";
            public const string FAE_DES_DET = "FAE_DESP_DET";
            public const string FAE_DIA_ENT = "FAE_DIAS_ENT";
            public const string FAE_DISTRI = "FAE_DISTRIB";
            public const string FAMILI_ = "FAMILI_";
            public const string FECCAR_ = "FECCAR_";
            public const string FECHA_ = "FECHA_";
            public const string FECPLA_ = "FECPLA_";
            /// <summary>
            /// FK_a, like PK_de further down, holds its own name and has no trailing underscore.
            /// </summary>
            public const string FK_a = "FK_a";
            public const string Familia = "Famili";
            public const string Fecha = "Fecha";
            public const string Fecha_de_carga = "Feccar";
            public const string Fecha_de_planificación = "Fecpla";
            public const string KGEGR_ = "KGEGR_";
            public const string KGING_ = "KGING_";
            public const string KGNOBL_ = "KGNOBL_";
            public const string KILOS_ = "KILOS_";
            public const string Kg = "Kilos";
            public const string Kg_diferencia = "Kgnobl";
            public const string Kg_egreso_despostar = "Kgegr";
            public const string Kg_en_ganado = "Kging";
            public const string Kg_merma = "Mermkg";
            public const string MEDIDA_ = "MEDIDA_";
            public const string MERMKG_ = "MERMKG_";
            public const string MERMPC_ = "MERMPC_";
            public const string MOKG_ = "MOKG_";
            public const string Mano_de_obra_x_kg = "Mokg";
            public const string Medida = "Medida";
            public const string NROREP_ = "NROREP_";
            public const string NUMERO_ = "NUMERO_";
            public const string Nro_de_reporte = "Nrorep";
            public const string Número = "Numero";
            public const string Número_de_desposte = "Despos";
            public const string PENDIE_ = "PENDIE_";
            public const string PK_de = "PK_de";
            public const string PRESEN_ = "PRESEN_";
            public const string PREUSD_ = "PREUSD_";
            public const string Pendiente = "Pendie";
            public const string Prct_merma = "Mermpc";
            public const string Precio_en_USD = "Preusd";
            public const string Presentación = "Presen";
            public const string SEMSIG_ = "SEMSIG_";
            public const string Semana_siguiente = "Semsig";
            public const string TIPBOL_ = "TIPBOL_";
            public const string TIPO_ = "TIPO_";
            public const string TIPPRO_ = "TIPPRO_";
            public const string Tabla = "Tabla";
            public const string Tipo = "Tipo";
            public const string Tipo_bolsa = "Tipbol";
            public const string Tipo_de_propósito = "Tippro";
            public const string UNIBOL_ = "UNIBOL_";
            public const string USUCAR_ = "USUCAR_";
            public const string Unidades_x_caja = "Unibol";
            public const string Usuario = "Usucar";
        }
        /// <summary>
        /// SECONDARY_KEY holds its own name; SERIAL_NAME is a NAME_ string.
        /// </summary>
        protected const string SECONDARY_KEY = "SECONDARY_KEY";
        protected const string SERIAL_NAME = "SERIAL_";
        /// <summary>
        /// String column, caption "Serie".
        /// </summary>
        internal static class SERIE
        {
            public const string Caption = "Serie";
            public const string Nombre = "SERIE_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// Boolean column, caption "Sindes".
        /// </summary>
        internal static class SINDES
        {
            public const string Caption = "Sindes";
            public const string Nombre = "SINDES_";
            public const string Type = "System.Boolean";
        }
        /// <summary>
        /// SINSTK_NAME is a NAME_ string; STRING is the protected copy of "System.String".
        /// </summary>
        protected const string SINSTK_NAME = "SINSTK_";
        protected const string STRING = "System.String";
        /// <summary>
        /// Another holder of "MaestroClave".
        /// </summary>
        internal static class SubMaestros
        {
            public const string MaestroClave = "MaestroClave";
        }
        /// <summary>
        /// Column pairs for the table held in TABLA, "DETMOVCONTABLES". Members ending in an
        /// underscore hold names and those ending in _C hold captions. The class also holds type
        /// names, the single letters S and N, and lower-case keys such as autonom and identity,
        /// each equal to its member name.
        /// </summary>
        internal static class TA
        {
            public const string AFESTK_ = "AFESTK_";
            public const string AFESTK_C = "Afestk";
            public const string ASIENT_ = "ASIENT_";
            public const string ASIENT_C = "Asient";
            public const string BOOLEAN = "System.Boolean";
            public const string CANTID_ = "CANTID_";
            public const string CANTID_C = "Cantid";
            public const string CODART_ = "CODART_";
            public const string CODART_C = "Codart";
            public const string COMISI_ = "COMISI_";
            public const string COMISI_C = "Comisi";
            public const string COSREP_ = "COSREP_";
            public const string COSREP_C = "Cosrep";
            public const string CPRSTK_ = "CPRSTK_";
            public const string CPRSTK_C = "Cprstk";
            public const string CTRASI_ = "CTRASI_";
            public const string CTRASI_C = "Ctrasi";
            public const string CTRREG_ = "CTRREG_";
            public const string CTRREG_C = "Ctrreg";
            public const string DATE = "System.DateTime";
            public const string DECIMAL = "System.Decimal";
            public const string DEPOSI_ = "DEPOSI_";
            public const string DEPOSI_C = "Deposi";
            public const string DESCPR_ = "DESCPR_";
            public const string DESCPR_C = "Descpr";
            public const string DESCRI_ = "DESCRI_";
            public const string DESCRI_C = "Descri";
            public const string DESCUE_ = "DESCUE_";
            public const string DESCUE_C = "Descue";
            public const string ESHIJO_ = "ESHIJO_";
            public const string ESHIJO_C = "Eshijo";
            public const string FECSTK_ = "FECSTK_";
            public const string FECSTK_C = "Fecstk";
            public const string GTACOM_ = "GTACOM_";
            public const string GTACOM_C = "Gtacom";
            public const string GTAVTA_ = "GTAVTA_";
            public const string GTAVTA_C = "Gtavta";
            public const string IMPINT_ = "IMPINT_";
            public const string IMPINT_C = "Impint";
            public const string INT = "System.Int32";
            public const string IVA_ = "IVA_";
            public const string IVA_C = "Iva";
            public const string LIQPRO_ = "LIQPRO_";
            public const string LIQPRO_C = "Liqpro";
            public const string LISPRE_ = "LISPRE_";
            public const string LISPRE_C = "Lispre";
            /// <summary>
            /// N and S each hold their own single letter. S is the same text as the protected YES
            /// and as ep.Si().
            /// </summary>
            public const string N = "N";
            public const string NOIMPR_ = "NOIMPR_";
            public const string NOIMPR_C = "Noimpr";
            public const string NRODES_ = "NRODES_";
            public const string NRODES_C = "Nrodes";
            public const string PRESEN_ = "PRESEN_";
            public const string PRESEN_C = "Presen";
            public const string PREUNI_ = "PREUNI_";
            public const string PREUNI_C = "Preuni";
            public const string REGLON_ = "REGLON_";
            public const string REGLON_C = "Reglon";
            public const string REGPAD_ = "REGPAD_";
            public const string REGPAD_C = "Regpad";
            public const string S = "S";
            public const string SHORT = "System.Int16";
            public const string STRDES_ = "STRDES_";
            public const string STRDES_C = "Strdes";
            public const string STRING = "System.String";
            public const string TABLA = "DETMOVCONTABLES";
            public const string UBICAR_ = "UBICAR_";
            public const string UBICAR_C = "Ubicar";
            public const string VACIO = "";
            public const string VALADI_ = "VALADI_";
            public const string VALADI_C = "Valadi";
            public const string autonom = "autonom";
            public const string buscarde = "buscarde";
            public const string db = "db";
            public const string depajustable = "depajustable";
            public const string esdato = "esdato";
            public const string identity = "identity";
            public const string lispre = "lispre";
        }
        /// <summary>
        /// Table names, each equal to its member name.
        /// </summary>
        internal static class TABLAS
        {
            public const string ARCHIVOS_TRANSAC = "ARCHIVOS_TRANSAC";
            public const string ARCHIVOS_TRANSAC_ESTADOS = "ARCHIVOS_TRANSAC_ESTADOS";
            public const string ARCHIVOS_TRANSAC_LOGS = "ARCHIVOS_TRANSAC_LOGS";
            public const string ARCHIVOS_TRANSAC_TIPOS = "ARCHIVOS_TRANSAC_TIPOS";
            public const string AREAS = "AREAS";
            public const string ARTICULOS = "ARTICULOS";
            public const string ARTICULOS_APLICACIONES = "ARTICULOS_APLICACIONES";
            public const string AT_AUTOPARTES_MODELOS = "AT_AUTOPARTES_MODELOS";
            public const string AT_AUTOPARTES_PERFILES = "AT_AUTOPARTES_PERFILES";
            public const string AT_AUTOPARTES_UNIDAD = "AT_AUTOPARTES_UNIDAD";
            public const string MONEDAS = "MONEDAS";
            public const string PRESENTACION = "PRESENTACION";
            public const string PROVEEDORES = "PROVEEDORES";
            public const string SUBRUBROS = "SUBRUBROS";
            public const string TIPOS_MOVIMIENTOS = "TIPOS_MOVIMIENTOS";
            public const string UBICACIONES = "UBICACIONES";
        }
        protected const string TALLE_NAME = "TALLE_";
        /// <summary>
        /// Column pairs with captions under a _text suffix, so CODLAB_ pairs with CODLAB_text,
        /// "Codlab". The class also holds type names; BLOB holds "System.Byte[]", the array type.
        /// </summary>
        internal static class TD
        {
            public const string BLOB = "System.Byte[]";
            public const string CODLAB_ = "CODLAB_";
            public const string CODLAB_text = "Codlab";
            public const string CONTACTO_ = "CONTACTO_";
            public const string CONTACTO_text = "Contacto";
            public const string CONVEN_ = "CONVEN_";
            public const string CONVEN_text = "Conven";
            public const string CUENTA_ = "CUENTA_";
            public const string CUENTA_text = "Cuenta";
            public const string DATA_ = "DATA_";
            public const string DATA_text = "Data";
            public const string DATETIME = "System.DateTime";
            public const string FECHAHORA_ = "FECHAHORA_";
            public const string FECHAHORA_text = "Fechahora";
            public const string INT = "System.Int32";
            public const string INTERNO_ = "INTERNO_";
            public const string INTERNO_text = "Interno";
            public const string LABORA_ = "LABORA_";
            public const string LABORA_text = "Labora";
            public const string MOVRELACION_ = "MOVRELACION_";
            public const string MOVRELACION_text = "Movrelacion";
            public const string NOMBRE_ = "NOMBRE_";
            public const string NOMBRE_text = "Nombre";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMERO_text = "Numero";
            public const string PROVEE_ = "PROVEE_";
            public const string PROVEE_text = "Provee";
            public const string ROL_ = "ROL_";
            public const string ROL_text = "Rol";
            public const string SHORT = "System.Int16";
            public const string STRING = "System.String";
            public const string TEXTO_ = "TEXTO_";
            public const string TEXTO_text = "Texto";
            public const string TIPOMEDIA_ = "TIPOMEDIA_";
            public const string TIPOMEDIA_text = "Tipomedia";
            public const string USUARIO_ = "USUARIO_";
            public const string USUARIO_text = "Usuario";
            public const string nulo_cadena = "";
        }
        protected const string TICOLUMN = "TICOLUMN";
        /// <summary>
        /// TIPCOB, TIPDES and TIPMED are string columns in the three-part form.
        /// </summary>
        internal static class TIPCOB
        {
            public const string Caption = "Tipcob";
            public const string Nombre = "TIPCOB_";
            public const string Type = "System.String";
        }
        internal static class TIPDES
        {
            public const string Caption = "Tipdes";
            public const string Nombre = "TIPDES_";
            public const string Type = "System.String";
        }
        protected const string TIPLAY_NAME = "TIPLAY_";
        internal static class TIPMED
        {
            public const string Caption = "Tipmed";
            public const string Nombre = "TIPMED_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// Int16 column; TIPO_NAME below repeats "TIPO_".
        /// </summary>
        internal static class TIPO
        {
            public const string Caption = "Tipo";
            public const string Nombre = "TIPO_";
            public const string Type = "System.Int16";
        }
        /// <summary>
        /// DAT and DATHORA both hold "System.DateTime", so the two keys give the same type.
        /// </summary>
        internal static class TIPOS
        {
            public const string BIT = "System.Boolean";
            public const string DAT = "System.DateTime";
            public const string DATHORA = "System.DateTime";
            public const string DEC = "System.Decimal";
            public const string I16 = "System.Int16";
            public const string I32 = "System.Int32";
            public const string STR = "System.String";
        }
        /// <summary>
        /// TIPO_NAME and TOTAL_NAME are NAME_ strings.
        /// </summary>
        protected const string TIPO_NAME = "TIPO_";
        protected const string TOTAL_NAME = "TOTAL_";
        /// <summary>
        /// TRACAR and TROPA are string columns in the three-part form.
        /// </summary>
        internal static class TRACAR
        {
            public const string Caption = "Tracar";
            public const string Nombre = "TRACAR_";
            public const string Type = "System.String";
        }
        internal static class TROPA
        {
            public const string Caption = "Tropa";
            public const string Nombre = "TROPA_";
            public const string Type = "System.String";
        }
        protected const string TSTR = "";
        /// <summary>
        /// Table names, each equal to its member name.
        /// </summary>
        internal static class TablaEstandar
        {
            public const string CHKCALIDAD = "CHKCALIDAD";
            public const string CHKRECEPCION = "CHKRECEPCION";
            public const string CHOFERES = "CHOFERES";
            public const string CHOXTRA = "CHOXTRA";
            public const string CHOXUSUARIO = "CHOXUSUARIO";
            public const string CODBANCOS = "CODBANCOS";
            public const string CODIGOS_CASH = "CODIGOS_CASH";
            public const string CODIGOS_RETENCIONES = "CODIGOS_RETENCIONES";
            public const string COLECTOR_DE_STOCK = "COLECTOR_DE_STOCK";
            public const string COMPOSICION_ART = "COMPOSICION_ART";
        }
        /// <summary>
        /// Table names. Members with the Tabla prefix and _01 suffix hold the bare name, so
        /// TablaFAE_TROPAS_01 holds "FAE_TROPAS"; the other members equal their values.
        /// TablaFAMILIAS_TIPO_01 holds "FAMILIAS_TIPO", the text
        /// Sistema.Tablas.FAMILIAS_TIPO.ToString() gives.
        /// </summary>
        internal static class TableNames
        {
            public const string TIENDA_ANUNCIOS = "TIENDA_ANUNCIOS";
            public const string TIPMON = "TIPMON";
            public const string TIPOASIENTOS = "TIPOASIENTOS";
            public const string TIPOCHEQUERAS = "TIPOCHEQUERAS";
            public const string TIPOCOM = "TIPOCOM";
            public const string TIPOCUEBANCO = "TIPOCUEBANCO";
            public const string TIPOCUENTA = "TIPOCUENTA";
            public const string TIPOIMAGENES = "TIPOIMAGENES";
            public const string TIPOIMPRESION = "TIPOIMPRESION";
            public const string TIPOMAQUINAS = "TIPOMAQUINAS";
            public const string TIPOMENSAJES = "TIPOMENSAJES";
            public const string TIPOMONEDAS = "TIPOMONEDAS";
            public const string TablaFAE_SUC_PARAM_01 = "FAE_SUC_PARAM";
            public const string TablaFAE_TROPAS_01 = "FAE_TROPAS";
            public const string TablaFAE_TROZADO_01 = "FAE_TROZADO";
            public const string TablaFALLAS_01 = "FALLAS";
            public const string TablaFAMILIAS_ARTICULOS_01 = "FAMILIAS_ARTICULOS";
            public const string TablaFAMILIAS_TIPO_01 = "FAMILIAS_TIPO";
            public const string TablaFORPAGOS_01 = "FORPAGOS";
            public const string TablaGANESC_01 = "GANESC";
        }
        /// <summary>
        /// Six keys. Child__ keeps its two trailing underscores in the value; the other five equal
        /// their member names with none.
        /// </summary>
        internal static class Tdr
        {
            public const string Brothe = "Brothe";
            public const string Child__ = "Child__";
            public const string Foreign = "Foreign";
            public const string Parent = "Parent";
            public const string Second = "Second";
            public const string SubPar = "SubPar";
        }
        /// <summary>
        /// Type names. Tip includes System.Single but not System.Decimal, while Tipos and
        /// TiposDatos below include Decimal and not Single.
        /// </summary>
        internal static class Tip
        {
            public const string Boolean = "System.Boolean";
            public const string DateTime = "System.DateTime";
            public const string Int16 = "System.Int16";
            public const string Int32 = "System.Int32";
            public const string Single = "System.Single";
            public const string String = "System.String";
        }
        internal static class Tipos
        {
            public const string Boolean = "System.Boolean";
            public const string DateTime = "System.DateTime";
            public const string Decimal = "System.Decimal";
            public const string Int16 = "System.Int16";
            public const string Int32 = "System.Int32";
            public const string String = "System.String";
        }
        /// <summary>
        /// The same six type names as Tipos, plus TimeSpan.
        /// </summary>
        internal static class TiposDatos
        {
            public const string Boolean = "System.Boolean";
            public const string DateTime = "System.DateTime";
            public const string Decimal = "System.Decimal";
            public const string Int16 = "System.Int16";
            public const string Int32 = "System.Int32";
            public const string String = "System.String";
            public const string TimeSpan = "System.TimeSpan";
        }
        /// <summary>
        /// Type names under DATA-prefixed keys. There is no DateTime entry, and DATACHAR holds
        /// "System.String" rather than System.Char.
        /// </summary>
        internal static class Types
        {
            public const string DATABOOL = "System.Boolean";
            public const string DATACHAR = "System.String";
            public const string DATADEC = "System.Decimal";
            public const string DATAINT32 = "System.Int32";
            public const string DATASHORT = "System.Int16";
            public const string DATASINGLE = "System.Single";
        }
        /// <summary>
        /// VALOR_NAME is a NAME_ string; XCurrencyComboBox holds its own name.
        /// </summary>
        protected const string VALOR_NAME = "VALOR_";
        protected const string XCurrencyComboBox = "XCurrencyComboBox";
        /// <summary>
        /// Maps lower-case keys to type names ("type.int" to "System.Int32") and to captions
        /// ("cuit" to "Cuit"). For each plain-word key, the value is the key with its first letter
        /// capitalised. The default comparer is case-sensitive, so XMLSQL["Cuit"] throws
        /// KeyNotFoundException; lower-case the key first or use TryGetValue. static readonly
        /// blocks reassigning the field, not editing its entries. An index initializer uses the
        /// setter, so a repeated key would overwrite rather than throw.
        /// </summary>
        protected static readonly System.Collections.Generic.Dictionary<string, string> XMLSQL = new System.Collections.Generic.Dictionary<string, string> { ["type.boolean"] = "System.Boolean", ["type.datetime"] = "System.DateTime", ["type.decimal"] = "System.Decimal", ["type.int"] = "System.Int32", ["type.short"] = "System.Int16", ["type.string"] = "System.String", ["activi"] = "Activi", ["activo"] = "Activo", ["aliibr"] = "Aliibr", ["banco"] = "Banco", ["barrio"] = "Barrio", ["boole1"] = "Boole1", ["boole2"] = "Boole2", ["catego"] = "Catego", ["causa"] = "Causa", ["cbu"] = "Cbu", ["codpos"] = "Codpos", ["congan"] = "Congan", ["cuenta"] = "Cuenta", ["cuit"] = "Cuit", ["denomi"] = "Denomi", ["domici"] = "Domici", ["fax"] = "Fax", ["fecalt"] = "Fecalt", ["feccai"] = "Feccai", ["fecha1"] = "Fecha1", ["fecha2"] = "Fecha2", ["fecnac"] = "Fecnac", ["habili"] = "Habili", ["identi"] = "Identi", ["ingbru"] = "Ingbru", ["limcta"] = "Limcta", ["locali"] = "Locali", ["mail"] = "Mail", ["moneda"] = "Moneda", ["monto1"] = "Monto1", ["monto2"] = "Monto2", ["movil"] = "Movil", ["nombre"] = "Nombre", ["noperc"] = "Noperc", ["nrocai"] = "Nrocai", ["nropro"] = "Nropro", ["numer1"] = "Numer1", ["numer2"] = "Numer2", ["numero"] = "Numero", ["numint"] = "Numint", ["observ"] = "Observ", ["passwd"] = "Passwd", ["path"] = "Path", ["permiso"] = "Permiso", ["reggan"] = "Reggan", ["regibr"] = "Regibr", ["regiva"] = "Regiva", ["repres"] = "Repres", ["respon"] = "Respon", ["telefo"] = "Telefo", ["texto1"] = "Texto1", ["texto2"] = "Texto2", ["tipo"] = "Tipo", ["transp"] = "Transp", ["usuari"] = "Usuari", ["vended"] = "Vended", ["wooid"] = "Wooid", ["www"] = "Www", ["zona"] = "Zona" };
        /// <summary>
        /// XMSGEMERGEN holds its own name.
        /// </summary>
        protected const string XMSGEMERGEN = "XMSGEMERGEN";
        /// <summary>
        /// Column pairs for "PLANCUENTAS" in Name/NameCaption form: a member holds the column, and
        /// the same name with Caption appended holds its caption. The member is a word that may
        /// differ from the column: Generica holds "GENCTA_" and Resumida holds "RESUMI_".
        /// </summary>
        internal static class XPLANCUENTAS
        {
            public const string Costofijo = "COSFIJ_";
            public const string CostofijoCaption = "Cosfij";
            public const string Costovar = "COSVAR_";
            public const string CostovarCaption = "Cosvar";
            public const string Cuedestino = "CUEDES_";
            public const string CuedestinoCaption = "Cuedes";
            public const string Cuenta = "CUENTA_";
            public const string CuentaCaption = "Cuenta";
            public const string Cuentacaja = "CUECAJ_";
            public const string CuentacajaCaption = "Cuecaj";
            public const string Descripcion = "DESCRI_";
            public const string DescripcionCaption = "Descri";
            public const string Generica = "GENCTA_";
            public const string GenericaCaption = "Gencta";
            public const string Habilitada = "HABILI_";
            public const string HabilitadaCaption = "Habili";
            public const string Moneda = "MONEDA_";
            public const string MonedaCaption = "Moneda";
            public const string Percepcion = "PERCEP_";
            public const string PercepcionCaption = "Percep";
            /// <summary>
            /// Prespuesto holds "PRESUP_" and Proraat holds "PRORRA_"; use these member names
            /// exactly as spelt.
            /// </summary>
            public const string Prespuesto = "PRESUP_";
            public const string PrespuestoCaption = "Presup";
            public const string Proraat = "PRORRA_";
            public const string ProraatCaption = "Prorra";
            public const string Resumida = "RESUMI_";
            public const string ResumidaCaption = "Resumi";
            public const string TABLA = "PLANCUENTAS";
            public const string Tipocuenta = "TIPCUE_";
            public const string TipocuentaCaption = "Tipcue";
            public const string Unineg = "UNINEG_";
            public const string UninegCaption = "Unineg";
        }
        /// <summary>
        /// Same Name/NameCaption form for "PLANCUOTAS". Members and columns differ: Intereses holds
        /// "TASINT_", Leyenda holds "OBSERV_" and Numero holds "NUMINT_".
        /// </summary>
        internal static class XPLANCUOTAS
        {
            public const string Asiento = "ASIENT_";
            public const string AsientoCaption = "Asient";
            public const string Cuotas = "CUOTAS_";
            public const string CuotasCaption = "Cuotas";
            public const string Entrega = "ENTREG_";
            public const string EntregaCaption = "Entreg";
            public const string Intereses = "TASINT_";
            public const string InteresesCaption = "Tasint";
            public const string Leyenda = "OBSERV_";
            public const string LeyendaCaption = "Observ";
            public const string Numero = "NUMINT_";
            public const string NumeroCaption = "Numint";
            public const string TABLA = "PLANCUOTAS";
            public const string Total = "TOTAL_";
            public const string TotalCaption = "Total";
        }
        /// <summary>
        /// Same form for the table "PLANES_PRO", with five column pairs.
        /// </summary>
        internal static class XPLANPRO
        {
            public const string Estado = "ESTADO_";
            public const string EstadoCaption = "Estado";
            public const string Fecha = "FECHA_";
            public const string FechaCaption = "Fecha";
            public const string Numero = "NUMERO_";
            public const string NumeroCaption = "Numero";
            public const string Observacion = "OBSERV_";
            public const string ObservacionCaption = "Observ";
            public const string Responsable = "RESPON_";
            public const string ResponsableCaption = "Respon";
            public const string TABLA = "PLANES_PRO";
        }
        /// <summary>
        /// Same form for "PLANTILLA", with two column pairs.
        /// </summary>
        internal static class XPLANTILLA
        {
            public const string Nombre = "NOMBRE_";
            public const string NombreCaption = "Nombre";
            public const string Numero = "NUMERO_";
            public const string NumeroCaption = "Numero";
            public const string TABLA = "PLANTILLA";
        }
        /// <summary>
        /// Same form for "PLANTRAN". TABLA holds the table name and Tabla holds the column
        /// "TABLA_"; they are two distinct members because C# identifiers are case-sensitive.
        /// </summary>
        internal static class XPLANTRAN
        {
            public const string Accion = "ACCION_";
            public const string AccionCaption = "Accion";
            public const string Codigo = "CODIGO_";
            public const string CodigoCaption = "Codigo";
            public const string Descrip = "DESCRI_";
            public const string DescripCaption = "Descri";
            public const string Destino = "DESTIN_";
            public const string DestinoCaption = "Destin";
            public const string Fecnov = "FECNOV_";
            public const string FecnovCaption = "Fecnov";
            public const string Foraneo = "FORANE_";
            public const string ForaneoCaption = "Forane";
            public const string Numero = "NUMERO_";
            public const string NumeroCaption = "Numero";
            public const string Observacion = "OBSERV_";
            public const string ObservacionCaption = "Observ";
            public const string Parado = "PARADO_";
            public const string ParadoCaption = "Parado";
            public const string Presup = "PRESUP_";
            public const string PresupCaption = "Presup";
            public const string Ptovta = "PTOVTA_";
            public const string PtovtaCaption = "Ptovta";
            public const string TABLA = "PLANTRAN";
            public const string Tabla = "TABLA_";
            public const string TablaCaption = "Tabla";
            public const string TipoCuenta = "TIPCUE_";
            public const string TipoCuentaCaption = "Tipcue";
            public const string Zona = "ZONA_";
            public const string ZonaCaption = "Zona";
        }
        /// <summary>
        /// Same form for nine columns. The table name, "PRECIOS_X_LISTAPRE", is spelt differently
        /// from the class name.
        /// </summary>
        internal static class XPRECIOS_X_LISTA_PRE
        {
            public const string Bonific = "BONIFI_";
            public const string BonificCaption = "Bonifi";
            public const string Codart = "CODART_";
            public const string CodartCaption = "Codart";
            public const string Comisio = "COMISI_";
            public const string ComisioCaption = "Comisi";
            public const string Fecvig = "FECVIG_";
            public const string FecvigCaption = "Fecvig";
            public const string Lista = "LISTA_";
            public const string ListaCaption = "Lista";
            public const string Maxbon = "MAXBON_";
            public const string MaxbonCaption = "Maxbon";
            public const string Poruti = "PORUTI_";
            public const string PorutiCaption = "Poruti";
            public const string Precio = "PRECIO_";
            public const string PrecioCaption = "Precio";
            public const string Strbon = "STRBON_";
            public const string StrbonCaption = "Strbon";
            public const string Struti = "STRUTI_";
            public const string StrutiCaption = "Struti";
            public const string TABLA = "PRECIOS_X_LISTAPRE";
        }
        /// <summary>
        /// Same form for "PRESENTACIONES", the text Sistema.Tablas.PRESENTACIONES.ToString() also
        /// gives.
        /// </summary>
        internal static class XPRESENTACIONES
        {
            public const string Nombre = "NOMBRE_";
            public const string NombreCaption = "Nombre";
            public const string Numero = "NUMERO_";
            public const string NumeroCaption = "Numero";
            public const string TABLA = "PRESENTACIONES";
        }
        /// <summary>
        /// YES holds "S", the single letter also held by TA.S and returned by ep.Si().
        /// </summary>
        protected const string YES = "S";
        /// <summary>
        /// String column, caption "Zona".
        /// </summary>
        internal static class ZONA
        {
            public const string Caption = "Zona";
            public const string Nombre = "ZONA_";
            public const string Type = "System.String";
        }
        /// <summary>
        /// A class named by a single underscore, which C# allows. It mixes column names, captions,
        /// table names, type names and lower-case keys. Pairs run in both directions, and captions
        /// do not always follow the member name: IMPORTE_ holds "Monto" and PORCENTAJE_ holds
        /// "Descuento".
        /// </summary>
        internal static class _
        {
            public const string ADMINISTRACION_ = "Admini";
            public const string ADMINI_ = "ADMINI_";
            public const string ALICUO = "Alicuo";
            public const string ALICUO_ = "ALICUO_";
            public const string ALIINS = "Aliins";
            public const string ALIINS_ = "ALIINS_";
            public const string ALINOI = "Alinoi";
            public const string ALINOI_ = "ALINOI_";
            public const string ALIPER = "Aliper";
            public const string ALIPER_ = "ALIPER_";
            public const string AUTORIZACION_ = "Autori";
            public const string AUTORI_ = "AUTORI_";
            /// <summary>
            /// A_, DE_ and ID_ are short NAME_ strings equal to their member names.
            /// </summary>
            public const string A_ = "A_";
            public const string BOCA_ = "BOCA_";
            public const string BOCA_FAC_ = "Bocfac";
            public const string BOCA_REM_ = "Boca";
            public const string BOCFAC_ = "BOCFAC_";
            public const string CALNET = "Calnet";
            public const string CALNET_ = "CALNET_";
            public const string CASA_CENTRAL_ = "Cascen";
            public const string CASCEN_ = "CASCEN_";
            public const string CENCOS = "Cencos";
            public const string CENCOS_ = "CENCOS_";
            public const string CENTRODECOSTO_ = "Cencos";
            public const string CODABR = "Codabr";
            public const string CODABR_ = "CODABR_";
            public const string CODART = "Codart";
            public const string CODART_ = "CODART_";
            public const string CODGAL = "Codgal";
            public const string CODGAL_ = "CODGAL_";
            public const string CODIVA = "Codiva";
            public const string CODIVA_ = "CODIVA_";
            public const string COMPROBANTES_ = "Compro";
            public const string COMPRO_ = "COMPRO_";
            public const string CUENTA = "Cuenta";
            public const string CUENTA_ = "CUENTA_";
            public const string CUENTA_CONTABLE_ = "Cuenta";
            /// <summary>
            /// CUPONES_, CURRENTPC_, CURVAS_ and DEPOSITOS_ drop the trailing underscore in their
            /// values, so CUPONES_ is "CUPONES".
            /// </summary>
            public const string CUPONES_ = "CUPONES";
            public const string CURRENTPC_ = "CURRENTPC";
            public const string CURVAS_ = "CURVAS";
            public const string DEPOSITOS_ = "DEPOSITOS";
            public const string DESACTIVADO_ = "Desact";
            public const string DESACT_ = "DESACT_";
            public const string DESCRI = "Descri";
            public const string DESCRIC_ = "DESCRIC_";
            public const string DESCRI_ = "DESCRI_";
            public const string DESCUENTOS_COBRANZAS_ = "DESCUENTOS_COBRANZAS";
            public const string DESCUENTO_ = "DESCUENTO_";
            public const string DESDE = "Desde";
            public const string DESDE_ = "DESDE_";
            public const string DESPLE_ = "DESPLE_";
            public const string DESPLIEGA_ = "DESPLIEGA_";
            public const string DE_ = "DE_";
            public const string DIASDESDE_ = "DIASDESDE_";
            public const string DIASHASTA_ = "DIASHASTA_";
            public const string DIAS_DESDE_ = "Diasdesde";
            public const string DIAS_HASTA_ = "Diashasta";
            public const string DIRECCION_ = "Direcc";
            public const string DIRECC_ = "DIRECC_";
            public const string DISIVA = "Disiva";
            public const string DISIVA_ = "DISIVA_";
            public const string EMPTY_ = "";
            public const string ESCALA = "Escala";
            public const string ESCALA_ = "ESCALA_";
            public const string ESDESCUENTO_ = "ESDESCUENTO_";
            public const string ESEXTE = "Esexte";
            public const string ESEXTE_ = "ESEXTE_";
            public const string ESTADO = "Estado";
            public const string ESTADO_ = "ESTADO_";
            public const string ES_DESCUENTO_ = "Esdescuento";
            public const string FABRICA_ = "Fabric";
            public const string FABRIC_ = "FABRIC_";
            public const string FECCOT = "Feccot";
            public const string FECCOT_ = "FECCOT_";
            public const string FECDES = "Fecdes";
            public const string FECDES_ = "FECDES_";
            public const string FECFIN = "Fecfin";
            public const string FECFIN_ = "FECFIN_";
            public const string FECHAINGRESO_ = "Fecin";
            public const string FECHAS = "Fechas";
            public const string FECHASALIDA_ = "Fecout";
            public const string FECHAS_ = "FECHAS_";
            public const string FECING = "Fecing";
            public const string FECING_ = "FECING_";
            public const string FECINI = "Fecini";
            public const string FECINI_ = "FECINI_";
            public const string FECIN_ = "FECIN_";
            public const string FECOUT_ = "FECOUT_";
            public const string FIJO = "Fijo";
            public const string FIJO_ = "FIJO_";
            public const string HASTA = "Hasta";
            public const string HASTA_ = "HASTA_";
            public const string HORAINGRESO_ = "Horin";
            public const string HORASALIDA_ = "Horout";
            public const string HORIN_ = "HORIN_";
            public const string HOROUT_ = "HOROUT_";
            public const string IDENTI = "Identi";
            public const string IDENTI_ = "IDENTI_";
            public const string ID_ = "ID_";
            public const string IMPORTE_ = "Monto";
            public const string INDICE_ = "INDICE_";
            public const string LOCAL_VENTA_ = "Locven";
            public const string LOCVEN_ = "LOCVEN_";
            public const string MACADDRESS_ = "Macadd";
            public const string MACADD_ = "MACADD_";
            public const string MINIMO = "Minimo";
            public const string MINIMO_ = "MINIMO_";
            public const string MINPER = "Minper";
            public const string MINPER_ = "MINPER_";
            public const string MONEDA_ = "MONEDA_";
            public const string MONTO = "Monto";
            public const string MONTO_ = "MONTO_";
            public const string NOMBRE = "Nombre";
            public const string NOMBRE_ = "NOMBRE_";
            /// <summary>
            /// NOMBRE_TITULO_ and NUMERO_SIMBOLO_ hold the plain captions "Nombre" and "Numero",
            /// the same as NOMBRE and NUMERO.
            /// </summary>
            public const string NOMBRE_TITULO_ = "Nombre";
            public const string NOMBRE_USUARIO_ = "Nomusu";
            public const string NOMUSU_ = "NOMUSU_";
            public const string NUMERO = "Numero";
            public const string NUMEROTARJETA_ = "Numtar";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMERO_INTERNO_ = "Numint";
            public const string NUMERO_SIMBOLO_ = "Numero";
            public const string NUMINT_ = "NUMINT_";
            public const string NUMSUC_ = "NUMSUC_";
            public const string NUMTAR_ = "NUMTAR_";
            public const string OBSERV = "Observ";
            public const string OBSERV_ = "OBSERV_";
            public const string PORCENTAJE_ = "Descuento";
            public const string PORUTI = "Poruti";
            public const string PORUTI_ = "PORUTI_";
            public const string PRESUP_CTAS = "PRESUP_CTAS";
            public const string PRIORI = "Priori";
            public const string PRIORI_ = "PRIORI_";
            public const string PROCESOS_ART = "PROCESOS_ART";
            public const string PROVINCIAS = "PROVINCIAS";
            public const string PROYECTOS = "PROYECTOS";
            public const string PresupuestoBuscarPrinc = "PresupuestoBuscarPrinc";
            public const string REGGAN = "REGGAN";
            public const string REGIBR = "REGIBR";
            public const string REGIVA = "REGIVA";
            public const string REGLAS_WMS = "REGLAS_WMS";
            public const string SUCURSAL_ = "Numsuc";
            public const string SUMSTK = "Sumstk";
            public const string SUMSTK_ = "SUMSTK_";
            public const string StockBuscarSimple = "StockBuscarSimple";
            /// <summary>
            /// The System-prefixed members give seven type names, Boolean, DateTime, Decimal,
            /// Int16, Int32, String and TimeSpan.
            /// </summary>
            public const string SystemBoolean = "System.Boolean";
            public const string SystemDateTime = "System.DateTime";
            public const string SystemDecimal = "System.Decimal";
            public const string SystemInt16 = "System.Int16";
            public const string SystemInt32 = "System.Int32";
            public const string SystemString = "System.String";
            public const string SystemTimeSpan = "System.TimeSpan";
            public const string TARJETA_ = "Tarjet";
            public const string TARJET_ = "TARJET_";
            public const string TELEFONO_ = "Telefo";
            public const string TELEFO_ = "TELEFO_";
            public const string TIPCUE = "Tipcue";
            public const string TIPCUE_ = "TIPCUE_";
            public const string TIPO = "Tipo";
            public const string TIPO_ = "TIPO_";
            public const string TIPO_DOCUMENTO_ = "Tipo";
            public const string TIPO_MONEDA_ = "Moneda";
            public const string TITULAR_ = "Titula";
            public const string TITULA_ = "TITULA_";
            public const string TOMAFECVEN_ = "TOMAFECVEN_";
            public const string TOMANETO_ = "TOMANETO_";
            public const string TOMA_FECHA_VENCIMIENTO_ = "Tomafecven";
            public const string TOMA_NETO_ = "Tomaneto";
            public const string TOTAL = "Total";
            public const string TOTAL_ = "TOTAL_";
            public const string TRANSACCION_DE_ = "Trande";
            public const string TRANSACCION_ID_ = "Tranid";
            public const string UBICAR = "Ubicar";
            public const string UBICAR_ = "UBICAR_";
            public const string Vacio = "";
            /// <summary>
            /// Lower-case keys, each equal to its member name.
            /// </summary>
            public const string campoBuscar = "campoBuscar";
            public const string campoLista = "campoLista";
            public const string campoRelacion = "campoRelacion";
            public const string campoid = "campoid";
            public const string control = "control";
            public const string proyecto = "proyecto";
            public const string tablaHija = "tablaHija";
        }
        /// <summary>
        /// Protected copies of seven type names under underscore-prefixed members, from _Boolean to
        /// _TimeSpan.
        /// </summary>
        protected const string _Boolean = "System.Boolean";
        protected const string _CotasDefault = "_CotasDefault";
        protected const string _DOSCERO = "";
        protected const string _DateTime = "System.DateTime";
        protected const string _Decimal = "System.Decimal";
        /// <summary>
        /// _FechaMinDate, like _CotasDefault above, holds its own name.
        /// </summary>
        protected const string _FechaMinDate = "_FechaMinDate";
        protected const string _Int16 = "System.Int16";
        protected const string _Int32 = "System.Int32";
        protected const string _String = "System.String";
        protected const string _TimeSpan = "System.TimeSpan";
        /// <summary>
        /// A class named by two underscores, with one value: TRAN_ is "TRAN", without the trailing
        /// underscore.
        /// </summary>
        internal static class __
        {
            public const string TRAN_ = "TRAN";
        }
        /// <summary>
        /// Six type names with a t prefix. tboolean and tdateTime start in lower case, and member
        /// names are case-sensitive.
        /// </summary>
        internal static class _t
        {
            public const string tDecimal = "System.Decimal";
            public const string tInt16 = "System.Int16";
            public const string tInt32 = "System.Int32";
            public const string tString = "System.String";
            public const string tboolean = "System.Boolean";
            public const string tdateTime = "System.DateTime";
        }
        /// <summary>
        /// Fifty-eight column names. Dropping the underscore and lower-casing any of them gives a
        /// key present in XMLSQL: CUIT_ becomes "cuit", which yields the caption "Cuit".
        /// </summary>
        internal static class clsCUENTAS
        {
            public const string ACTIVI_ = "ACTIVI_";
            public const string ACTIVO_ = "ACTIVO_";
            public const string ALIIBR_ = "ALIIBR_";
            public const string BANCO_ = "BANCO_";
            public const string BARRIO_ = "BARRIO_";
            public const string BOOLE1_ = "BOOLE1_";
            public const string BOOLE2_ = "BOOLE2_";
            public const string CATEGO_ = "CATEGO_";
            public const string CAUSA_ = "CAUSA_";
            public const string CBU_ = "CBU_";
            public const string CODPOS_ = "CODPOS_";
            public const string CONGAN_ = "CONGAN_";
            public const string CUENTA_ = "CUENTA_";
            public const string CUIT_ = "CUIT_";
            public const string DENOMI_ = "DENOMI_";
            public const string DOMICI_ = "DOMICI_";
            public const string FAX_ = "FAX_";
            public const string FECALT_ = "FECALT_";
            public const string FECCAI_ = "FECCAI_";
            public const string FECHA1_ = "FECHA1_";
            public const string FECHA2_ = "FECHA2_";
            public const string FECNAC_ = "FECNAC_";
            public const string HABILI_ = "HABILI_";
            public const string IDENTI_ = "IDENTI_";
            public const string INGBRU_ = "INGBRU_";
            public const string LIMCTA_ = "LIMCTA_";
            public const string LOCALI_ = "LOCALI_";
            public const string MAIL_ = "MAIL_";
            public const string MONEDA_ = "MONEDA_";
            public const string MONTO1_ = "MONTO1_";
            public const string MONTO2_ = "MONTO2_";
            public const string MOVIL_ = "MOVIL_";
            public const string NOMBRE_ = "NOMBRE_";
            public const string NOPERC_ = "NOPERC_";
            public const string NROCAI_ = "NROCAI_";
            public const string NROPRO_ = "NROPRO_";
            public const string NUMER1_ = "NUMER1_";
            public const string NUMER2_ = "NUMER2_";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMINT_ = "NUMINT_";
            public const string OBSERV_ = "OBSERV_";
            public const string PASSWD_ = "PASSWD_";
            public const string PATH_ = "PATH_";
            public const string PERMISO_ = "PERMISO_";
            public const string REGGAN_ = "REGGAN_";
            public const string REGIBR_ = "REGIBR_";
            public const string REGIVA_ = "REGIVA_";
            public const string REPRES_ = "REPRES_";
            public const string RESPON_ = "RESPON_";
            public const string TELEFO_ = "TELEFO_";
            public const string TEXTO1_ = "TEXTO1_";
            public const string TEXTO2_ = "TEXTO2_";
            public const string TIPO_ = "TIPO_";
            public const string TRANSP_ = "TRANSP_";
            public const string VENDED_ = "VENDED_";
            public const string WOOID_ = "WOOID_";
            public const string WWW_ = "WWW_";
            public const string ZONA_ = "ZONA_";
        }
        /// <summary>
        /// Two column names, CUENTA_ and USUARI_. Both are also found, with the same values, in
        /// clsCUENTAS and GENERALES.
        /// </summary>
        internal static class clsCUENTAS_X_USUARIO
        {
            public const string CUENTA_ = "CUENTA_";
            public const string USUARI_ = "USUARI_";
        }
        /// <summary>
        /// Names returned by static methods rather than constants. Each call gives the same
        /// literal, but a method call is not a constant expression, so these cannot serve as case
        /// labels, attribute arguments or default parameter values.
        /// </summary>
        internal static class ep
        {
            /// <summary>
            /// CODIGO_() and NUMERO_() return the same texts as COLUMNS.CODIGO_ and the protected
            /// NUMERO_NAME.
            /// </summary>
            public static string CODIGO_() { return "CODIGO_"; }
            public static string FK_BOLSA() { return "FK_BOLSA"; }
            /// <summary>
            /// The FK_ methods return names made of the FK_ prefix and a word, with no trailing
            /// underscore.
            /// </summary>
            public static string FK_DEPOSI() { return "FK_DEPOSI"; }
            public static string FK_DISTRI() { return "FK_DISTRI"; }
            public static string FK_FACTUR() { return "FK_FACTUR"; }
            public static string FK_FAENA() { return "FK_FAENA"; }
            public static string FK_PARAME() { return "FK_PARAME"; }
            public static string FK_PROVEE() { return "FK_PROVEE"; }
            public static string FK_USUARI() { return "FK_USUARI"; }
            public static string NUMERO_() { return "NUMERO_"; }
            public static string Si() { return "S"; }
            /// <summary>
            /// SoloNumeros() returns its own name as text, while Si() above returns "S", the same
            /// as YES.
            /// </summary>
            public static string SoloNumeros() { return "SoloNumeros"; }
        }
        protected const string finicialString = "";
        /// <summary>
        /// Column pairs and table names. The underscored member holds the column and a word-named
        /// member holds the caption, but the word does not always match: TieneAplicacion holds
        /// "Padron", NumeroDeIntegridad holds "Numint" and Alicuota holds "Alicli".
        /// </summary>
        internal static class m
        {
            public const string ACTIVO_ = "ACTIVO_";
            public const string ALICLI_ = "ALICLI_";
            public const string ALICUO_ = "ALICUO_";
            public const string ANO = "Ano";
            public const string ANO_ = "ANO_";
            public const string Activo = "Activo";
            public const string Alicuota = "Alicli";
            public const string CODIGO_ = "CODIGO_";
            public const string COMPRO_ = "COMPRO_";
            public const string CUENTA_ = "CUENTA_";
            public const string Codigo = "Codigo";
            public const string Comprobantes = "Compro";
            public const string Cuenta = "Cuenta";
            public const string DESCRI_ = "DESCRI_";
            public const string Descripción = "Descri";
            public const string ESTAOK_ = "ESTAOK_";
            public const string EstadoOK = "Estaok";
            public const string FECHA_ = "FECHA_";
            public const string FRECUE_ = "FRECUE_";
            public const string Fecha = "Fecha";
            public const string Frecuencia = "Frecue";
            public const string GENERA_ = "GENERA_";
            public const string Genera = "Genera";
            public const string HORA_ = "HORA_";
            public const string Hora = "Hora";
            /// <summary>
            /// IMPUTACION holds "IMPUTACIONES"; the other upper-case table members here equal their
            /// names.
            /// </summary>
            public const string IMPORTACIONES = "IMPORTACIONES";
            public const string IMPUESTOS = "IMPUESTOS";
            public const string IMPUTACION = "IMPUTACIONES";
            public const string INDICADORES = "INDICADORES";
            public const string INDICADORES_KPI = "INDICADORES_KPI";
            public const string INDICADORES_SERIES = "INDICADORES_SERIES";
            public const string INDICA_ = "INDICA_";
            public const string INDICES_INFLACION = "INDICES_INFLACION";
            public const string INDICE_ = "INDICE_";
            public const string INFORMES = "INFORMES";
            public const string IVA = "Iva";
            public const string IVA_ = "IVA_";
            public const string Indicadores = "Indica";
            public const string Indice = "Indice";
            public const string LOCALI_ = "LOCALI_";
            public const string Localidad = "Locali";
            public const string MAXIMO_ = "MAXIMO_";
            public const string MES_ = "MES_";
            public const string MINIMO_ = "MINIMO_";
            public const string MaestroDetalle = "MaestroDetalle";
            public const string Mes = "Mes";
            public const string Minimo = "Minimo";
            public const string Máximo = "Maximo";
            public const string NOMBRE_ = "NOMBRE_";
            public const string NOSUJE_ = "NOSUJE_";
            public const string NROCMU_ = "NROCMU_";
            public const string NROKPI_ = "NROKPI_";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMINT_ = "NUMINT_";
            public const string NoSujeGan = "Nosuje";
            public const string Nombre = "Nombre";
            public const string NroCMU = "Nrocmu";
            public const string NroKPI = "Nrokpi";
            public const string NumeroDeIntegridad = "Numint";
            public const string Número = "Numero";
            public const string OBSERV_ = "OBSERV_";
            public const string ORDEN_ = "ORDEN_";
            public const string Observaciones = "Observ";
            public const string Orden = "Orden";
            public const string PADRON_ = "PADRON_";
            public const string PARADO_ = "PARADO_";
            public const string PORCMU_ = "PORCMU_";
            public const string PROVIN_ = "PROVIN_";
            public const string PTODOS_ = "PTODOS_";
            public const string Parado = "Parado";
            public const string Porcentaje = "Porcmu";
            public const string Provincia = "Provin";
            public const string QUERY_ = "QUERY_";
            public const string Query = "Query";
            public const string SEPARA_ = "SEPARA_";
            public const string SISTEMA_ = "SISTEMA_";
            public const string SQLFIN_ = "SQLFIN_";
            public const string SQLFinal = "Sqlfin";
            public const string Separador = "Separa";
            public const string Sistema = "Sistema";
            public const string TIPCOM_ = "TIPCOM_";
            public const string TIPO_ = "TIPO_";
            public const string TIPPRO_ = "TIPPRO_";
            public const string TIPREP_ = "TIPREP_";
            public const string TIPVAR_ = "TIPVAR_";
            public const string TablaMaestra = "TablaMaestra";
            public const string TieneAplicacion = "Padron";
            public const string Tipo = "Tipo";
            public const string TipoDeComprobante = "Tipcom";
            public const string TipoReporte = "Tiprep";
            public const string TipoVariable = "Tipvar";
            public const string TiposDeProductos = "Tippro";
            public const string TodosLosProductos = "Ptodos";
            public const string ULTIMP_ = "ULTIMP_";
            public const string URLDelPadron = "Urlpad";
            public const string URLPAD_ = "URLPAD_";
            public const string UltimaImportacion = "Ultimp";
            public const string VALOR_ = "VALOR_";
            public const string VALSUJ_ = "VALSUJ_";
            public const string Valor = "Valor";
            public const string ValorSujeto = "Valsuj";
        }
        /// <summary>
        /// Type names under MSG keys, detail table names under Tbl, column names under fld,
        /// rel-prefixed keys and captions under tp. MSGByte holds System.Int16, a signed 16-bit
        /// type, and MSGLongInteger holds System.Int32.
        /// </summary>
        internal static class mid
        {
            public const string MSGByte = "System.Int16";
            public const string MSGDatetime = "System.DateTime";
            public const string MSGLongInteger = "System.Int32";
            public const string MSGNumeric = "System.Decimal";
            public const string MSGString = "System.String";
            public const string TblDETPLANESFAC = "DETPLANESFAC";
            public const string TblDETPLANESXNOCON = "DETPLANESXNOCON";
            public const string TblDETPLANESXSTK = "DETPLANESXSTK";
            public const string TblDETPLANES_PRO = "DETPLANES_PRO";
            public const string TblDETPRORRATEOS = "DETPRORRATEOS";
            public const string TblDETRECEPCIONOR = "DETRECEPCIONOR";
            public const string TblDETREPUESTOSOR = "DETREPUESTOSOR";
            public const string TblDETRETDINAMICAS = "DETRETDINAMICAS";
            public const string VACIO = "";
            public const string fldARTICU_ = "ARTICU_";
            public const string fldCANIFA_ = "CANIFA_";
            public const string fldCANPLA_ = "CANPLA_";
            public const string fldCANTID_ = "CANTID_";
            public const string fldCENCOS_ = "CENCOS_";
            public const string fldCHEKEA_ = "CHEKEA_";
            public const string fldCODART_ = "CODART_";
            public const string fldCODIGO_ = "CODIGO_";
            public const string fldCOMPRO_ = "COMPRO_";
            public const string fldCONCEP_ = "CONCEP_";
            public const string fldCTACTE_ = "CTACTE_";
            public const string fldCUENTA_ = "CUENTA_";
            public const string fldDESCRI_ = "DESCRI_";
            public const string fldDETNOC_ = "DETNOC_";
            public const string fldDETPLA_ = "DETPLA_";
            public const string fldDETSTK_ = "DETSTK_";
            public const string fldESEXTE_ = "ESEXTE_";
            public const string fldFACSOL_ = "FACSOL_";
            public const string fldFECDES_ = "FECDES_";
            public const string fldFECHAS_ = "FECHAS_";
            public const string fldFECVEN_ = "FECVEN_";
            public const string fldFORMUL_ = "FORMUL_";
            public const string fldIMPRIM_ = "IMPRIM_";
            /// <summary>
            /// fldITEM_ holds "ORDEN_", so the member name and the column differ.
            /// </summary>
            public const string fldITEM_ = "ORDEN_";
            public const string fldMONTO_ = "MONTO_";
            public const string fldNOMART_ = "NOMART_";
            public const string fldNOMBRE_ = "NOMBRE_";
            public const string fldNUMERO_ = "NUMERO_";
            public const string fldNUMINT_ = "NUMINT_";
            public const string fldNUMPED_ = "NUMPED_";
            public const string fldNUMPLA_ = "NUMPLA_";
            public const string fldNUMPRO_ = "NUMPRO_";
            public const string fldORDREP_ = "ORDREP_";
            public const string fldPARADO_ = "PARADO_";
            public const string fldPORCEN_ = "PORCEN_";
            public const string fldPRECIO_ = "PRECIO_";
            public const string fldPROVEE_ = "PROVEE_";
            public const string fldTIPO_ = "TIPO_";
            /// <summary>
            /// rel members keep the rel prefix in their values, so relCENCOS_ is "relCENCOS_",
            /// which differs from fldCENCOS_, "CENCOS_".
            /// </summary>
            public const string relCENCOS_ = "relCENCOS_";
            public const string relCODIGO_ = "relCODIGO_";
            public const string relCOMPRO_ = "relCOMPRO_";
            public const string relCTACTE_ = "relCTACTE_";
            public const string relDETNOC_ = "relDETNOC_";
            public const string relDETSTK_ = "relDETSTK_";
            public const string relNUMPRO_ = "relNUMPRO_";
            public const string relORDREP_ = "relORDREP_";
            /// <summary>
            /// Captions under tp prefixes, where the value follows a column rather than the member
            /// name. tpNroPresuProvDescrip_ holds "Codart" and tpNombreRubrosPresu_ holds "Imprim".
            /// </summary>
            public const string tpComproRetenDinam_ = "Compro";
            public const string tpDescArticuREPUESTOSOR_ = "Articu";
            public const string tpDescCANIFA_ = "Canifa";
            public const string tpDescCANPLA_ = "Canpla";
            public const string tpDescCANTID_ = "Cantid";
            public const string tpDescCENCOS_ = "Cencos";
            public const string tpDescCONCEP_ = "Concep";
            public const string tpDescCTACTE_ = "Ctacte";
            public const string tpDescCUENTA_ = "Cuenta";
            public const string tpDescCasidaRECEPCIONOR_ = "Descri";
            public const string tpDescDETNOC_ = "Detnoc";
            public const string tpDescDETPLA_ = "Detpla";
            public const string tpDescDETSTK_ = "Detstk";
            public const string tpDescESEXTE_ = "Esexte";
            public const string tpDescFACSOL_ = "Facsol";
            public const string tpDescMONTO_ = "Monto";
            public const string tpDescNUMERO_ = "Numero";
            public const string tpDescNUMINT_ = "Numint";
            public const string tpDescNUMPED_ = "Numped";
            public const string tpDescNUMPLA_ = "Numpla";
            public const string tpDescNUMPRO_ = "Numpro";
            public const string tpDescNombRepuestoREPUESTOSOR_ = "Nomart";
            public const string tpDescORDREP_ = "Ordrep";
            public const string tpDescPARADO_ = "Parado";
            public const string tpDescPORCEN_ = "Porcen";
            public const string tpDescPROVEE_LIB = "Provee";
            public const string tpDescRECEPCIONOR_ = "Nombre";
            public const string tpFechFECDES_ = "Fecdes";
            public const string tpFechFECHAS_ = "Fechas";
            public const string tpFechFECVEN_ = "Fecven";
            public const string tpFormulRetenDinam_ = "Formul";
            public const string tpNombreRubrosPresu_ = "Imprim";
            public const string tpNroOrd2PresuProv_Descrip_ = "Orden";
            public const string tpNroPresuProvDescrip_ = "Codart";
            public const string tpPrecioREPUESTOSOR_ = "Precio";
            public const string tpTipoRECEPCIONOR_ = "Chekea";
            public const string tpTipoRetenDinam_ = "Tipo";
        }
        /// <summary>
        /// Column names, each with a caption method in y named by appending Caption to the member
        /// name, so n.KGVIVO_ pairs with y.KGVIVO_Caption(), which returns "Kgvivo". FAENA__ and
        /// PROVEE__ hold single-underscore values.
        /// </summary>
        internal static class n
        {
            public const string ACTIVO_ = "ACTIVO_";
            public const string ARCHIV_ = "ARCHIV_";
            public const string ARTICU_ = "ARTICU_";
            public const string BOLSA_ = "BOLSA_";
            public const string CABEZA_ = "CABEZA_";
            public const string CONCEP_ = "CONCEP_";
            public const string COSFLE_ = "COSFLE_";
            public const string CUARTO_ = "CUARTO_";
            public const string DENOMI_ = "DENOMI_";
            public const string DEPOSI_ = "DEPOSI_";
            public const string DESCRI_ = "DESCRI_";
            public const string DISTRI_ = "DISTRI_";
            public const string ESTADO_ = "ESTADO_";
            public const string FACTUR_ = "FACTUR_";
            public const string FAENA__ = "FAENA_";
            public const string FECANU_ = "FECANU_";
            public const string FECCAR_ = "FECCAR_";
            public const string FECHA_ = "FECHA_";
            public const string FRIGOR_ = "FRIGOR_";
            public const string IMPORTE_ = "IMPORTE_";
            public const string IMPTOT_ = "IMPTOT_";
            public const string KGASIG_ = "KGASIG_";
            public const string KGCANAL_ = "KGCANAL_";
            public const string KGVIVO_ = "KGVIVO_";
            public const string MODCOM_ = "MODCOM_";
            public const string MOKG_ = "MOKG_";
            public const string MOTANU_ = "MOTANU_";
            public const string NROFAC_ = "NROFAC_";
            public const string NROFAE_ = "NROFAE_";
            public const string NUMERO_ = "NUMERO_";
            public const string OBSERV_ = "OBSERV_";
            public const string PARAME_ = "PARAME_";
            public const string PROVEE__ = "PROVEE_";
            public const string RINDE_ = "RINDE_";
            public const string TIPDES_ = "TIPDES_";
            public const string TIPFAC_ = "TIPFAC_";
            public const string TIPPRO_ = "TIPPRO_";
            public const string USUANU_ = "USUANU_";
            public const string USUCAR_ = "USUCAR_";
        }
        /// <summary>
        /// Table names given by static methods, each returning a literal that begins with FAE_.
        /// </summary>
        internal static class p
        {
            public static string FAE_DIST_DET() { return "FAE_DIST_DET"; }
            public static string FAE_FACTURAS() { return "FAE_FACTURAS"; }
            public static string FAE_FACT_DET() { return "FAE_FACT_DET"; }
            public static string FAE_FAENAS() { return "FAE_FAENAS"; }
            public static string FAE_FRACC() { return "FAE_FRACC"; }
        }
        /// <summary>
        /// sqlCUENTAS holds "CUENTAS", the same text as AppCampos.CuentasTableName.
        /// sqlCUENTAS_X_USUARIO holds "CUENTAS_X_USUARIO".
        /// </summary>
        protected const string sqlCUENTAS = "CUENTAS";
        protected const string sqlCUENTAS_X_USUARIO = "CUENTAS_X_USUARIO";
        /// <summary>
        /// Column names, table names, type names and keys in one class. The type members use
        /// lower-case or mixed spellings such as boolean, decimales, int16, DateTime and
        /// System_String, and PrimariKey holds its own name exactly as spelt.
        /// </summary>
        internal static class sys
        {
            public const string ARRAY = "ARRAY";
            public const string ARTICULOS = "ARTICULOS";
            public const string BOCA_ = "BOCA_";
            public const string CODART_ = "CODART_";
            public const string CODIGO_ = "CODIGO_";
            public const string COMPUT_ = "COMPUT_";
            public const string CONCAE_ = "CONCAE_";
            public const string COPIAS_ = "COPIAS_";
            public const string DESCRI_ = "DESCRI_";
            public const string DIACAI_ = "DIACAI_";
            public const string DateTime = "System.DateTime";
            public const string ELIIMP_ = "ELIIMP_";
            public const string ESCAEA_ = "ESCAEA_";
            public const string ESLOCAL_ = "ESLOCAL_";
            public const string ESLOTE_ = "ESLOTE_";
            public const string ESTILO_ = "ESTILO_";
            public const string FACTOR_ = "FACTOR_";
            public const string FECCAI_ = "FECCAI_";
            public const string FECVEN_ = "FECVEN_";
            public const string FORMUL_ = "FORMUL_";
            public const string GTACOM_ = "GTACOM_";
            public const string GTAVTA_ = "GTAVTA_";
            public const string GTIN_ = "GTIN_";
            public const string IDMEPA_ = "IDMEPA_";
            public const string IMPRIM_ = "IMPRIM_";
            public const string Identity = "Identity";
            public const string LOTE_ = "LOTE_";
            public const string MAIL_ = "MAIL_";
            public const string NOMBRE_ = "NOMBRE_";
            public const string NOPCOP_ = "NOPCOP_";
            public const string NROREP_ = "NROREP_";
            public const string NUMERO_ = "NUMERO_";
            public const string NUMINT_ = "NUMINT_";
            public const string NUMTAL_ = "NUMTAL_";
            public const string Null = "";
            public const string PREGUN_ = "PREGUN_";
            public const string PREGU_REP_ = "PREGU_REP_";
            public const string PRODUC_ = "PRODUC_";
            public const string PROVEEDORES = "PROVEEDORES";
            public const string PROVEE_ = "PROVEE_";
            public const string PUEREP_ = "PUEREP_";
            public const string PUERTO_ = "PUERTO_";
            public const string PrimariKey = "PrimariKey";
            public const string RUBRO_ = "RUBRO_";
            public const string Referencia = "Referencia";
            public const string SERART_ = "SERART_";
            public const string SERIALES = "SERIALES";
            public const string SERIAL_ = "SERIAL_";
            public const string SUBPRODUCTOS = "SUBPRODUCTOS";
            public const string SUBPRO_ = "SUBPRO_";
            public const string SUBRUBROS_ART = "SUBRUBROS_ART";
            public const string SUCURSALES = "SUCURSALES";
            public const string System_String = "System.String";
            public const string TABLAS_COMPRO = "TABLAS_COMPRO";
            public const string TALONARIOS = "TALONARIOS";
            public const string TIPIMP_ = "TIPIMP_";
            public const string TablaLookUp = "TablaLookUp";
            public const string ULTNUM_ = "ULTNUM_";
            public const string UNINEG_ = "UNINEG_";
            public const string VISPRE_ = "VISPRE_";
            public const string boolean = "System.Boolean";
            public const string decimales = "System.Decimal";
            public const string int16 = "System.Int16";
            public const string int32 = "System.Int32";
        }
        /// <summary>
        /// Type names given by static methods, one per name; like the methods in ep, these are not
        /// constant expressions.
        /// </summary>
        internal static class t
        {
            public static string String_VA() { return ""; }
            public static string System_DateTime() { return "System.DateTime"; }
            public static string System_Decimal() { return "System.Decimal"; }
            public static string System_Int16() { return "System.Int16"; }
            public static string System_Int32() { return "System.Int32"; }
            public static string System_String() { return "System.String"; }
        }
        internal static class v
        {
            public const string Nu = "";
        }
        /// <summary>
        /// Six type names keyed by their short .NET names, the set in AppTipos without Boolean and
        /// Identificador.
        /// </summary>
        internal static class vp
        {
            public const string DateTime = "System.DateTime";
            public const string Decimal = "System.Decimal";
            public const string Int16 = "System.Int16";
            public const string Int32 = "System.Int32";
            public const string String = "System.String";
            public const string TimeSpan = "System.TimeSpan";
        }
        /// <summary>
        /// Caption methods matching the members of n one for one. Each returns the column word with
        /// its trailing underscore dropped and only the first letter in capitals, so
        /// FAENA__Caption() returns "Faena" for n.FAENA__, "FAENA_", and IMPORTE_Caption() returns
        /// "Importe".
        /// </summary>
        internal static class y
        {
            public static string ACTIVO_Caption() { return "Activo"; }
            public static string ARCHIV_Caption() { return "Archiv"; }
            public static string ARTICU_Caption() { return "Articu"; }
            public static string BOLSA_Caption() { return "Bolsa"; }
            public static string CABEZA_Caption() { return "Cabeza"; }
            public static string CONCEP_Caption() { return "Concep"; }
            public static string COSFLE_Caption() { return "Cosfle"; }
            public static string CUARTO_Caption() { return "Cuarto"; }
            public static string DENOMI_Caption() { return "Denomi"; }
            public static string DEPOSI_Caption() { return "Deposi"; }
            public static string DESCRI_Caption() { return "Descri"; }
            public static string DISTRI_Caption() { return "Distri"; }
            public static string ESTADO_Caption() { return "Estado"; }
            public static string FACTUR_Caption() { return "Factur"; }
            public static string FAENA__Caption() { return "Faena"; }
            public static string FECANU_Caption() { return "Fecanu"; }
            public static string FECCAR_Caption() { return "Feccar"; }
            public static string FECHA_Caption() { return "Fecha"; }
            public static string FRIGOR_Caption() { return "Frigor"; }
            public static string IMPORTE_Caption() { return "Importe"; }
            public static string IMPTOT_Caption() { return "Imptot"; }
            public static string KGASIG_Caption() { return "Kgasig"; }
            public static string KGCANAL_Caption() { return "Kgcanal"; }
            public static string KGVIVO_Caption() { return "Kgvivo"; }
            public static string MODCOM_Caption() { return "Modcom"; }
            public static string MOKG_Caption() { return "Mokg"; }
            public static string MOTANU_Caption() { return "Motanu"; }
            public static string NROFAC_Caption() { return "Nrofac"; }
            public static string NROFAE_Caption() { return "Nrofae"; }
            public static string NUMERO_Caption() { return "Numero"; }
            public static string OBSERV_Caption() { return "Observ"; }
            public static string PARAME_Caption() { return "Parame"; }
            public static string PROVEE__Caption() { return "Provee"; }
            public static string RINDE_Caption() { return "Rinde"; }
            public static string TIPDES_Caption() { return "Tipdes"; }
            public static string TIPFAC_Caption() { return "Tipfac"; }
            public static string TIPPRO_Caption() { return "Tippro"; }
            public static string USUANU_Caption() { return "Usuanu"; }
            public static string USUCAR_Caption() { return "Usucar"; }
        }
    }
}
