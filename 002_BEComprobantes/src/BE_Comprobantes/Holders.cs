// Accessor table for strings the code keeps hidden: each member holds String.Empty; numeric members hold 0.
// Members that stand as case labels of one switch hold distinct control characters instead, so that the switch compiles; they are no text and match no key.
namespace BE_Comprobantes
{
    /// <summary>
    /// nul.S has to be written with its class, because a bare S inside this namespace names the
    /// class S declared further down, not this constant.
    /// </summary>
    internal static class nul
    {
        public const string S = "";
        /// <summary>
        /// The only int in the table; being const, it can stand where C# demands a constant
        /// expression, such as a case label, an optional-parameter default or an attribute
        /// argument.
        /// </summary>
        public const int N = 0;
        public const string BlankConGuion16 = "";
        /// <summary>
        /// XQAsientoNumero is declared three times, here, in mysql and in QueryComprobantes. Each
        /// is a separate constant, and importing two of these classes with using static would make
        /// the bare name ambiguous.
        /// </summary>
        public const string XQAsientoNumero = "";
        public const string queryhedx = "";
    }

    /// <summary>
    /// Internal, like every holder class in this namespace except QueryComprobantes, so code
    /// outside this assembly cannot name its members.
    /// </summary>
    internal static class mysql
    {
        public const string ANDBLANK = "";
        public const string ANULADO = "";
        public const string ANULADOESPACIO = "";
        public const string BLANCOS = "";
        public const string BOCA = "";
        public const string Based = "";
        public const string BlankConGuion = "";
        public const string CASOUS = "";
        /// <summary>
        /// COMA and PUNTOYCOMA recur in S.c and S.p, and PUNTNYCOMA is yet another member. Each
        /// declaration is independent, so change the one the call site actually names.
        /// </summary>
        public const string COMA = "";
        public const string COMILLA2MAS2 = "";
        public const string COMPRO = "";
        public const string CTAC = "";
        public const string DBCATEGO = "";
        public const string DBEMITE = "";
        public const string DBRECIBE = "";
        public const string FIN_PAREN = "";
        public const string FLAGAPROBADO = "";
        public const string FLAGN = "";
        public const string FROMDETMOCONTA = "";
        public const string GABY = "";
        public const string LETRA = "";
        public const string NOMBREARCHIVO = "";
        public const string NRODEMUCAMA = "";
        public const string NRODEVEINTE = "";
        public const string PADZERO_5 = "";
        public const string PADZERO_8 = "";
        public const string PORCENTAJEGanacias = "";
        public const string PUNTNYCOMA = "";
        public const string PUNTOYCOMA = "";
        public const string QRAT = "";
        public const string QUERYDESDEMOV = "";
        public const string SALESINVOICE = "";
        public const string SPACEOUTSPACE = "";
        public const string UNINEGOC = "";
        public const string VACOMAN = "";
        public const string VA_PARENTESIS = "";
        public const string VA_UNA_COMA = "";
        public const string VDDU = "";
        public const string XQAsientoNumero = "";
    }

    /// <summary>
    /// Members are compile-time constants, so a reference such as tsDesc.Op1_COM causes no field
    /// read at run time; the value is embedded where it is used.
    /// </summary>
    internal static class tsDesc
    {
        public const string Op10_COM = "";
        public const string Op1_COM = "";
        public const string Op2_COM = "";
        public const string Op3_COM = "";
        public const string Op4_COM = "";
        public const string Op6_COM = "";
        public const string Op7_COM = "";
        public const string Op8_COM = "";
        public const string Op9_COM = "";
        public const string q1_X_COM = "";
        public const string qrPBveel = "";
        public const string qrrrr = "";
    }

    internal static class sti
    {
        public const string guion = "";
    }

