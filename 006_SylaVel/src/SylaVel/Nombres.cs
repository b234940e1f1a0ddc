// Names of columns, tables, types and captions that the table classes read.
using System;

namespace SylaVel
{
    /// <summary>
    /// Names returned by static methods rather than constants, so each call yields the literal.
    /// Column names end in an underscore, Cap methods give the matching caption (ColFecMod gives
    /// FECMOD_, CapFecMod gives Fecmod), Tabla methods give table names, and Tipo methods give full
    /// .NET type names.
    /// </summary>
    internal static class Cadenas
    {
        /// <summary>
        /// The bare uppercase methods give a column name with its underscore; several repeat a Col
        /// method, as CANTID and ColCantid both give CANTID_, and DEPOSI and ColDeposi both give
        /// DEPOSI_.
        /// </summary>
        public static string AFEIVA() { return "AFEIVA_"; }
        public static string CANTID() { return "CANTID_"; }
        public static string CHEKEA() { return "CHEKEA_"; }
        public static string CHOFER() { return "CHOFER_"; }
        public static string CODART() { return "CODART_"; }
        /// <summary>
        /// CODIGO_ is the column that, with EMPRES_, keys the parameter row read by
        /// CodigosDelCorte.
        /// </summary>
        public static string CODIGO() { return "CODIGO_"; }
        public static string CODINS() { return "CODINS_"; }
        public static string CONTRA() { return "CONTRA_"; }
        public static string CUENTA() { return "CUENTA_"; }
        /// <summary>
        /// Cap methods drop the trailing underscore of the column name and keep the first letter
        /// upper and the rest lower: ColNroCom gives NROCOM_ and CapNroCom gives Nrocom.
        /// </summary>
        public static string CapAsient() { return "Asient"; }
        public static string CapCantid() { return "Cantid"; }
        public static string CapCompro() { return "Compro"; }
        public static string CapDeposi() { return "Deposi"; }
        public static string CapEstado() { return "Estado"; }
        public static string CapFecMod() { return "Fecmod"; }
        public static string CapFecha() { return "Fecha"; }
        public static string CapHorCar() { return "Horcar"; }
        public static string CapHorMod() { return "Hormod"; }
        public static string CapIntDep() { return "Intdep"; }
        public static string CapMovArt() { return "Movart"; }
        public static string CapNoCont() { return "Nocont"; }
        public static string CapNroCom() { return "Nrocom"; }
        public static string CapNroCon() { return "Nrocon"; }
        public static string CapNroDep() { return "Nrodep"; }
        public static string CapNroRma() { return "Nrorma"; }
        public static string CapNroSer() { return "Nroser"; }
        public static string CapNumCho() { return "Numcho"; }
        public static string CapNumInt() { return "Numint"; }
        public static string CapNumMov() { return "Nummov"; }
        public static string CapNumTra() { return "Numtra"; }
        public static string CapNumVeh() { return "Numveh"; }
        public static string CapNumero() { return "Numero"; }
        public static string CapObserv() { return "Observ"; }
        public static string CapReglon() { return "Reglon"; }
        public static string CapRespon() { return "Respon"; }
        public static string CapUsuari() { return "Usuari"; }
        public static string CapVended() { return "Vended"; }
        /// <summary>
        /// Col methods pair with the Cap methods by suffix, so a new column needs both to keep
        /// caption and name in step.
        /// </summary>
        public static string ColAsient() { return "ASIENT_"; }
        public static string ColCantid() { return "CANTID_"; }
        public static string ColCompro() { return "COMPRO_"; }
        public static string ColDeposi() { return "DEPOSI_"; }
        public static string ColEstado() { return "ESTADO_"; }
        public static string ColFecMod() { return "FECMOD_"; }
        public static string ColFecha() { return "FECHA_"; }
        public static string ColHorCar() { return "HORCAR_"; }
        public static string ColHorMod() { return "HORMOD_"; }
        public static string ColIntDep() { return "INTDEP_"; }
        public static string ColMovArt() { return "MOVART_"; }
        public static string ColNoCont() { return "NOCONT_"; }
        public static string ColNroCom() { return "NROCOM_"; }
        public static string ColNroCon() { return "NROCON_"; }
        public static string ColNroDep() { return "NRODEP_"; }
        /// <summary>
        /// NROINT_ joins MOV_ARTICULOS to DET_MOV_ARTICULOS, as the stock balance queries and
        /// deletes in MigracionHelper do.
        /// </summary>
        public static string ColNroInt() { return "NROINT_"; }
        public static string ColNroRma() { return "NRORMA_"; }
        public static string ColNroSer() { return "NROSER_"; }
        public static string ColNumCho() { return "NUMCHO_"; }
        public static string ColNumInt() { return "ColNumInt"; }
        public static string ColNumMov() { return "NUMMOV_"; }
        public static string ColNumTra() { return "NUMTRA_"; }
        public static string ColNumVeh() { return "NUMVEH_"; }
        public static string ColNumero() { return "ColNumero"; }
        public static string ColObserv() { return "OBSERV_"; }
        public static string ColReglon() { return "REGLON_"; }
        public static string ColRespon() { return "RESPON_"; }
        public static string ColUsuari() { return "USUARI_"; }
        public static string ColVended() { return "VENDED_"; }
        public static string DEPOSI() { return "DEPOSI_"; }
        public static string DESCRI() { return "DESCRI_"; }
        public static string DIFERE() { return "DIFERE_"; }
        public static string DNI() { return "DNI_"; }
        public static string DOMICI() { return "DOMICI_"; }
        public static string FECNAC() { return "FECNAC_"; }
        public static string FORMUL() { return "FORMUL_"; }
        /// <summary>
        /// Generator names built as GEN_ plus a table name, with the same prefix as Str.GEN:
        /// GenMovRma gives GEN_MOVRMA beside TablaMovRma's MOVRMA.
        /// </summary>
        public static string GenMovArticulos() { return "GEN_MOV_ARTICULOS"; }
        public static string GenMovRma() { return "GEN_MOVRMA"; }
        public static string GenMovTransporte() { return "GEN_MOVTRANSPORTE"; }
        public static string LEGAJO() { return "LEGAJO_"; }
        public static string LIBIVA() { return "LIBIVA_"; }
        public static string MAIL() { return "MAIL_"; }
        public static string NOMBRE() { return "NOMBRE_"; }
        public static string NUMCHO() { return "NUMCHO_"; }
        public static string NUMERO() { return "NUMERO_"; }
        public static string NUMINT() { return "NUMINT_"; }
        public static string NUMPRO() { return "NUMPRO_"; }
        public static string NUMTRA() { return "NUMTRA_"; }
        public static string OPCION() { return "OPCION_"; }
        public static string PERCEP() { return "PERCEP_"; }
        public static string PORCEN() { return "PORCEN_"; }
        /// <summary>
        /// Padre and the Ref and Rel methods return their own member name as text, without the
        /// trailing underscore of the column names: RelAsiento gives "RelAsiento".
        /// </summary>
        public static string Padre() { return "Padre"; }
        /// <summary>
        /// Returns the same constant as Valores.Generador, so both follow
        /// FuncionesComunes.cAUTOINCREMENTAL; because Valores.Generador is a const, that member
        /// must be a compile-time constant too.
        /// </summary>
        public static string PropGenerador() { return Comunes.FuncionesComunes.cAUTOINCREMENTAL; }
        public static string RefCompro() { return "RefCompro"; }
        public static string RefNumTra() { return "RefNumTra"; }
        public static string RelAsiento() { return "RelAsiento"; }
        public static string RelAsientoVentas() { return "RelAsientoVentas"; }
        public static string RelCompro() { return "RelCompro"; }
        public static string RelDeposito() { return "RelDeposito"; }
        public static string RelEstadoRma() { return "RelEstadoRma"; }
        public static string RelEstadoRmaPro() { return "RelEstadoRmaPro"; }
        public static string RelMovArt() { return "RelMovArt"; }
        public static string RelNoCont() { return "RelNoCont"; }
        public static string RelNroRma() { return "RelNroRma"; }
        public static string RelNroSer() { return "RelNroSer"; }
        public static string RelNumCho() { return "RelNumCho"; }
        public static string RelNumMov() { return "RelNumMov"; }
        public static string RelNumTra() { return "RelNumTra"; }
        public static string RelNumVeh() { return "RelNumVeh"; }
        public static string RelUsuario() { return "RelUsuario"; }
        public static string RelVended() { return "RelVended"; }
        /// <summary>
        /// SIGNO_ is the column the balance queries read in COMPROBANTES and CODBANCOS, where '-'
        /// subtracts an amount and other signs add it.
        /// </summary>
        public static string SIGNO() { return "SIGNO_"; }
        public static string SISTEM() { return "SISTEM_"; }
        public static string STKFIS() { return "STKFIS_"; }
        public static string STKREL() { return "STKREL_"; }
        public static string SUMPRE() { return "SUMPRE_"; }
        public static string TIPO() { return "TIPO_"; }
        /// <summary>
        /// Tabla, TablaChofer, TablaCuenta, TablaDeposito, TablaPadre, TablaProceso and
        /// TablaUsuario return their own member names, while the TablaMov methods return table
        /// names.
        /// </summary>
        public static string Tabla() { return "Tabla"; }
        public static string TablaChofer() { return "TablaChofer"; }
        public static string TablaCuenta() { return "TablaCuenta"; }
        public static string TablaDeposito() { return "TablaDeposito"; }
        /// <summary>
        /// MOV_ARTICULOS is the stock header table that PasarSaldosStock deletes from and writes
        /// opening movements into.
        /// </summary>
        public static string TablaMovArticulos() { return "MOV_ARTICULOS"; }
        public static string TablaMovRma() { return "MOVRMA"; }
        public static string TablaMovRmaPro() { return "MOVRMAPRO"; }
        /// <summary>
        /// The three seriales tables share the MOVSERIALES prefix and differ by the suffix ART,
        /// CONTABLES or NOCON.
        /// </summary>
        public static string TablaMovSerialesArt() { return "MOVSERIALESART"; }
        public static string TablaMovSerialesContables() { return "MOVSERIALESCONTABLES"; }
        public static string TablaMovSerialesNoCon() { return "MOVSERIALESNOCON"; }
        public static string TablaMovTransporte() { return "MOVTRANSPORTE"; }
        public static string TablaMovVentas() { return "MOVVENTAS"; }
        public static string TablaPadre() { return "TablaPadre"; }
        public static string TablaProceso() { return "TablaProceso"; }
        public static string TablaUsuario() { return "TablaUsuario"; }
        /// <summary>
        /// These equal Type.FullName of the matching types, since typeof(decimal).FullName is
        /// "System.Decimal", so they can be compared with a DataColumn's DataType.FullName or
        /// passed to Type.GetType.
        /// </summary>
        public static string TipoDateTime() { return "System.DateTime"; }
        public static string TipoDecimal() { return "System.Decimal"; }
        public static string TipoInt16() { return "System.Int16"; }
        public static string TipoInt32() { return "System.Int32"; }
        public static string TipoString() { return "System.String"; }
        public static string TipoTimeSpan() { return "System.TimeSpan"; }
        /// <summary>
        /// Constant forms of the type names; being const, they can serve as switch case labels and
        /// attribute arguments, which the methods cannot. Int and Int32 both give "System.Int32",
        /// so either matches an int column.
        /// </summary>
        internal static class Tipos
        {
            public const string DateTime = "System.DateTime";
            public const string Int = "System.Int32";
            public const string Int32 = "System.Int32";
            public const string String = "System.String";
            public const string TimeSpan = "System.TimeSpan";
        }
        /// <summary>
        /// USUARI_ and USUARIO_ are distinct names that differ by one letter; USUARI matches
        /// ColUsuari, and USUARIO matches neither.
        /// </summary>
        public static string USUARI() { return "USUARI_"; }
        public static string USUARIO() { return "USUARIO_"; }
        public static string VACIO() { return ""; }
        public static string VEHDEF() { return "VEHDEF_"; }
        public static string Vacio() { return ""; }
        internal static class Valores
        {
            public const string And = " AND ";
            public const string Arroba = "@";
            /// <summary>
            /// In a regular C# literal each pair of backslashes is one character, so this is an at
            /// sign followed by two backslashes.
            /// </summary>
            public const string ArrobaBarra = "@\\\\";
            public const string As = " AS ";
            /// <summary>
            /// ClaveModificar is ClaveForanea followed by the Guion character.
            /// </summary>
            public const string ClaveForanea = "FK";
            public const string ClaveModificar = "FK-";
            public const string ComaEspacio = ", ";
            /// <summary>
            /// Como and As hold the same text, so either can build a column alias.
            /// </summary>
            public const string Como = " AS ";
            public const string DeleteFrom = "DELETE FROM ";
            public const string DosPuntos = "";
            public const string Error = "Error";
            /// <summary>
            /// Each error text ends with a space so a table name can follow: ErrorAgregar + "LOGS"
            /// gives "Error al agregar en LOGS".
            /// </summary>
            public const string ErrorAgregar = "Error al agregar en ";
            public const string ErrorEliminar = "Error al eliminar en ";
            public const string ErrorModificar = "Error al modificar en ";
            public const string ErrorModificarAgregar = "Error al modificar o agregar en ";
            public const string Espacio = " ";
            public const string ExtendedPropertiesTracking = "";
            public const string From = " FROM ";
            public const string Generador = Comunes.FuncionesComunes.cAUTOINCREMENTAL;
            public const string Guion = "-";
            public const string Igual = " = ";
            public const string InnerJoin = " INNER JOIN ";
            public const string InsertInto = "INSERT INTO ";
            public const string On = " ON ";
            public const string Or = " MATCHING (";
            public const string OrderBy = " ORDER BY ";
            public const string ParentesisClose = ")";
            public const string ParentesisOpen = " (";
            public const string PuntoComa = ")";
            public const string PuntoId = ".";
            public const string Select = "SELECT ";
            /// <summary>
            /// Takes a table name to make a whole statement: SelectCount + "LOGS" gives "SELECT
            /// COUNT(*) FROM LOGS".
            /// </summary>
            public const string SelectCount = "SELECT COUNT(*) FROM ";
            public const string Set = " SET ";
            /// <summary>
            /// The same text as TipoString and Tipos.String.
            /// </summary>
            public const string StringDotNet = "System.String";
            public const string UpdateComilla = "UPDATE ";
            /// <summary>
            /// The Firebird statement that updates the row whose MATCHING columns equal the new
            /// values and inserts it when there is none, the form MigrarBasePorBloque uses for
            /// merging.
            /// </summary>
            public const string UpdateOrInsert = "UPDATE OR INSERT INTO ";
            public const string Values = " VALUES (";
            public const string Where = " WHERE ";
            public const string vacio = "";
        }
    }
    /// <summary>
    /// Column names of MOVESTADOSDES with TABLENAME beside them, all const so they fit switch
    /// labels.
    /// </summary>
    internal static class MOVESTADOSDESColumn
    {
        public const string CODDES_ = "CODDES_";
        public const string ESTADO_ = "ESTADO_";
        public const string FECHA_ = "FECHA_";
        public const string NUMINT_ = "NUMINT_";
        public const string OBSERV_ = "OBSERV_";
        public const string TABLENAME = "MOVESTADOSDES";
    }
    /// <summary>
    /// Column names of MOVNOCONTABLES; TABLENAME matches Str.T_MOVNOCONTABLES, and GENERADOR
    /// follows the GEN_ plus table name pattern.
    /// </summary>
    internal static class MOVNOCONTABLESColumn
    {
        public const string ALICU1_ = "ALICU1_";
        public const string ALICU2_ = "ALICU2_";
        public const string ATENCI_ = "ATENCI_";
        public const string CANTI1_ = "CANTI1_";
        public const string CANTI2_ = "CANTI2_";
        public const string COMPRO_ = "COMPRO_";
        public const string CTACTE_ = "CTACTE_";
        public const string DEPORI_ = "DEPORI_";
        public const string DEPOSI_ = "DEPOSI_";
        public const string DESCUE_ = "DESCUE_";
        public const string ESTADO_ = "ESTADO_";
        public const string FACTOR_ = "FACTOR_";
        public const string FECANU_ = "FECANU_";
        public const string FECHA_ = "FECHA_";
        public const string FECING_ = "FECING_";
        public const string FECVEN_ = "FECVEN_";
        public const string FORPAG_ = "FORPAG_";
        public const string GENERADOR = "GEN_MOVNOCONTABLES";
        public const string HORA_ = "HORA_";
        public const string IMPINT_ = "IMPINT_";
        public const string IVA1_ = "IVA1_";
        public const string IVA2_ = "IVA2_";
        public const string LISPRE_ = "LISPRE_";
        public const string MONEDA_ = "MONEDA_";
        public const string NETO1_ = "NETO1_";
        public const string NETO2_ = "NETO2_";
        public const string NOGRAB_ = "NOGRAB_";
        public const string NROCOM_ = "NROCOM_";
        public const string NRODES_ = "NRODES_";
        public const string NUMINT_ = "NUMINT_";
        public const string NUMORI_ = "NUMORI_";
        public const string OBSERV_ = "OBSERV_";
        public const string PORDES_ = "PORDES_";
        public const string RESPON_ = "RESPON_";
        public const string STRDES_ = "STRDES_";
        public const string TABLENAME = "MOVNOCONTABLES";
        public const string TASA_ = "TASA_";
        public const string TEXTO1_ = "TEXTO1_";
        public const string TEXTO2_ = "TEXTO2_";
        public const string TITULA_ = "TITULA_";
        public const string TOTAL_ = "TOTAL_";
        public const string UNINEG_ = "UNINEG_";
        public const string VENDED_ = "VENDED_";
    }
    /// <summary>
    /// The two columns of MOVNOCON_DOMICILIOS with its table name.
    /// </summary>
    internal static class MOVNOCON_DOMICILIOSColumn
    {
        public const string DOMICI_ = "DOMICI_";
        public const string NOCON_ = "NOCON_";
        public const string TABLENAME = "MOVNOCON_DOMICILIOS";
    }
    /// <summary>
    /// MOVOBRAS columns, with a generator named GEN_ plus the table name like the others.
    /// </summary>
    internal static class MOVOBRASColumn
    {
        public const string GENERADOR = "GEN_MOVOBRAS";
        public const string NUMINT_ = "NUMINT_";
        public const string NUMMOV_ = "NUMMOV_";
        public const string NUMOBR_ = "NUMOBR_";
        public const string TABLENAME = "MOVOBRAS";
    }
    /// <summary>
    /// ASIENT_ is the column that numbers MOVCONTABLES rows and ties DETMOVCONTABLES lines to them
    /// in PasarSaldosCtasCtes; here it pairs with PROYEC_.
    /// </summary>
    internal static class MOVPROYECTOSCONTABLESColumn
    {
        public const string ASIENT_ = "ASIENT_";
        public const string PROYEC_ = "PROYEC_";
        public const string TABLENAME = "MOVPROYECTOSCONTABLES";
    }
    /// <summary>
    /// The non-accounting counterpart: NOCONT_ takes the place of ASIENT_ next to PROYEC_.
    /// </summary>
    internal static class MOVPROYECTOSNOCONTABLESColumn
    {
        public const string NOCONT_ = "NOCONT_";
        public const string PROYEC_ = "PROYEC_";
        public const string TABLENAME = "MOVPROYECTOSNOCONTABLES";
    }
    /// <summary>
    /// Table names, plus three Foranea keys kept as plain text.
    /// </summary>
    internal static class NO
    {
        public const string CONVENIOS = "CONVENIOS";
        public const string CONVENIO_PROVEEDOR = "CONVENIO_PROVEEDOR";
        public const string CRM_AGENTES = "CRM_AGENTES";
        public const string CRM_CONTACTOS = "CRM_CONTACTOS";
        public const string CRM_DET_MOV_RELACIONES = "CRM_DET_MOV_RELACIONES";
        public const string CRM_DOCUMENTOS = "CRM_DOCUMENTOS";
        public const string Foranea = "Foranea";
        public const string Foranea_campo_descripcion = "Foranea_campo_descripcion";
        public const string Foranea_tabla = "Foranea_tabla";
        public const string PROVEDOR_CTA_PCT = "PROVEDOR_CTA_PCT";
    }
    /// <summary>
    /// Pieces of SQL and DDL, Firebird type names, prefixes for constraint, index and generator
    /// names, and status texts. Pieces with leading and trailing spaces are meant to be
    /// concatenated directly.
    /// </summary>
    internal static class Str
    {
        public const string AAA = "";
        public const string AA_CreandoTablas = "";
        public const string AA_REMARKS = "";
        public const string ACTIVE = "";
        /// <summary>
        /// ALTER_TABLE starts a statement and ALTERTABLE follows other text: ALTER_TABLE + "T" +
        /// ADD + "C" + SPACE + INTEGER + NOTNULL gives "ALTER TABLE T ADD C INTEGER NOT NULL".
        /// </summary>
        public const string ADD = " ADD ";
        public const string ADI = "";
        public const string AD_FKs = "";
        public const string AD_GEN = "";
        public const string AD_GENS = "";
        public const string AD_GEN_VALORES = "";
        public const string AD_I5VV = "";
        public const string AD_IDX = "";
        public const string AD_INDX = "";
        public const string AD_TRIGGERS = "";
        public const string AD_TVC = "";
        public const string AD_UKs = "";
        public const string AFTER_DELETE = "";
        public const string AFTER_INSERT = "";
        public const string AFTER_UPDATE = "";
        public const string ALTERTABLE = " ALTER TABLE ";
        public const string ALTER_SEQUENCE = "";
        public const string ALTER_TABLE = "ALTER TABLE ";
        public const string ALTER_TABLE_4 = "";
        public const string ALTER_TABLE_5 = "";
        public const string ALTER_TABLE_6 = "";
        public const string ALTER_TABLE_ADD = "";
        public const string ALTER_TABLE_ADD_CONSTRAINT = "";
        public const string ALTER_TABLE_AddNObaju = "";
        public const string ALTER_TABLE_Codcobs = "";
        public const string ALTER_TABLE_FK = "";
        public const string ALTER_TABLE_IDX = "";
        public const string ALTER_TABLE_PK = "";
        public const string ALTER_TABLE_PK2 = "";
        public const string ALTER_TABLE_Saldo = "";
        public const string ALTER_TABLE_TRAI = "";
        public const string BARRA = "/";
        public const string BASE_TABLE_NAME = "";
        /// <summary>
        /// In a regular C# literal this is two backslash characters; BARRA is a single forward
        /// slash.
        /// </summary>
        public const string BBAR = "\\\\";
        public const string BEFORE_DELETE = "";
        public const string BEFORE_INSERT = "";
        public const string BEFORE_UPDATE = "";
        /// <summary>
        /// SQL type names; E_BIGINT, E_SMALLINT and E_DATE repeat BIGINT, SMALLINT and the DATE
        /// type under another prefix.
        /// </summary>
        public const string BIGINT = "BIGINT";
        public const string CAMPOS = "";
        public const string CAMPO_A = "";
        public const string CAMPO_B = "";
        public const string CAMPO_C = "";
        public const string CAMPO_D = "";
        public const string COLUMN_DEFAULT = "";
        public const string COLUMN_NAME = "";
        public const string COLUMN_SIZE = "";
        public const string COMA = ",";
        public const string COMMA = ", ";
        public const string COMMATAB = "";
        public const string COMPUTED_SOURCE = "";
        public const string CONSTRAINT_NAME = "";
        public const string CO_NAME = "";
        public const string CREANDO_FK = "";
        public const string CREANDO_GEN = "";
        public const string CREANDO_TABLA = "";
        public const string CREATETVC = "";
        public const string CREATETVC2 = "";
        public const string CREATETVC3 = "";
        public const string CREATE_GENERATOR = "";
        public const string CREATE_INDEX = "";
        public const string CREATE_TABLE = "CREATE TABLE ";
        public const string CREATE_TRIGGER = "";
        /// <summary>
        /// The same text as the exception MigrarBasePorBloque throws when cancelled, so a returned
        /// "Cancelado" can be compared with it.
        /// </summary>
        public const string Cancelado = "Cancelado";
        public const string CreateTable = "";
        public const string DATA_SIZE = "";
        public const string DATA_TYPE = "";
        public const string DDOT = ":";
        public const string DE = "";
        public const string DECIMAL = "DECIMAL";
        public const string DECLARE_VARIABLE = "";
        public const string DEFAULTQUERY_FIRST = "";
        public const string DEFAULTQUERY_SECOND = "";
        public const string DEFAULTQUERY_THIRD = "";
        public const string DEFAULT_VALUE = "";
        public const string DEFINE = "";
        public const string DELETE_RULE = "";
        /// <summary>
        /// Status texts: DONE holds "Hecho" and FINALIZADO holds "Finalizado".
        /// </summary>
        public const string DONE = "Hecho";
        public const string DOS_PUNTOS = ":";
        public const string ENFK = "";
        public const string ENTABLE = "";
        public const string ERROBALANCING = "";
        public const string ERRORASK = "";
        public const string ERRORASK2 = "";
        public const string ERRORASK3 = "";
        public const string ERRORASK4 = "";
        public const string ERRORASK5 = "";
        public const string ESCALA_4 = "";
        public const string ESCALA_6 = "";
        public const string ESINDEX = "";
        public const string ESNULL = "";
        public const string ESPRIMARY = "";
        public const string ESTRIGGER = "";
        public const string ESVISTA = "";
        public const string EXECUTE_BLOCK = "";
        public const string EXECUTE_BLOCK_INSERT = "";
        public const string E_BIGINT = "BIGINT";
        public const string E_DATE = "DATE";
        public const string E_SMALLINT = "SMALLINT";
        public const string ErrorCreandoTablas = "";
        public const string ErrordeDatos = "";
        public const string FAIL_IS = "";
        public const string FDASH = "-";
        public const string FFK = "";
        public const string FFK2 = "";
        public const string FFK3 = "";
        public const string FFK4 = "";
        public const string FFK5 = "";
        public const string FIELD_NAME = "";
        public const string FIELD_TYPE = "";
        public const string FINALIZADO = "Finalizado";
        public const string FIN_SENTENCIA = "";
        /// <summary>
        /// Name prefixes: PK + "LOGS" gives "PK_LOGS", and FK, UK, IDX and GEN give FK_, UK_, IDX_
        /// and GEN_ names the same way.
        /// </summary>
        public const string FK = "FK_";
        public const string FKP = "";
        public const string FLINE = "";
        public const string FOR = " FOR ";
        public const string FROM = " FROM ";
        public const string Fallo = " fall\u00f3: ";
        public const string FinalizoCreacionTables = "";
        public const string GEN = "GEN_";
        public const string GENERADORES = "";
        public const string GENERATOR_NAME = "";
        public const string GENFAIL = "";
        public const string GENOK = "";
        public const string GEN_SISTEMA = "";
        public const string HINIC = "";
        public const string HOUR_MINUTUE_SECOND24 = "";
        public const string H_FIN = "";
        public const string I0I = "";
        public const string I5_INDEX_COLUMN_USE = "";
        public const string I5_INDX = "";
        public const string I5_NOMBRE_CONSTRAINT = "";
        public const string I5_REFERENTIAL_CONSTRAINTS = "";
        public const string I5_TRIGGER_VIEW_COMPONENT = "";
        public const string I5_VIEWS = "";
        public const string I5_VIEW_COLUMN_USE = "";
        public const string IBM = "";
        public const string IDX = "IDX_";
        public const string IDX_TRAI = "";
        public const string INACTIVE = "";
        public const string INDEXFM = "";
        public const string INDEXFM2 = "";
        public const string INDEXS = "";
        public const string INDEX_FILTER = "";
        public const string INDEX_NAME = "";
        public const string INDEX_TYPE = "";
        public const string INDICE = "";
        public const string INDICES = "";
        public const string INDX = "";
        public const string INDXP = "";
        public const string INDX_NAME = "";
        public const string INSERT_INTO = "";
        public const string INSERT_INTO_VALUEIN = "";
        public const string INSERT_INTO_VALUES = "";
        public const string INTEGER = "INTEGER";
        public const string IS_NULLABLE = "";
        public const string MAYOR_IGUAL = "";
        public const string MENOR = "";
        public const string MES_DIA_ANIO24 = "";
        public const string NAME = "";
        /// <summary>
        /// Starts with a space so it can follow a type name directly.
        /// </summary>
        public const string NOTNULL = " NOT NULL";
        public const string NULLABLE = "";
        /// <summary>
        /// Value list items that already carry their comma and space: ZERO_COMMA + NULL_COMMA gives
        /// "0, NULL, ".
        /// </summary>
        public const string NULL_COMMA = "NULL, ";
        public const string NUMERIC = "NUMERIC";
        public const string NUMERIC_PRECISION = "";
        public const string NUMERIC_SCALE = "";
        public const string Nueva = "";
        /// <summary>
        /// OK and OKMINUSCULAS differ only in case, for texts compared either way.
        /// </summary>
        public const string OK = "OK";
        public const string OKMINUSCULAS = "ok";
        public const string OK_IS = "";
        /// <summary>
        /// Referential clauses with spaces on both sides, for use with RESTRICT: ON_DELETE +
        /// RESTRICT gives " ON DELETE RESTRICT".
        /// </summary>
        public const string ON_DELETE = " ON DELETE ";
        public const string ON_UPDATE = " ON UPDATE ";
        public const string ORDINAL_POSITION = "";
        public const string PABRE = " (";
        public const string PABRE_COLS = "";
        public const string PARAM_MARK = "";
        /// <summary>
        /// PARENTESISYCOMA closes a list and ends the statement in one piece.
        /// </summary>
        public const string PARENTESISYCOMA = ");";
        public const string PAR_ABRE = "(";
        public const string PASS = "";
        public const string PCIERRE = ")";
        public const string PCIERRECOMILLA = "')";
        public const string PCOMA = ";";
        public const string PCOMA2 = ";";
        /// <summary>
        /// Pieces for quoted lists: PAR_ABRE + PCOMILLA + "a" + QUOTE_COMMA + PCOMILLA + "b" +
        /// PCIERRECOMILLA gives "('a', 'b')".
        /// </summary>
        public const string PCOMILLA = "'";
        public const string PCOMILLA2 = "'";
        public const string PK = "PK_";
        public const string POINT = ".";
        public const string POSITION = "";
        public const string PRECISION_15 = "";
        public const string PRECISION_18 = "";
        public const string PRESMA = "";
        public const string PZA = "";
        public const string QSYS2 = "";
        public const string QUERY = "";
        public const string QUERYFF = "";
        public const string QUOTE_COMMA = "', ";
        /// <summary>
        /// A single quote inside an SQL literal is written twice: it's becomes 'it''s'.
        /// </summary>
        public const string QUOTE_ESCAPE = "''";
        public const string RDB_GENERATOR_NAME = "";
        public const string REFERENTIAL_NAME = "";
        public const string REGISTROS_COPIADOS = "";
        public const string REMARKS = "";
        public const string RESMA = "";
        public const string RESTART_WITH = "";
        public const string RESTRICT = "RESTRICT";
        public const string RESUL = "";
        public const string SELECT = "SELECT ";
        public const string SELECT_COUNT_WITH_ESPACIO = "";
        public const string SELECT_GENERADORES = "";
        public const string SET_GENERATOR = "";
        public const string SFLOTE = "";
        public const string SMALLINT = "SMALLINT";
        public const string SPACE = " ";
        public const string STKHORAS3 = "";
        public const string SYSTEM_TABLE = "";
        /// <summary>
        /// Exactly ten spaces, for padding text.
        /// </summary>
        public const string Space10 = "          ";
        public const string TABLES = "";
        public const string TABLE_ALIAS = "";
        public const string TABLE_DOCU = "";
        public const string TABLE_NAME = "";
        public const string TABLE_TABREF = "";
        public const string TIEMPOFIN = "";
        public const string TIEMPOINICIO = "";
        public const string TIME = "TIME";
        public const string TIMEFIVE = "";
        public const string TIMEFOUR = "";
        public const string TIMEONE = "";
        public const string TIMETHREE = "";
        public const string TO = " TO ";
        public const string TRANSFIRIENDOFORM = "";
        public const string TRG = "";
        public const string TRGOK = "";
        public const string TRG_TIPO1 = "";
        public const string TRG_TIPO2 = "";
        public const string TRG_TIPO3 = "";
        public const string TRG_TIPO4 = "";
        public const string TRG_TIPO5 = "";
        public const string TRG_TIPO6 = "";
        public const string TRIGGERS = "";
        public const string TRIGGER_INACTIVE = "";
        public const string TRIGGER_NAME = "";
        public const string TRIGGER_SEQUENCE = "";
        public const string TRIGGER_TYPE = "";
        public const string TVC = "";
        public const string TVC3 = "";
        public const string TVC_NAME = "";
        public const string TVC_SOURCE = "";
        public const string TYPEBIGINT = "";
        public const string TYPEINTEGER = "";
        public const string TYPESMALLINT = "";
        public const string TYPE_CHAR = "";
        /// <summary>
        /// .NET full type names like the Tipo methods, with TYPE_DOUBLE for System.Double in
        /// addition.
        /// </summary>
        public const string TYPE_DATETIME = "System.DateTime";
        public const string TYPE_DECIMAL = "System.Decimal";
        public const string TYPE_DOUBLE = "System.Double";
        public const string TYPE_INT32 = "System.Int32";
        public const string TYPE_INTEGER = "";
        public const string TYPE_NAME = "";
        public const string TYPE_SMALLINT = "";
        public const string TYPE_STRING = "System.String";
        public const string TYPE_TEXT = "";
        public const string TYPE_TIMESPAN = "System.TimeSpan";
        public const string TYPE_VARBINARY = "";
        /// <summary>
        /// Table names; T_LOGS matches LogsCampos._Tabla, and T_MOVCONTABLES and T_DETMOVCONTABLES
        /// are the tables PasarSaldosCtasCtes writes.
        /// </summary>
        public const string T_ARBOLCON = "ARBOLCON";
        public const string T_ASIENTOS = "ASIENTOS";
        public const string T_DETASIENTOS = "DETASIENTOS";
        public const string T_DETMOVCONTABLES = "DETMOVCONTABLES";
        public const string T_DETMOVNOCONART = "DETMOVNOCONART";
        public const string T_LOGS = "LOGS";
        public const string T_MOVCONTABLES = "MOVCONTABLES";
        public const string T_MOVNOCONTABLES = "MOVNOCONTABLES";
        public const string T_NOMIGRAR = "NOMIGRAR";
        public const string T_NUMERIC = "NUMERIC";
        public const string T_STKFLOTE = "STKFLOTE";
        public const string T_STKHORAS = "STKHORAS";
        public const string T_STKMOV = "STKMOV";
        public const string T_TIME = "TIME";
        public const string T_USRACO = "USRACO";
        public const string T_UTILIDA = "UTILIDA";
        public const string T_VARCHAR = "VARCHAR";
        public const string UK = "UK_";
        public const string UKP = "";
        public const string UKP2 = "";
        public const string UNIQUE = " UNIQUE ";
        public const string UNO = "1";
        public const string UPDATETABLE = "";
        public const string UPDATE_RULE = "";
        public const string VACIO = "";
        /// <summary>
        /// Firebird's BLOB SUB_TYPE 0 is its binary blob type, so binary columns are declared with
        /// it rather than with a VARBINARY keyword.
        /// </summary>
        public const string VARBINARY = "BLOB SUB_TYPE 0";
        public const string VARCHAR = "VARCHAR";
        public const string VIEW = "";
        public const string VIEWFAIL = "";
        public const string VIEWFM = "";
        public const string VIEWNAME = "";
        public const string VIEW_DATA_TYPE = "";
        public const string VIEW_DEFINITION = "";
        public const string VIEW_NAME_FILTER = "";
        public const string VIS = "";
        public const string VISTA = "";
        public const string VISTADOS = "";
        public const string WHERE_FECHA = "";
        public const string ZERO_COMMA = "0, ";
        /// <summary>
        /// Takes a table name to read all its rows, the same form MigrarBasePorBloque uses on each
        /// origin table.
        /// </summary>
        public const string sELECT_ALL_FROM = "SELECT * FROM ";
    }
    /// <summary>
    /// Progress text constants, holding "Iniciando".
    /// </summary>
    internal static class TipoMensajeProgreso
    {
        public const string Iniciando = "Iniciando";
    }
}
