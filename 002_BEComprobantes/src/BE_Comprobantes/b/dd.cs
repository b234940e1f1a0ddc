// Positions and texts of the hidden detail layout (its query is hidden, see BEComproCon.DtDet): they compile and carry no value of their own.
using System;

namespace BE_Comprobantes.b
{
    /// <summary>
    /// The hidden accessors of b.dd are reached through this class as well (b.dd.X() inside BE_Comprobantes).
    /// </summary>
    internal class dd : global::b.dd
    {
        /// <summary>
        /// Every int constant here is 0, so none of them can share a switch with another as case
        /// labels, since duplicate labels do not compile. Being const, each value is copied into
        /// the compiled code of every caller.
        /// </summary>
        public const int CAJA = 0;
        public const int CANAUN = 0;
        public const int CANINDIRE = 0;
        public const int CANTIDAD = 0;
        public const int CANTPAG = 0;
        public const int CANTUNI = 0;
        public const int CENCOS = 0;
        public const int CODIGO = 0;
        public const int COMISI = 0;
        public const int CTA = 0;
        public const int CTACON = 0;
        public const int CUBO = 0;
        public const int CUENTA = 0;
        public const int CUOTAS = 0;
        public const int DEPOSI = 0;
        public const int DESCENCOS = 0;
        public const int DESCRI = 0;
        public const int DESLPRE = 0;
        public const int DIAPAG = 0;
        public const int ESCOMPUES = 0;
        public const int EXISTE = 0;
        public const int FECHAVALOR = 0;
        public const int GANANCIA = 0;
        public const int GENART = 0;
        public const int GUARDREG = 0;
        public const int HOL_ = 0;
        public const int IDALICUOTA = 0;
        public const int IDBANCO = 0;
        public const int IDCOMPREG = 0;
        public const int IDLISREG = 0;
        public const int IDMORE = 0;
        public const int IDTAR = 0;
        public const int IMPUNI = 0;
        public const int IVA = 0;
        public const int LISPRE = 0;
        public const int MATERI = 0;
        public const int MAXBO = 0;
        public const int MEPADRE = 0;
        public const int MONEDA = 0;
        public const int MONEDACOMP = 0;
        public const int MONEDAM = 0;
        public const int MONEDANOM = 0;
        public const int MONEDA_ = 0;
        public const int MONPES = 0;
        public const int MONTO = 0;
        public const int NI_DESPACHO = 0;
        public const int NROART = 0;
        public const int NROAUT = 0;
        public const int NROTARJ = 0;
        public const int NUMERO = 0;
        public const int NUMINT_ACTUAL = 0;
        public const int ORIGDTO = 0;
        public const int PAGOS = 0;
        public const int PORBON = 0;
        public const int PORDTO = 0;
        public const int PRECIO = 0;
        public const int PRECIOFINAL = 0;
        public const int PRECIOITEM = 0;
        public const int PRESENT = 0;
        public const int STK = 0;
        public const int STRCONTAB = 0;
        public const int STRMONEDAM = 0;
        public const int STRMONTO = 0;
        public const int SUBIMP = 0;
        public const int SUBIVA = 0;
        public const int SUBPORC = 0;
        public const int SUBTOT = 0;
        public const int TASCAM = 0;
        public const int TEL_ = 0;
        public const int TICUR = 0;
        public const int TIPAG = 0;
        public const int TIPAGREPPOS = 0;
        public const int TIPARTIC = 0;
        public const int TIPOCHE = 0;
        public const int TIPTAR = 0;
        public const int TOTFAC = 0;
        public const int TRAEDATOSOTROCOMP = 0;
        public const int UBICACION = 0;
        public const int UNIDAD = 0;
        public const int VALADI = 0;
        /// <summary>
        /// These are static readonly rather than const, so callers read the field at run time
        /// instead of compiling a value in, and they cannot be used as case labels.
        /// </summary>
        public static readonly string COMPOD = String.Empty;
        public static readonly string FINAC = String.Empty;
        public static readonly string GANASTR = String.Empty;
        public static readonly string GionC = String.Empty;
        public static readonly string GionP = String.Empty;
        public static readonly string NO = String.Empty;
        public static readonly string NOESTADO = String.Empty;
        public static readonly string PORCEN = String.Empty;
        public static readonly string PYCOMA = String.Empty;
        public static readonly string QVEADSVWDESPACHOSDETALLE = String.Empty;
        public static readonly string YCUIT = String.Empty;
        public static readonly string yCorchF = String.Empty;
    }
}