    /// <summary>
    /// nd.ClienteNumero and dbrefname.ClienteNumero, like nd.NroAsiento and df.NroAsiento, are
    /// unrelated constants that share a name; the class prefix decides which one a caller gets.
    /// </summary>
    internal static class nd
    {
        public const string ClienteCUIT = "";
        public const string ClienteCuenta = "";
        public const string ClienteDireccion = "";
        public const string ClienteLocalidadNombre = "";
        public const string ClienteNombre = "";
        public const string ClienteNumero = "";
        public const string ClienteProvinciaNombre = "";
        public const string Comprobante = "";
        public const string ComprobanteFecha = "";
        public const string ComprobanteID = "";
        public const string ContramostrarDescriLarga = "";
        public const string ContramostrarFechaDestino = "";
        public const string ContramostrarNroComprobanteDestino = "";
        public const string DepositoNombre = "";
        public const string MonedaNombre = "";
        public const string NroAsiento = "";
        public const string NroReferencia = "";
        public const string SituacionFiscalDescri = "";
    }

    /// <summary>
    /// df.TipoCredito has a public namesake in QueryComprobantes.Where; only that one can be
    /// reached from another assembly.
    /// </summary>
    internal static class df
    {
        public const string ASIENTO = "";
        public const string AsientoDesde = "";
        public const string AsientoFecha = "";
        public const string ComprobanteTipo = "";
        public const string NMovimientoDesde = "";
        public const string NroAsiento = "";
        public const string TipoCredito = "";
        public const string VistaEmiteRecibe = "";
    }

    /// <summary>
    /// Internal counterpart of the public QueryComprobantes.Where; members placed here stay
    /// invisible outside this assembly.
    /// </summary>
    internal static class WhereExtra
    {
        public const string ComproRestriccion = "";
        public const string DGCentroController = "";
        public const string DGCobrar = "";
        public const string DGEsVentasCuentaCorriente = "";
        public const string DGInsumoDeContabilidad = "";
        public const string DGInsumoDeStock = "";
        public const string DGListaUsada = "";
        public const string DGListaUsadaEnCM = "";
        public const string DGPago = "";
        public const string DGTotFacturaEnPesos = "";
        public const string VerPedido = "";
    }

    internal static class UserCase
    {
        public const string ABO_COC = "";
        public const string ABO_LIQUIDATOR = "";
        public const string ABO_VINCULA = "";
    }

    internal static class qrety
    {
        public const string blank191noPTOVTA = "";
    }

    /// <summary>
    /// The class and both member names start with Loteimportacion. C# forbids a member named
    /// exactly like its enclosing type, so each member must keep a suffix.
    /// </summary>
    internal static class Loteimportacion
    {
        public const string Loteimportacion_FacturaDesde = "";
        public const string Loteimportacion_LoteId = "";
    }

    /// <summary>
    /// Three constants reached through DBGetsProperties; CntMonedasAdic is a separate constant from
    /// CntMonedas, not derived from it.
    /// </summary>
    internal static class DBGetsProperties
    {
        public const string CntMonedas = "";
        public const string CntMonedasAdic = "";
        public const string CtaXDifCambio = "";
    }

    /// <summary>
    /// dbrefname and DBrefname differ only in letter case. C# treats them as two distinct types, so
    /// the casing written at the call site picks the class.
    /// </summary>
    internal static class dbrefname
    {
        public const string ClienteNumero = "";
    }

    internal static class DBrefname
    {
        public const string hgtde = "";
    }

    internal static class SystemInfo
    {
        public const string Calvivik = "";
        public const string Norrevan = "";
    }

    /// <summary>
    /// BSys.SysInfo is a member of this class and is unrelated to the SystemInfo class above,
    /// despite the similar name.
    /// </summary>
    internal static class BSys
    {
        public const string SysInfo = "";
    }

    internal static class ds
    {
        public const string Cliente = "";
        public const string MOVNOCONART = "";
        public const string Vendedor = "";
        public const string tipocta = "";
    }

    internal static class sn
    {
        public const string DetMovReglonDeAsiento = "";
    }

