/*
 * Obtains electronic authorizations from AFIP web services for the documents held in CCon or CNoC.
 * It loads a PFX certificate stored as base64 in a parameter record and uses it to fetch a login
 * ticket (token and sign). It then sends the request to the service named by a per-point-of-sale
 * parameter record. The Modo and Servicio setters rebuild UrlAuth and UrlService, so any URL
 * override must be applied after they are set. EN.PH is a shared parameter holder whose fields are
 * read right after the Setear call for the wanted key. Failures are reported through the HayError
 * event plus a false or -1 return, while HayAviso and the ArchLog file carry debug tracing.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml.Serialization;
using b;
using SylaVel;
using BE_Stock;
using Comunes;
using CsvHelper;
using Newtonsoft.Json;
using WooCommerceNET;
using WooCommerceNET.WooCommerce.v3;

namespace BE_Comprobantes
{
    public partial class Cae : ICAE
    {
        private const string CuitSeldetia = "30000000007";

        /// <summary>
        /// Document being authorized; it supplies the point of sale, the service document code and
        /// the header dates, and SolicitarCAEA updates its header in place.
        /// </summary>
        private BEComproCon _cCon;
        /// <summary>
        /// Alternative document whose point of sale is used when CCon is null, and whose service
        /// code SolicitarUltNro uses for remito lookups.
        /// </summary>
        private BEComproNoCon _cNoc;

        public Entorno EN;
        public event ICAE.HayAvisoEventHandler HayAviso;
        public event ICAE.HayErrorEventHandler HayError;
        /// <summary>
        /// Filled by the consult methods that SolicitarUltNro calls; SolicitarUltNro then returns
        /// it narrowed with NNInt32.
        /// </summary>
        public long UltimoNroConsultado;

        private bool _conDebug;
        /// <summary>
        /// Ticket from the last PidoTokenYSing call; ConectoConsultas reads its generation and
        /// expiration times.
        /// </summary>
        private BE_Ws_Afip.LoginTicket _objTicketRespuesta;
        /// <summary>
        /// Taken from NUMER1_ of the point-of-sale parameter record in both SolicitarCAE and
        /// SolicitarUltNro.
        /// </summary>
        private long _nroRuca;
        /// <summary>
        /// Raw PFX bytes decoded by CargoPFX; they must be loaded before PidoTokenYSing, which
        /// passes them to the ticket request and reads their Length when debugging.
        /// </summary>
        private byte[] _pfxCert;
        /// <summary>
        /// Parameter key of the point-of-sale record last looked up by SolicitarCAE.
        /// </summary>
        private string _clave;
        /// <summary>
        /// Settlement response whose PDF bytes LastPDF returns first.
        /// </summary>
        private WSLSP.LiquidacionDetalleRespuesta _respLsp;
        private WSLSP.LiquidacionAvicolaDetalleRespuesta _respLspAvicola;
        /// <summary>
        /// Remito response whose qr bytes LastPNG returns.
        /// </summary>
        private WSREMCARNE.ConsultarRemitoReturnType _respNro;
        public BEComproCon CCon { set => _cCon = value; get => _cCon; }
        public BEComproNoCon CNoC { set => _cNoc = value; get => _cNoc; }
        /// <summary>
        /// Set by PidoTokenYSing; after a failed ticket request it holds dd.뀂끵().
        /// </summary>
        public string StrTokenAut { get => _strTokenAut; set => _strTokenAut = value; }

        /// <summary>
        /// After a failed ticket request it holds the exception message instead of a signature.
        /// </summary>
        public string StrSignAut { get => _strSignAut; set => _strSignAut = value; }

        public bool ConDebug { get => _conDebug; set => _conDebug = value; }

        /// <summary>
        /// Debug trace file that PidoTokenYSing writes whenever ConDebug is set, and on ticket
        /// errors regardless of it.
        /// </summary>
        public string ArchLog = FuncionesComunes.LOCAL_PATH + "LogCae.txt";

        /// <summary>
        /// Setting Modo recomputes both URLs through CambiaUrl, discarding any earlier override.
        /// </summary>
        public ModosCAE Modo
        { set { _modo = value; CambiaUrl(); } get => _modo; }

        public string UrlAuth { set => _urlAuth = value;
            get => _urlAuth; }

        public string UrlService { set => _urlServ = value; get => _urlServ; }

        /// <summary>
        /// Never returns null: a null backing value is replaced by dd.뀌() on first read.
        /// </summary>
        public string OtroCUIT {
            get {
                if (_otroCuit == null) {
                    _otroCuit = dd.뀌();
                }
                return _otroCuit;
            }
            set => _otroCuit = value;
        }

        /// <summary>
        /// Like Modo, setting it calls CambiaUrl, so UrlAuth and UrlService are overwritten for the
        /// new service in the current mode.
        /// </summary>
        public ServiciosCAE Servicio
        {
            set
            {
                _service = value;
                CambiaUrl();
            }
            get
            {
                return _service;
            }
        }
        /// <summary>
        /// True only when the record under ClavePFX loads and its TEXTO1_, which SubePFX fills with
        /// the certificate subject, contains dd.끄끖().
        /// </summary>
        public bool EsDelegadoASeldetia => EN.PH.Setear(ClavePFX) && EN.PH.TEXTO1_.Contains(dd.끄끖());
        /// <summary>
        /// Outside production a fixed CUIT is always returned. In production, an OtroCUIT that
        /// differs from dd.뀌() wins over the company CUIT; either value is cleaned with a Replace
        /// and converted with NNInt64.
        /// </summary>
        public long CUIT
        {
            get
            {
                //Lo pongo en durro para integrador
                if (Modo == ModosCAE.Produccion) {
                    return OtroCUIT != dd.뀌() ? OtroCUIT.Trim().Replace(dd.뀥(), dd.뀌()).NNInt64() : EN.Empresa.CUIT_.Replace(dd.뀥(), dd.뀌()).NNInt64();
                }
                return 20251416088;
            }
        }

        /// <summary>
        /// Key of the parameter record holding the PFX: dd.끄뀩() when OtroCUIT is null or empty,
        /// otherwise the key that Sistema resolves for that CUIT.
        /// </summary>
        public string ClavePFX
        {
            get
            {
                return string.IsNullOrEmpty(OtroCUIT) ? dd.끄뀩() : new SylaVel.Sistema(EN).GetClavePFX(OtroCUIT);
            }
        }

        /// <summary>
        /// Builds the key for a new certificate record: it takes the last two characters of the key
        /// from GetProximaClavePFX, parses them and adds one, so a key ending in 07 gives 8, which
        /// is then formatted with dd.끄끍().
        /// </summary>
        public string ProximaClavePFX {
            get {
                if (string.IsNullOrEmpty(OtroCUIT)) {
                    return dd.끄뀩();
                } else {
                    string sClavePFX = new SylaVel.Sistema(EN).GetProximaClavePFX();
                    Int32 i = FuncionesComunes.Right(sClavePFX, 2).NNInt32() + 1;
                    return string.Format(dd.끄끍(), i);
                }
            }
        }

        /// <summary>
        /// Serializes with the runtime type of obj, so a derived type is written with its own
        /// members; obj must not be null.
        /// </summary>
        public static string ReturnSerializedXml(object obj)
        {
            XmlSerializer ser = new XmlSerializer(obj.GetType());
            StringBuilder sb = new StringBuilder();
            using (StringWriter writer = new StringWriter(sb)) {
                ser.Serialize(writer, obj);
            }
            return sb.ToString();
        }

        /// <summary>
        /// Serializes both objects as one object array; the extra types list tells XmlSerializer
        /// which element types to expect, since the array itself is typed as object.
        /// </summary>
        public static string ReturnSerializedObject(WSLSP.Auth auth, WSLSP.GenerarLiquidacionAvicolaSolicitud solicitud) {
            object[] objs = new object[] { auth, solicitud };
            XmlSerializer ser = new XmlSerializer(objs.GetType(), new Type[] { typeof(WSLSP.Auth), typeof(WSLSP.GenerarLiquidacionAvicolaSolicitud) });
            StringBuilder sb = new StringBuilder();
            using (StringWriter writer = new StringWriter(sb)) {
                ser.Serialize(writer, objs);
            }
            return sb.ToString();
        }

        /// <summary>
        /// Prefers the PDF of the regular settlement response and falls back to the poultry one;
        /// returns null when neither holds a PDF.
        /// </summary>
        public byte[] LastPDF {
            get {
                if (_respLsp != null) {
                    if (_respLsp.pdf != null) {
                        return _respLsp.pdf;
                    }
                }
                if (_respLspAvicola != null) {
                    if (_respLspAvicola.pdf != null) {
                        return _respLspAvicola.pdf;
                    }
                }
                return null;
            }
        }

        public byte[] LastPNG => !(_respNro == null) && _respNro.qr != null ? _respNro.qr : null;
        
        /// <summary>
        /// Looks up the document type and letter in TBL_COMPRO_IVA; returns -1 when no row
        /// validates.
        /// </summary>
        public short GetCodCompro(string sCom, string sLetra)
        {
            TBL_COMPRO_IVA regComIva = new TBL_COMPRO_IVA(EN) {CODCOM_ = sCom, LETRA_ = sLetra};

            return regComIva.Validar() ? regComIva.CODIGO_ : (short) -1;
        }

        //Modo testing
        private ServiciosCAE _service = ServiciosCAE.wsfe;

        private string _urlAuth = dd.뀌();

        private string _urlServ = dd.뀌();

        private ModosCAE _modo = ModosCAE.Testing;

        private string _strTokenAut = dd.뀌();

        private string _strSignAut = dd.뀌();

        /// <summary>
        /// 17/05/2021: Uso esta propiedad para forzar la ejecución contra otro servicio al default
        /// </summary>
        private string _otroCuit = dd.뀌();

        private int MaxRegCAEA = 100;

        /// <summary>
        /// Keeps the environment; every parameter, database and company lookup in this class goes
        /// through EN.
        /// </summary>
        public Cae(ref Entorno valEn)
        {
            EN = valEn;
        }

        /// <summary>
        /// Stores a PFX file in the parameter table. A missing file returns silently, and a file or
        /// password that ObtieneCertificado rejects stops the method before anything is written.
        /// Otherwise it saves the subject, validity dates and base64 bytes, updating an existing
        /// record or adding a new one.
        /// </summary>
        public void SubePFX(string file, string argPass = "")
        {
            if (!File.Exists(file)) {
                return;
            }
            byte[] bs = File.ReadAllBytes(file);
            X509Certificate2 cert = BE_Ws_Afip.CertificadosX509Lib.ObtieneCertificado(bs, argPass);
            PARAMETROS regPa = new PARAMETROS(EN) {EMPRES_ = EN.Empresa.NUMERO_, CODIGO_ = ClavePFX};
            // When ClavePFX gives the default key, a fresh key from ProximaClavePFX is used
            // instead.
            if (regPa.CODIGO_ == dd.뀌()) {
                regPa.CODIGO_ = ProximaClavePFX;
            }

            if (regPa.Validar()) {
                regPa.TEXTO1_ = cert.Subject;
                regPa.FECHA1_ = cert.GetEffectiveDateString().NNDateTime();
                regPa.FECHA2_ = cert.GetExpirationDateString().NNDateTime();
                regPa.MEMO1_ = Convert.ToBase64String(bs);
                regPa.Modificar();
            } else {
                regPa.DESCRI_ = dd.끄뀵();
                regPa.TEXTO1_ = cert.Subject;
                regPa.FECHA1_ = cert.GetEffectiveDateString().NNDateTime();
                regPa.FECHA2_ = cert.GetExpirationDateString().NNDateTime();
                regPa.MEMO1_ = Convert.ToBase64String(bs);
                regPa.Agregar();
            }

            // Resets the shared parameter holder after the write, so later lookups start from
            // scratch.
            EN.PH.Reset();
        }

        /// <summary>
        /// Decodes the stored certificate into _pfxCert. Returns false with an error event when the
        /// record is missing or its MEMO1_ is null or empty; invalid base64 throws FormatException.
        /// </summary>
        public bool CargoPFX()
        {
            if (!EN.PH.Setear(ClavePFX) || string.IsNullOrEmpty(EN.PH.MEMO1_)) {
                HayError?.Invoke(dd.끄뀴(), dd.끄뀋() + _clave);
                return false;
            }

            _pfxCert = Convert.FromBase64String(EN.PH.MEMO1_);

            return true;
        }

        /// <summary>
        /// Requests authorization for the current document. It loads the PFX, finds the
        /// point-of-sale record, and chooses the service and debug flag from that record. It then
        /// applies any URL overrides, gets a ticket and sends the request the service needs; any
        /// exception is logged, raised and returned as false.
        /// </summary>
        public bool SolicitarCAE(bool soloXml = false)
        {
            try {
                // The point of sale comes from CCon, else from CNoC, and stays -1 when both are
                // null.
                Int32 nPtoVta = -1;
                if (CCon != null) {
                    nPtoVta = CCon.PtoVta;
                } else if (CNoC != null) {
                    nPtoVta = CNoC.PtoVta;
                }

                if (!CargoPFX()) {
                    return false;
                }
                // Looks up the record for this point of sale first and falls back to the general
                // key dd.끄꿶(); with neither record present the request stops.
                _clave = string.Format(dd.끄뀎(), nPtoVta);
                if (!EN.PH.Setear(_clave)) {
                    _clave = dd.끄꿶();
                    if (!EN.PH.Setear(_clave)) {
                        HayError?.Invoke(dd.끄끘(), string.Format(dd.끄뀺(), nPtoVta));
                        return false;
                    }
                }

                _nroRuca = EN.PH.NUMER1_.NNInt64();
                // Setting Servicio resets the URLs, so it must run before the MEMO overrides
                // below. Texts that match no case default to wsfe.
                Servicio = EN.PH.TEXTO1_.ToLower() switch {
                    var s when s == dd.끄뀷() => ServiciosCAE.wsfex,
                    var s when s == dd.끄끑() => ServiciosCAE.wslsp,
                    var s when s == dd.끄뀖() => ServiciosCAE.wsmtxca,
                    var s when s == dd.끄뀔() => ServiciosCAE.wsremcarne,
                    _ => ServiciosCAE.wsfe,
                };

                // soloXml forces debug tracing even in production.
                ConDebug = (EN.PH.BOOLE1_ || Modo == ModosCAE.Testing) || soloXml;

                //'Es posible que requieran url distinta ya por ejemplo se pasaron a m2crypto
                if (EN.PH.MEMO1_.StartsWith(dd.끄끜())) UrlAuth = EN.PH.MEMO1_;
                // A MEMO field replaces a URL only when it starts with dd.끄끜().
                if (EN.PH.MEMO2_.StartsWith(dd.끄끜())) UrlService = EN.PH.MEMO2_;

                // PidoTokenYSing rethrows its own failures, so those reach the catch below.
                if (!PidoTokenYSing()) {
                    // Avisar que no se encontro
                    HayError?.Invoke(dd.끄뀰(), dd.끄끴() + StrTokenAut);
                    return false;
                }

                switch (Servicio) {
                    case ServiciosCAE.wsfe:
                        return WSFE_SendCAERequest_V1(false);

                    case ServiciosCAE.wsfex:
                        return WSFEX_SendCAERequest_V1(false);
                    case ServiciosCAE.wslsp:
                        // Dictamen
                        short codComAfip = CCon.GetCodComAFIP();
                        // Document codes of 186 and above use the per-article request; a code of
                        // 185, for example, goes on to the poultry check.
                        if (codComAfip >= 186) {
                            // Nuevo Dictamen X Articulo
                            return WSLSP_SendCAERequestXArt(soloXml);
                        }
                        if (CCon.EsLiquidacionDePOLLO) {
                            return WSLSP_SendCAERequestAvicola(soloXml);
                        } else {
                            return WSLSP_SendCAERequest(soloXml);
                        }

                    // No request is sent for wsmtxca; control reaches the final return false
                    // without an error event.
                    case ServiciosCAE.wsmtxca:
                        break;
                    case ServiciosCAE.wsremcarne:
                        return WSREMCARNE_GenerarRemito();

                    default:
                        HayError?.Invoke(dd.끄끦(), string.Format(dd.끄끎(), Servicio));
                        break;
                }
                return false;
            } catch (Exception ex) {
                // Exceptions are logged, reported through HayError and turned into false,
                // including rethrown ticket errors.
                FuncionesComunes.WriteLog(ex, dd.끄뀸());
                HayError?.Invoke(dd.끄끩(), dd.끄뀫() + ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Assigns a stored CAEA to CCon's header instead of calling a service. Days 1 to 15 are
        /// order 1 and later days are order 2, so the 15th gives 1 and the 16th gives 2. The CAEA
        /// row must exist, the date must lie within its range, and no link may already exist for
        /// that period and order. Only then does the header get the CAEA and its end date, and a
        /// pending link row is added.
        /// </summary>
        public bool SolicitarCAEA() {
            try {
                if (CCon != null) {
                    // The month is formatted with dd.뀧끖(), appended to the year and parsed as the
                    // period.
                    Int32 nPeriodo = (CCon.Cab.FECHA_.Year.ToString() + CCon.Cab.FECHA_.Month.ToString(dd.뀧끖())).NNInt32();
                    short nOrden = (short)(CCon.Cab.FECHA_.Day < 16 ? 1 : 2);

                    CAEA regCaea = new CAEA(EN) { PERIODO_ = nPeriodo, ORDEN_ = nOrden };
                    if (!regCaea.Validar()) {
                        HayError?.Invoke(dd.끄끂(), string.Format(dd.끄끏(), nPeriodo, nOrden));
                        return false;
                    }

                    // Uses the non-short-circuit |, so both comparisons are evaluated; the result
                    // is the same as with ||.
                    if (CCon.Cab.FECHA_ < regCaea.FECDESDE_ | CCon.Cab.FECHA_ > regCaea.FECHASTA_) {
                        HayError?.Invoke(dd.끄끂(), string.Format(dd.끄끤(), regCaea.FECDESDE_, regCaea.FECHASTA_));
                        return false;
                    }

                    // Counts the existing assignments for this period and order through the two
                    // added parameters.
                    string sql = dd.끄뀃();
                    EN.AddParameter(dd.끄뀄(), nPeriodo);
                    EN.AddParameter(dd.끄뀕(), nOrden);
                    Int32 nExiste = EN.GetNumber(sql);
                    // An existing assignment raises an error event and assigns nothing.
                    if (nExiste > 0) {
                        // Ya se modifico una vez.
                        HayError?.Invoke(dd.끄뀁(), string.Format(dd.끄꿷(), nPeriodo, nOrden));
                        return false;
                    }

                    CAEA_X_MOVCONTABLES regCXM = new CAEA_X_MOVCONTABLES(EN) {
                        PERIODO_ = nPeriodo,
                        ORDEN_ = nOrden,
                        ASIENT_ = CCon.Cab.ASIENT_,
                        ESTADO_ = (short)ESTADO_CAEA.Pendiente,
                        OBSERV_ = dd.뀌()
                    };

                    // The header is modified before the link row is added, so a failing Agregar
                    // leaves the header already carrying the CAEA.
                    CCon.Cab.NROCAE_ = regCaea.CAEA_;
                    CCon.Cab.FECCAE_ = regCaea.FECHASTA_;
                    var sSql = dd.뀌();
                    if (!CCon.Cab.Modificar(dd.뀌(), ref sSql)) {
                        HayError?.Invoke(dd.끄끂(), dd.끄뀡() + sSql);
                        return false;
                    }

                    if (!regCXM.Agregar(true, ref sSql)) {
                        HayError?.Invoke(dd.끄끂(), dd.끄뀠() + sSql);
                        return false;
                    }

                    return true;
                }
                // Returns false without an event when CCon is null.
                return false;
            } catch (Exception ex) {
                FuncionesComunes.WriteLog(ex, dd.끄뀊());
                HayError?.Invoke(dd.끄끂(), dd.끄뀇() + ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Uses the same parameter lookup and service choice as SolicitarCAE, without the soloXml
        /// flag, then asks the chosen service for the last authorized number; returns -1 on any
        /// failure.
        /// </summary>
        public int SolicitarUltNro(short ptoVta, string letra, string sCom) {
            try {
                if (!CargoPFX()) {
                    return -1;
                }

                string clave = string.Format(dd.끄뀎(), ptoVta);
                if (!EN.PH.Setear(clave)) {
                    clave = dd.끄꿶();
                    if (!EN.PH.Setear(clave)) {
                        HayError?.Invoke(dd.끄끘(), string.Format(dd.끄뀺(), ptoVta));
                        return -1;
                    }
                }

                _nroRuca = EN.PH.NUMER1_.NNInt64();
                short iCom;
                Servicio = EN.PH.TEXTO1_.ToLower() switch {
                    var s when s == dd.끄뀷() => ServiciosCAE.wsfex,
                    var s when s == dd.끄끑() => ServiciosCAE.wslsp,
                    var s when s == dd.끄뀖() => ServiciosCAE.wsmtxca,
                    var s when s == dd.끄뀔() => ServiciosCAE.wsremcarne,
                    _ => ServiciosCAE.wsfe,
                };

                ConDebug = EN.PH.BOOLE1_ || Modo == ModosCAE.Testing;

                //'Es posible que requieran url distinta ya por ejemplo se pasaron a m2crypto
                if (EN.PH.MEMO1_.StartsWith(dd.끄끜())) UrlAuth = EN.PH.MEMO1_;
                if (EN.PH.MEMO2_.StartsWith(dd.끄끜())) UrlService = EN.PH.MEMO2_;

                if (!PidoTokenYSing()) {
                    // Avisar que no se encontro
                    HayError?.Invoke(dd.끄뀰(), dd.끄끴() + StrTokenAut);
                    return -1;
                }

                switch (Servicio) {
                    case ServiciosCAE.wsfe:
                        // wsfe needs the internal type code; a -1 from GetCodCompro is passed on
                        // unchanged.
                        iCom = GetCodCompro(sCom, letra);
                        return WSFE_UltimoNumero(iCom, ptoVta);

                    case ServiciosCAE.wslsp:
                        iCom = CCon.GetCodComAFIP();
                        // A zero document code falls back to 180.
                        if (iCom == 0) iCom = 180;
                        WSLSP_ConsultaUltimo(ptoVta, iCom);
                        return UltimoNroConsultado.NNInt32();

                    case ServiciosCAE.wsremcarne:
                        iCom = CNoC.GetCodComAFIP();
                        WSREMCARNE_ConsultarUltimo(ptoVta, iCom);
                        return UltimoNroConsultado.NNInt32();

                    // These services have no lookup and return -1 without an event.
                    case ServiciosCAE.wsfex:
                    case ServiciosCAE.wsmtxca:
                        break;

                    default:
                        HayError?.Invoke(dd.끄끦(), string.Format(dd.끄끎(), Servicio));
                        break;
                }
                return -1;
            } catch (Exception ex) {
                FuncionesComunes.WriteLog(ex, dd.끄뀹());
                HayError?.Invoke(dd.끄끩(), dd.끄뀅() + ex.Message);
                return -1;
            }
        }

        /// <summary>
        /// Creo el Objeto de Autenticación que ira dentro la solicitud.
        /// </summary>
        public bool PidoTokenYSing()
        {
            // Requests a new login ticket on every call, for the service name and the CUIT, and
            // copies its token and sign into StrTokenAut and StrSignAut. With ConDebug set it
            // traces each step to ArchLog and HayAviso, masking the token and sign. It returns
            // true or throws: on failure it logs, raises HayError, stores the message in
            // StrSignAut and rethrows.
            try {
                // conecto a afip y pido el token
                if (ConDebug) {
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄뀢(), FuncionesComunes.Now(), Servicio), 512);
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄끲(), FuncionesComunes.Now(), UrlAuth), 512);
                    // _pfxCert must already be loaded, or reading its Length throws.
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄뀗(), FuncionesComunes.Now(), _pfxCert.Length), 512);

                    HayAviso?.Invoke(dd.끄뀮(), string.Format(dd.끄뀈(), Servicio));
                    HayAviso?.Invoke(dd.끄뀮(), dd.끄뀍() + UrlAuth);
                    HayAviso?.Invoke(dd.끄뀮(), string.Format(dd.끄끝(), _pfxCert.Length));
                }

                // A new ticket object is created per call, so ConectoConsultas reads the times of
                // this call.
                _objTicketRespuesta = new BE_Ws_Afip.LoginTicket { ArchLog = ArchLog };
                if (ConDebug) {
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄꿻(), FuncionesComunes.Now()), 512);
                    HayAviso?.Invoke(dd.끄뀮(), dd.끄끳());
                }

                // v 2.o.5 20/08/2020
                string retString = _objTicketRespuesta.ObtenerLoginTicketResponse(string.Format(dd.끄끟(), Servicio), UrlAuth, _pfxCert, ConDebug, string.Format(dd.끄끟(), CUIT), dd.뀌());

                if (ConDebug) {
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄뀑(), FuncionesComunes.Now()), 512);
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄끭(), FuncionesComunes.Now(), "***"), 512);
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄뀛(), FuncionesComunes.Now(), "***"), 512);
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄꿺(), FuncionesComunes.Now(), _objTicketRespuesta.GenerationTime), 512);
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄뀳(), FuncionesComunes.Now(), _objTicketRespuesta.ExpirationTime), 512);
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄끇(), FuncionesComunes.Now(), _objTicketRespuesta.Service), 512);
                    FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄끡(), FuncionesComunes.Now(), _objTicketRespuesta.UniqueId), 512);

                    HayAviso?.Invoke(dd.끄뀮(), string.Format(dd.끄뀀(), _objTicketRespuesta.ExpirationTime));
                }

                StrTokenAut = _objTicketRespuesta.Token;
                StrSignAut = _objTicketRespuesta.Sign;

                return true;
            } catch (Exception ex) {
                FuncionesComunes.AppendStrFile(ArchLog, string.Format(dd.끄끔(), FuncionesComunes.Now(), ex.Message), 512);
                HayError?.Invoke(dd.끄끢(), dd.끄뀼() + ex.Message);
                StrTokenAut = dd.뀂끵();
                StrSignAut = ex.Message;
                throw;
            }
        }

        /// <summary>
        /// Returns the dd.끄뀶() column of the first row whose dd.끄뀬() column equals ali exactly;
        /// returns 0 when no row matches or the query throws.
        /// </summary>
        public short CodigoAfipIva(decimal ali)
        {
            try {
                DataTable tbl = EN.Query(dd.끄뀱());
                foreach (DataRow row in tbl.Rows) {
                    if (row[dd.끄뀬()].NNDecimal() == ali) {
                        return row[dd.끄뀶()].NNInt16();
                    }
                }

                return 0;
            } catch (Exception) {
                return 0;
            }
        }

        /// <summary>
        /// Convenience overload that discards the error text.
        /// </summary>
        public CUENTAS ValidarInscripcionPersona(Int64 cuitPersona)
        {
            string strErr = dd.뀌();
            return ValidarInscripcionPersona(cuitPersona, ref strErr);
        }
        /// <summary>
        /// Checks a person's registration through the constancy service. Modo is set before
        /// Servicio, so the final CambiaUrl call uses both values; with a debugger attached the
        /// testing URLs are used. Known error messages become strErr and return null; any other
        /// exception is logged, raised and rethrown.
        /// </summary>
        public CUENTAS ValidarInscripcionPersona(Int64 cuitPersona, ref string strErr)
        {
            try {
                if (!CargoPFX()) {
                    return null;
                }

                Modo = System.Diagnostics.Debugger.IsAttached ? ModosCAE.Testing : ModosCAE.Produccion;
                Servicio = ServiciosCAE.ws_sr_constancia_inscripcion;
                if (PidoTokenYSing())
                    return WSPCI_ConsultarPersona(cuitPersona, ref strErr);
                HayError?.Invoke(dd.끄뀰(), dd.끄끴() + StrTokenAut);
                return null;
            } catch (Exception ex) {
                if (ex.Message.Contains(dd.끄끰())) strErr = dd.끄뀽();
                if (ex.Message.Contains(dd.끄끬())) strErr = dd.끄끬();
                // When strErr differs from dd.뀌(), including a value passed in by the caller, null
                // is returned instead of rethrowing.
                if (strErr != dd.뀌()) return null;
                FuncionesComunes.WriteLog(ex, dd.끄끚());
                HayError?.Invoke(dd.끄끒(), dd.끄끪() + ex.Message);
                throw;
            }
        }

        /// <summary>
        /// Rebuilds both URLs from Modo and Servicio. A service not listed throws
        /// InvalidOperationException, and any other mode leaves the URLs unchanged.
        /// </summary>
        private void CambiaUrl() {
            switch (Modo) {
                case ModosCAE.Testing:
                    UrlAuth = dd.끄뀐();
                    UrlService = Servicio switch {
                        ServiciosCAE.wsfe => dd.끄끕(),
                        ServiciosCAE.wsfex => dd.끄끵(),
                        ServiciosCAE.wslsp => dd.끄끗(),
                        ServiciosCAE.wsmtxca => dd.끄끨(),
                        ServiciosCAE.wsremcarne => dd.끄끓(),
                        ServiciosCAE.ws_sr_constancia_inscripcion => dd.끄뀓(),
                        _ => throw new InvalidOperationException(),
                    };

                    break;
                case ModosCAE.Produccion:
                    UrlAuth = dd.끄끁();
                    UrlService = Servicio switch {
                        ServiciosCAE.wsfe => dd.끄뀞(),
                        ServiciosCAE.wsfex => dd.끄뀉(),
                        ServiciosCAE.wslsp => dd.끄꿾(),
                        ServiciosCAE.wsmtxca => dd.끄뀜(),
                        ServiciosCAE.wsremcarne => dd.끄끈(),
                        ServiciosCAE.ws_sr_constancia_inscripcion => dd.끄끧(),
                        _ => throw new InvalidOperationException(),
                    };

                    break;
            }
        }

        /// <summary>
        /// Builds a diagnostic header. It loads the PFX, opens it with dd.뀌() as the password and
        /// lists the subject and validity, then gets a ticket and adds the service, URLs and ticket
        /// times. It throws if the certificate cannot be loaded.
        /// </summary>
        private string ConectoConsultas()
        {
            if (!CargoPFX()) throw new Exception(dd.끄끙());
            X509Certificate2 certi = BE_Ws_Afip.CertificadosX509Lib.ObtieneCertificado(_pfxCert, dd.뀌());
            StringBuilder sb = new StringBuilder();
            sb.AppendLine(dd.끄뀙());
            sb.AppendLine(certi.Subject);
            sb.AppendLine(certi.GetEffectiveDateString());
            sb.AppendLine(certi.GetExpirationDateString());
            sb.AppendLine(dd.끞꿹());

            if (!PidoTokenYSing()) throw new Exception(dd.끞뀻() + StrSignAut);
            sb.AppendLine(dd.끞끮());
            sb.AppendLine(string.Format(dd.끞뀟(), Servicio));
            sb.AppendLine(dd.끞꿿() + UrlAuth);
            sb.AppendLine(dd.끞뀧() + UrlService);
            sb.AppendLine(string.Format(dd.끞뀾(), _objTicketRespuesta.GenerationTime));
            sb.AppendLine(string.Format(dd.끞뀨(), _objTicketRespuesta.ExpirationTime));
            sb.AppendLine(dd.끞꿹());

            return sb.ToString();
        }

        /// <summary>
        /// Accepts a server certificate only when there are no SSL policy errors.
        /// </summary>
        private static bool ValidarCertificado(object sender, X509Certificate certificate, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors sslPolicyErrors) => sslPolicyErrors == System.Net.Security.SslPolicyErrors.None;

        /// <summary>
        /// Writes one code and message line per item, reading the two properties by reflection.
        /// Property arrays are cached per type in _typesCache, and a type lacking either property
        /// throws NullReferenceException.
        /// </summary>
        private static string AnalizarRespuesta<T>(T[] listado) where T : class
        {
            var type = typeof(T);
            PropertyInfo[] properties;
            if (_typesCache.ContainsKey(type)) {
                properties = _typesCache[type];
            } else {
                properties = type.GetProperties(BindingFlags.Public | BindingFlags.Instance);
                _typesCache.Add(type, properties);
            }

            var codigoPropiedad = properties.FirstOrDefault(p => p.Name == dd.끣뀰());
            if (codigoPropiedad == null) {
                throw new NullReferenceException(dd.끞끥());
            }

            var mensajePropiedad = properties.FirstOrDefault(p => p.Name == dd.꿸뀕());
            if (mensajePropiedad == null) {
                throw new NullReferenceException(dd.끞뀭());
            }

            StringBuilder sb = new StringBuilder();
            foreach (var item in listado) {
                object code = codigoPropiedad.GetValue(item);
                object mensaje = mensajePropiedad.GetValue(item);
                sb.AppendLine(string.Format(dd.끞뀂(), code, mensaje));
            }
            return sb.ToString();
        }

        /// <summary>
        /// Reports one voucher as text: the connection header first, then errors, events and the
        /// main amounts. Any exception returns its message instead of throwing, so callers get text
        /// in every case.
        /// </summary>
        public string WSFE_ConsultaCompro(short ptoVta, int nro, short codCom) {
            try {
                StringBuilder sb = new StringBuilder();
                sb.AppendLine(dd.끞뀌());
                sb.Append(ConectoConsultas());

                // v 2.o.5 20/08/2020
                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                WSFEv1.ServiceSoapClient fes = new WSFEv1.ServiceSoapClient(WSFEv1.ServiceSoapClient.EndpointConfiguration.ServiceSoap, UrlService);

                WSFEv1.FEAuthRequest auth = new WSFEv1.FEAuthRequest { Token = StrTokenAut, Sign = StrSignAut, Cuit = CUIT };
                WSFEv1.FECompConsultaReq fedr = new WSFEv1.FECompConsultaReq { CbteNro = nro, CbteTipo = codCom, PtoVta = ptoVta };
                // Blocks until the asynchronous query finishes.
                var result = fes.FECompConsultarAsync(auth, fedr).GetAwaiter().GetResult();
                // A null result returns dd.끞끣() alone, dropping the header built so far.
                if (result == null) return dd.끞끣();
                var ret = result.Body.FECompConsultarResult;
                if (ret.Errors != null) {
                    foreach (var err in ret.Errors) sb.AppendLine(string.Format(dd.끞뀣(), err.Code, err.Msg));
                }
                if (ret.Events != null) {
                    foreach (var evt in ret.Events) sb.AppendLine(string.Format(dd.끞뀣(), evt.Code, evt.Msg));
                }
                if (ret.ResultGet != null) {
                    sb.AppendLine(dd.끞끆() + ret.ResultGet.CbteFch);
                    sb.AppendLine(string.Format(dd.끞뀤(), ret.ResultGet.DocNro));
                    sb.AppendLine(dd.끞끄() + ret.ResultGet.CodAutorizacion);
                    sb.AppendLine(string.Format(dd.끞끞(), ret.ResultGet.ImpIVA));
                    sb.AppendLine(string.Format(dd.끞끌(), ret.ResultGet.ImpNeto));
                    sb.AppendLine(string.Format(dd.끞꿸(), ret.ResultGet.ImpTrib));
                    sb.AppendLine(string.Format(dd.끞뀲(), ret.ResultGet.ImpTotal));
                }
                return sb.ToString();
            } catch (Exception ex) {
                return ex.Message;
            }
        }
    }
}