    /// <summary>
    /// Holds no members of its own, only the nested classes CN, N, SCE, SP, SailEx and TesEx, so
    /// every value is written with two qualifiers, as in B.N.CODIGO_.
    /// </summary>
    internal static class B
    {
        internal static class CN
        {
            public const string SP_CUENTAS_CORRIENTES__Obtener_Vendedor = "";
        }
        /// <summary>
        /// B.N.R and B.N.r are distinct members because C# names are case-sensitive; a slip in case
        /// silently selects the other constant without a compile error.
        /// </summary>
        internal static class N
        {
            public const string AFECTAQUE_ = "";
            public const string AGRUPA = "";
            public const string ALIC_ = "";
            public const string ASIENT_ = "";
            public const string ASTERISCO = "";
            public const string BULTOS_ = "";
            public const string CAJAS_ = "";
            public const string CANTIDAD_ = "";
            public const string CANTID_ = "";
            public const string CHEQUERA_ = "";
            public const string CO = "";
            public const string CODIGO_ = "";
            public const string COMOR_ = "";
            public const string COSDES_ = "";
            public const string COSTO_ = "";
            public const string CO_LOCALMON = "";
            public const string CO_ST = "";
            public const string CTACTE_ = "";
            public const string DESCRIP_ = "";
            public const string DESCUE_ = "";
            public const string DESDE_ = "";
            public const string DIFERENCIA_ = "";
            public const string FAC = "";
            public const string FECHA_ = "";
            public const string HASTA_ = "";
            public const string IMPDIF_ = "";
            public const string IMPORT_ = "";
            public const string INDICAD_ = "";
            /// <summary>
            /// B.N.IVA_, S.q.IVA and _COL.IVA are three independent constants; editing one leaves
            /// the others as they were.
            /// </summary>
            public const string IVA_ = "";
            public const string KILOS_ = "";
            public const string MONEDA_ = "";
            public const string MONTO_ = "";
            public const string NETO_ = "";
            public const string NOGRAB_ = "";
            public const string NOMBRE_ = "";
            public const string NUMERO_ = "";
            public const string NUMTIT_ = "";
            public const string PRECIO_ = "";
            public const string PRENETO_ = "";
            public const string PRINCIPAL_ = "";
            public const string PRODUCTO_ = "";
            public const string R = "";
            public const string RAMA_ = "";
            public const string RECARG_ = "";
            public const string RETENC_ = "";
            public const string SIGNO_ = "";
            public const string SUBTOT_ = "";
            public const string S_S = "";
            public const string TIPOCF_ = "";
            public const string TIPO_ = "";
            public const string TIRET_ = "";
            public const string TOTAL_ = "";
            public const string TOTORI_ = "";
            public const string ULTIMO_ = "";
            public const string UNIDADES_ = "";
            public const string VALORDEFTOT_ = "";
            public const string apos = "";
            public const string r = "";
            public const string s = "";
            public const string x = "";
        }
        internal static class SCE
        {
            public const string NO_SE_ENCONTRO_EL_CHEQUE = "";
        }
        internal static class SP
        {
            public const string x_SP_CUENTAS_CORRIENTES__No_encontre_asiento = "";
        }
        internal static class SailEx
        {
            public const string SP_CUENTAS_CORRIENTES__El_asiento_ = "";
        }
        /// <summary>
        /// Three members share the SP_STOCK_CHEQUES__ prefix, and ESTRE_ stands apart; all are
        /// referenced through B.TesEx.
        /// </summary>
        internal static class TesEx
        {
            public const string ESTRE_ = "";
            public const string SP_STOCK_CHEQUES__Cheques_Asient = "";
            public const string SP_STOCK_CHEQUES__No_encontre_el_cheq = "";
            public const string SP_STOCK_CHEQUES__No_pude_agregar_el_m = "";
        }
    }

    /// <summary>
    /// Mixes two string constants, the f helper with its Campos type, and five nested constant
    /// classes c, p, q, t and u. Inside S a bare c resolves to S.c, since nested types are found
    /// before the namespace-level class c.
    /// </summary>
    internal static class S
    {
        public const string CODIGO = "";
        public const string PESO = "";

        /// <summary>
        /// Qualifies column names with a table: S.f(tabla)[c1, c2] gives "tabla.c1, tabla.c2".
        /// </summary>
        internal static Campos f(string tabla) { return new Campos(tabla); }

        /// <summary>
        /// Immutable, because tabla is set once in the constructor. One instance can be kept and
        /// indexed repeatedly for the same table: with t = S.f("X"), t["A"] gives "X.A" and t["B",
        /// "C"] gives "X.B, X.C".
        /// </summary>
        internal sealed class Campos
        {
            private readonly string tabla;
            internal Campos(string tabla) { this.tabla = tabla; }
            /// <summary>
            /// An indexer with params, so it takes any number of names or an explicit array. With
            /// no arguments the array is empty and string.Join returns an empty string; an explicit
            /// null array makes Array.ConvertAll throw ArgumentNullException.
            /// </summary>
            public string this[params string[] campos]
            {
                // ConvertAll keeps input order and string.Join puts ", " between items with none
                // trailing, so ["A","B","C"] on table T gives "T.A, T.B, T.C". Duplicates stay, so
                // ["A","A"] gives "T.A, T.A". A null tabla concatenates as empty, giving ".A".
                get { return string.Join(", ", System.Array.ConvertAll(campos, c => tabla + "." + c)); }
            }
        }
        internal static class c
        {
            public const string APLVAL = "";
            public const string CADENA = "\u0002";
            public const string CADENAALTABAJA = "";
            public const string CAMPINTERCAMB = "";
            public const string CANTID = "";
            public const string CERO = "";
            public const string CODART = "";
            public const string CODIG = "";
            public const string CODORI = "";
            public const string COMA = "";
            public const string DECIMALL = "\u0004";
            public const string DESPOR = "";
            public const string FECHA = "\u0001";
            public const string HABILITADO = "";
            public const string IDASIE = "";
            public const string IGUAL = "";
            public const string IMPORT = "";
            public const string NUMERICO = "\u0003";
            public const string NUMINT = "";
            public const string NUMINTERCAMBCLIPROV = "";
            public const string NUMORDEN = "";
            public const string NUMORIGEN = "";
            public const string ORIGEN = "";
            public const string PEDIDO = "";
            public const string PORCTJ = "";
            public const string POSITIVO = "";
            public const string SIGNO = "";
            public const string UNITAR = "";
        }
        /// <summary>
        /// Ten members reached as S.p.AROBA and so on; S.p.PUNTOYCOMA is separate from
        /// mysql.PUNTOYCOMA.
        /// </summary>
        internal static class p
        {
            public const string APERTURA = "";
            public const string APERTURACIERRE = "";
            public const string AROBA = "";
            public const string CIERRE = "";
            public const string D = "";
            public const string DOSPUNTOS = "";
            public const string DOSPUNTOSIGUALSINO = "";
            public const string IRM = "";
            public const string PUNTOYCOMA = "";
            public const string SIGNOMUCHOMENOR = "";
        }
        internal static class q
        {
            public const string IMPOFI = "";
            public const string IR = "";
            public const string IVA = "";
            public const string QEXISTE = "";
            public const string QFROM = "";
        }
        internal static class t
        {
            public const string CTACTELIN = "";
            public const string DETMOVNO = "";
        }
        internal static class u
        {
            public const string DISTINCT = "";
        }
    }

    /// <summary>
    /// Internal table of its own; NUMERO, NUMEROART and NUMEROLIS are three separate members even
    /// though two of them begin with the first.
    /// </summary>
    internal static class _COL
    {
        public const string ANO = "";
        public const string ART = "";
        public const string ARTC = "";
        public const string ASTODAS = "";
        public const string BON = "";
        public const string BONI = "";
        public const string BONPOR = "";
        public const string CAN = "";
        public const string CAN0 = "";
        public const string CAND = "";
        public const string CANS = "";
        public const string CANSI = "";
        public const string CEN = "";
        public const string CENDES = "";
        public const string CONLOTE = "";
        public const string CONSERIE = "";
        public const string DESCRIIMPOR = "";
        public const string DETALLES_AD = "";
        public const string DETALLE_CHEQUE = "";
        public const string DSDETSERI = "";
        public const string DSPRECIO = "";
        public const string ESCOMP = "";
        public const string ETAPAS = "";
        public const string IMP = "";
        public const string IMPINT = "";
        public const string IVA = "";
        public const string LIBROO = "";
        public const string LIS = "";
        public const string LISTDC = "";
        public const string MONEDA = "";
        public const string MUESTK = "";
        public const string NEG = "";
        public const string NNE = "";
        public const string NROS = "";
        public const string NUMERO = "";
        public const string NUMEROART = "";
        public const string NUMEROLIS = "";
        public const string PERC = "";
        public const string PERCEP = "";
        public const string POSICION = "";
        public const string POSICIONDESC = "";
        public const string PRE = "";
        public const string PRELITU = "";
        public const string RTA = "";
        public const string RTAI = "";
        public const string TEXTOCUENTA = "";
        public const string TEXTODETALLE = "";
        public const string TIPPRO = "";
        public const string TXTNOFISCA = "";
        public const string UNI = "";
    }

    /// <summary>
    /// Two levels deep: its members are written as clsTQueries.oDbConfig.PVSetAUmentaPorc and the
    /// like, and clsTQueries holds nothing else.
    /// </summary>
    internal static class clsTQueries
    {
        internal static class oDbConfig
        {
            public const string PVNumerodeArticulos2 = "";
            public const string PVPerCliListaPrecios = "";
            public const string PVSetAUmentaPorc = "";
        }
    }

    /// <summary>
    /// Inside namespace BE_Comprobantes, a bare SystemEvents means this class even in files that
    /// import Microsoft.Win32, since types of the enclosing namespace are looked up before imported
    /// ones.
    /// </summary>
    internal static class SystemEvents
    {
        public const string CloseFilter = "";
    }

    /// <summary>
    /// _T, _CAJAS, _CONFIG_EMP and _GENERICAS each hold one or two constants; the leading
    /// underscore is part of each class name and must be typed.
    /// </summary>
    internal static class _T
    {
        public const string ASIENTOSUNIF = "";
        public const string MSALDOS1 = "";
    }

    internal static class _CAJAS
    {
        public const string EVENTUAL = "";
    }

    internal static class _CONFIG_EMP
    {
        public const string CAJA = "";
    }

    internal static class _GENERICAS
    {
        public const string PRESUPUESTO = "";
    }

    /// <summary>
    /// Outside S, a bare c names this class; code written inside S reaches it only as
    /// BE_Comprobantes.c, because S.c hides it there.
    /// </summary>
    internal static class c
    {
        public const string CANCELATORIOS = "";
        public const string CONTABLES = "";
        public const string NOCONTA = "";
        public const string STOCK = "";
    }

    public static partial class QueryComprobantes
    {
        /// <summary>
        /// Public and partial: the compiler merges every partial declaration of QueryComprobantes
        /// into one class, so a member name may be declared in only one of them. Its constants are
        /// public, so other assemblies compile the values into their own code and keep the old text
        /// until they are rebuilt.
        /// </summary>
        public const string COLCODDTODESGLOSE = "";
        public const string COLOROFERTA = "";
        public const string ErrorEnCarga_ = "";
        public const string NOM1 = "";
        public const string NRIT = "";
        public const string OWPD = "";
        public const string QCO = "";
        public const string QCOM = "";
        public const string QK_qk_DETAILID = "";
        public const string QRYDESCDESC1DESGLOSE = "";
        public const string QRYDESCTICPDESGLOSE = "";
        public const string QRYD_qryd_Shor = "";
        public const string QRYDfdCOD_qryd_string = "";
        public const string QRYPOS4TIPDESCDESGLOSE = "";
        public const string QRYTALONAconNumero = "";
        public const string QRY_CC_CAE = "";
        public const string QRY_COUNT_COMPROBANTES = "";
        public const string QRY_TODOS_COMPROBANTES = "";
        public const string QUERYSELECTPARAM = "\u000b";
        public const string QUERYVENCMER = "\u0009";
        public const string SysNombre = "";
        public const string XQAsientoNumero = "";
        public const string montoXmedios = "";
        public const string q4r = "";
        public const string qk_qk_MASTERID = "";
        public const string qlhYQ_LoteDatid = "";
        public const string qlh_LoteBD48 = "";
        public const string qlh_LoteCambiosAsientoOrigen = "";
        public const string qlh_LoteaID1 = "";
        public const string qlh_Q1_ = "";
        public const string qlh_YQ_Ta = "";
        public const string qlh_Yw = "";
        public const string qr4r = "";
        public const string qrk_qk_CODART = "";
        public const string qrqr3 = "";
        public const string qrsdg = "";
        public const string qrssrr3 = "";
        public const string qry_ = "";
        public const string qry_LoteBD58 = "";
        public const string qry_LoteBD61 = "";
        public const string qry_LoteBDdvww = "";
        public const string qry_Q_Im = "";
        public const string qry_UNIR58 = "";
        public const string qryq = "";
        public const string qryq1 = "";
        public const string qryqp1 = "";
        public const string qryqry = "\u0007";
        public const string qryqry2 = "";
        public const string qryqry27 = "";
        public const string qryr = "";
        public const string qryrrt = "";
        public const string qryrt2 = "";
        public const string qrys = "";
        public const string qrys2 = "";
        public const string qrysCaejert = "";
        public const string qrysCopia = "";
        public const string qrysCopia3 = "";
        public const string qrysCopia44 = "";
        public const string qrysSuc = "";
        public const string qrys_CC_CAE4 = "";
        public const string qrys_CaeHomo = "";
        public const string qrys_LoteDespa = "";
        public const string qrys_LoteDespa3 = "";
        public const string qrys_LoteDespa4 = "";
        public const string qrys_LoteDespa5 = "";
        public const string qrys_LoteDespaN = "";
        public const string qrys_Q3_ = "";
        public const string qrys_Q_COMPRO = "";
        public const string qrysqrtr = "";
        public const string qs_qs_QUERYCGENER = "\u0001";
        public const string qs_qs_QUERYSERIE = "\u0008";
        public const string qs_qs_Qs1 = "\u0003";
        public const string qseq_s_qsr44__Fec2 = "\u0005";
        public const string qsqs_CliCod = "\u0002";
        public const string qsqs_Fec1 = "\u0004";
        public const string qsw_q_wq_TipoCta = "\u0006";
        public const string queryaccionsrs = "\u000c";
        public const string queryorderco = "\u000f";
        public const string queryqryqry33 = "\u000e";
        public const string queryseriehsh = "\u000d";
        public const string queryseriehshhs = "\u0010";
        public const string querytiposelect = "\u000a";
        public const string qy_ = "";
        public const string y = "";

        /// <summary>
        /// Public like its enclosing class, so other assemblies reach its member as
        /// QueryComprobantes.mars.BlankSelectedBlank.
        /// </summary>
        public static class mars
        {
            public const string BlankSelectedBlank = "";
        }

        /// <summary>
        /// Public nested class, the counterpart of the internal WhereExtra that other assemblies
        /// can see. IVA1 to IVA4 are four separate members, and Where.TipoCredito is independent of
        /// df.TipoCredito.
        /// </summary>
        public static class Where
        {
            public const string Asiento = "";
            public const string CliCuit = "";
            public const string CliDomicilio = "";
            public const string CliNombre = "";
            public const string Compro = "";
            public const string Deposi = "";
            public const string Desde = "";
            public const string Empresa = "";
            public const string Fecha = "";
            public const string FechaVence = "";
            public const string Hasta = "";
            public const string IVA1 = "";
            public const string IVA2 = "";
            public const string IVA3 = "";
            public const string IVA4 = "";
            public const string ImpTot = "";
            public const string ImporteDiferentePorTipoCuenta = "";
            public const string Localidad = "";
            public const string MonetaryUnit = "";
            public const string NroCuenta = "";
            public const string NroFactura = "";
            public const string Observacion = "";
            public const string PreImpre = "";
            public const string Tipo = "";
            public const string TipoCredito = "";
            public const string Unineg = "";
        }
    }
}
