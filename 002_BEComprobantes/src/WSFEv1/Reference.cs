/*
 * Defines a WCF client for the WSFEv1 SOAP operations. The ServiceSoap contract lists eight async
 * operations, ServiceSoapClient implements them by forwarding to the channel that ClientBase
 * opens, and the message and data classes below fix the XML that XmlSerializer writes and reads. A
 * call runs from a convenience overload, which packs arguments into a Request and its Body, to
 * Channel and on to the SOAP message; the reply is read into a Response whose Body holds the
 * Result object. Every request body starts with an FEAuthRequest, and the Ns.V constant supplies
 * the namespace for every action, element and type.
 */
using System;
using System.ServiceModel;
using System.Threading.Tasks;
using System.Xml.Serialization;

namespace WSFEv1
{
    /// <summary>
    /// Cliente WCF del servicio WSFEv1 de AFIP (SOAP 1.1, espacio http://ar.gov.afip.dif.FEV1/),
    /// con las operaciones que usa Cae.
    /// </summary>
    [ServiceContract(Namespace = Ns.V, ConfigurationName = "WSFEv1.ServiceSoap")]
    public interface ServiceSoap
    {
        [OperationContract(Action = Ns.V + "FECAESolicitar", ReplyAction = "*")]
        [XmlSerializerFormat(SupportFaults = true)]
        Task<FECAESolicitarResponse> FECAESolicitarAsync(FECAESolicitarRequest request);

        /// <summary>
        /// The request body carries only Auth, PtoVta and CbteTipo; the reply is read into
        /// FERecuperaLastCbteResponse, whose CbteNro is an int.
        /// </summary>
        [OperationContract(Action = Ns.V + "FECompUltimoAutorizado", ReplyAction = "*")]
        [XmlSerializerFormat(SupportFaults = true)]
        Task<FECompUltimoAutorizadoResponse> FECompUltimoAutorizadoAsync(FECompUltimoAutorizadoRequest request);

        /// <summary>
        /// The record is named by CbteTipo, CbteNro and PtoVta through FECompConsultaReq; the
        /// answer arrives as an FECompConsResponse under ResultGet.
        /// </summary>
        [OperationContract(Action = Ns.V + "FECompConsultar", ReplyAction = "*")]
        [XmlSerializerFormat(SupportFaults = true)]
        Task<FECompConsultarResponse> FECompConsultarAsync(FECompConsultarRequest request);

        /// <summary>
        /// Takes nothing besides Auth; the answer's RegXReq is a single int.
        /// </summary>
        [OperationContract(Action = Ns.V + "FECompTotXRequest", ReplyAction = "*")]
        [XmlSerializerFormat(SupportFaults = true)]
        Task<FECompTotXRequestResponse> FECompTotXRequestAsync(FECompTotXRequestRequest request);

        /// <summary>
        /// FECAEASolicitar and FECAEAConsultar share one request shape (Periodo int, Orden short)
        /// and both reply with FECAEAGetResponse.
        /// </summary>
        [OperationContract(Action = Ns.V + "FECAEASolicitar", ReplyAction = "*")]
        [XmlSerializerFormat(SupportFaults = true)]
        Task<FECAEASolicitarResponse> FECAEASolicitarAsync(FECAEASolicitarRequest request);

        [OperationContract(Action = Ns.V + "FECAEAConsultar", ReplyAction = "*")]
        [XmlSerializerFormat(SupportFaults = true)]
        Task<FECAEAConsultarResponse> FECAEAConsultarAsync(FECAEAConsultarRequest request);

        /// <summary>
        /// Sends only PtoVta and a CAEA string next to Auth.
        /// </summary>
        [OperationContract(Action = Ns.V + "FECAEASinMovimientoInformar", ReplyAction = "*")]
        [XmlSerializerFormat(SupportFaults = true)]
        Task<FECAEASinMovimientoInformarResponse> FECAEASinMovimientoInformarAsync(FECAEASinMovimientoInformarRequest request);

        /// <summary>
        /// Takes an FECAEARequest, whose detail items are FECAEADetRequest, and replies with
        /// FECAEAResponse.
        /// </summary>
        [OperationContract(Action = Ns.V + "FECAEARegInformativo", ReplyAction = "*")]
        [XmlSerializerFormat(SupportFaults = true)]
        Task<FECAEARegInformativoResponse> FECAEARegInformativoAsync(FECAEARegInformativoRequest request);
    }

    /// <summary>
    /// Must be const because attribute arguments accept only compile-time constants; editing V
    /// moves every action, element and type in this file to the new namespace at once.
    /// </summary>
    internal static class Ns
    {
        public const string V = "http://ar.gov.afip.dif.FEV1/";
    }

    /// <summary>
    /// ClientBase creates the channel from the binding and address passed to the base constructor;
    /// each interface method here hands its request to that Channel.
    /// </summary>
    public class ServiceSoapClient : ClientBase<ServiceSoap>, ServiceSoap
    {
        public enum EndpointConfiguration
        {
            ServiceSoap
        }

        /// <summary>
        /// GetBinding is evaluated before the EndpointAddress is built; remoteAddress must be an
        /// absolute URI string, or the EndpointAddress constructor throws.
        /// </summary>
        public ServiceSoapClient(EndpointConfiguration endpointConfiguration, string remoteAddress)
            : base(GetBinding(remoteAddress), new EndpointAddress(remoteAddress))
        {
        }

        private static System.ServiceModel.Channels.Binding GetBinding(string remoteAddress)
        {
            var binding = new BasicHttpBinding(remoteAddress != null && remoteAddress.StartsWith("https", StringComparison.OrdinalIgnoreCase) ? BasicHttpSecurityMode.Transport : BasicHttpSecurityMode.None)
            {
                MaxBufferSize = int.MaxValue,
                MaxReceivedMessageSize = int.MaxValue,
                ReaderQuotas = System.Xml.XmlDictionaryReaderQuotas.Max,
                AllowCookies = true,
                SendTimeout = TimeSpan.FromMinutes(5),
                ReceiveTimeout = TimeSpan.FromMinutes(5)
            };
            return binding;
        }

        /// <summary>
        /// Forwards a prebuilt request to the channel unchanged; the overload below builds that
        /// request from loose arguments.
        /// </summary>
        public Task<FECAESolicitarResponse> FECAESolicitarAsync(FECAESolicitarRequest request) => Channel.FECAESolicitarAsync(request);
        /// <summary>
        /// Packs Auth and FeCAEReq into a new body, where they are serialized in that order.
        /// </summary>
        public Task<FECAESolicitarResponse> FECAESolicitarAsync(FEAuthRequest Auth, FECAERequest FeCAEReq) =>
            FECAESolicitarAsync(new FECAESolicitarRequest { Body = new FECAESolicitarRequestBody { Auth = Auth, FeCAEReq = FeCAEReq } });

        public Task<FECompUltimoAutorizadoResponse> FECompUltimoAutorizadoAsync(FECompUltimoAutorizadoRequest request) => Channel.FECompUltimoAutorizadoAsync(request);
        /// <summary>
        /// PtoVta and CbteTipo are copied as ints straight into the body.
        /// </summary>
        public Task<FECompUltimoAutorizadoResponse> FECompUltimoAutorizadoAsync(FEAuthRequest Auth, int PtoVta, int CbteTipo) =>
            FECompUltimoAutorizadoAsync(new FECompUltimoAutorizadoRequest { Body = new FECompUltimoAutorizadoRequestBody { Auth = Auth, PtoVta = PtoVta, CbteTipo = CbteTipo } });

        public Task<FECompConsultarResponse> FECompConsultarAsync(FECompConsultarRequest request) => Channel.FECompConsultarAsync(request);
        public Task<FECompConsultarResponse> FECompConsultarAsync(FEAuthRequest Auth, FECompConsultaReq FeCompConsReq) =>
            FECompConsultarAsync(new FECompConsultarRequest { Body = new FECompConsultarRequestBody { Auth = Auth, FeCompConsReq = FeCompConsReq } });

        public Task<FECompTotXRequestResponse> FECompTotXRequestAsync(FECompTotXRequestRequest request) => Channel.FECompTotXRequestAsync(request);
        /// <summary>
        /// Only Auth is wrapped, matching the single-field body.
        /// </summary>
        public Task<FECompTotXRequestResponse> FECompTotXRequestAsync(FEAuthRequest Auth) =>
            FECompTotXRequestAsync(new FECompTotXRequestRequest { Body = new FECompTotXRequestRequestBody { Auth = Auth } });

        public Task<FECAEASolicitarResponse> FECAEASolicitarAsync(FECAEASolicitarRequest request) => Channel.FECAEASolicitarAsync(request);
        /// <summary>
        /// Periodo and Orden go into the body unchanged; Orden is a short, so a caller holding an
        /// int must cast it.
        /// </summary>
        public Task<FECAEASolicitarResponse> FECAEASolicitarAsync(FEAuthRequest Auth, int Periodo, short Orden) =>
            FECAEASolicitarAsync(new FECAEASolicitarRequest { Body = new FECAEASolicitarRequestBody { Auth = Auth, Periodo = Periodo, Orden = Orden } });

        public Task<FECAEAConsultarResponse> FECAEAConsultarAsync(FECAEAConsultarRequest request) => Channel.FECAEAConsultarAsync(request);
        public Task<FECAEAConsultarResponse> FECAEAConsultarAsync(FEAuthRequest Auth, int Periodo, short Orden) =>
            FECAEAConsultarAsync(new FECAEAConsultarRequest { Body = new FECAEAConsultarRequestBody { Auth = Auth, Periodo = Periodo, Orden = Orden } });

        public Task<FECAEASinMovimientoInformarResponse> FECAEASinMovimientoInformarAsync(FECAEASinMovimientoInformarRequest request) => Channel.FECAEASinMovimientoInformarAsync(request);
        /// <summary>
        /// The CAEA string is copied as given; a null value leaves its element out of the body.
        /// </summary>
        public Task<FECAEASinMovimientoInformarResponse> FECAEASinMovimientoInformarAsync(FEAuthRequest Auth, int PtoVta, string CAEA) =>
            FECAEASinMovimientoInformarAsync(new FECAEASinMovimientoInformarRequest { Body = new FECAEASinMovimientoInformarRequestBody { Auth = Auth, PtoVta = PtoVta, CAEA = CAEA } });

        public Task<FECAEARegInformativoResponse> FECAEARegInformativoAsync(FECAEARegInformativoRequest request) => Channel.FECAEARegInformativoAsync(request);
        public Task<FECAEARegInformativoResponse> FECAEARegInformativoAsync(FEAuthRequest Auth, FECAEARequest FeCAEARegInfReq) =>
            FECAEARegInformativoAsync(new FECAEARegInformativoRequest { Body = new FECAEARegInformativoRequestBody { Auth = Auth, FeCAEARegInfReq = FeCAEARegInfReq } });
    }

    #region Mensajes

    /// <summary>
    /// IsWrapped = false adds no wrapper of its own: the SOAP Body holds just the element
    /// FECAESolicitar in the Ns.V namespace, and the members of the Body field become its children.
    /// Every Request and Response class below repeats this shape with its own element name.
    /// </summary>
    [MessageContract(IsWrapped = false)]
    public class FECAESolicitarRequest { [MessageBodyMember(Name = "FECAESolicitar", Namespace = Ns.V, Order = 0)] public FECAESolicitarRequestBody Body; }
    /// <summary>
    /// AnonymousType keeps this class out of the XML type names, so only the element name from
    /// MessageBodyMember appears; Order 0 and 1 put Auth before FeCAEReq.
    /// </summary>
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAESolicitarRequestBody { [XmlElement(Order = 0)] public FEAuthRequest Auth; [XmlElement(Order = 1)] public FECAERequest FeCAEReq; }
    [MessageContract(IsWrapped = false)]
    public class FECAESolicitarResponse { [MessageBodyMember(Name = "FECAESolicitarResponse", Namespace = Ns.V, Order = 0)] public FECAESolicitarResponseBody Body; }
    /// <summary>
    /// The reply is read from the FECAESolicitarResponse element, and its single child becomes
    /// FECAESolicitarResult.
    /// </summary>
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAESolicitarResponseBody { [XmlElement(Order = 0)] public FECAEResponse FECAESolicitarResult; }

    [MessageContract(IsWrapped = false)]
    public class FECompUltimoAutorizadoRequest { [MessageBodyMember(Name = "FECompUltimoAutorizado", Namespace = Ns.V, Order = 0)] public FECompUltimoAutorizadoRequestBody Body; }
    /// <summary>
    /// Order fixes the sequence in which the three children are written: Auth, then PtoVta, then
    /// CbteTipo.
    /// </summary>
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECompUltimoAutorizadoRequestBody { [XmlElement(Order = 0)] public FEAuthRequest Auth; [XmlElement(Order = 1)] public int PtoVta; [XmlElement(Order = 2)] public int CbteTipo; }
    [MessageContract(IsWrapped = false)]
    public class FECompUltimoAutorizadoResponse { [MessageBodyMember(Name = "FECompUltimoAutorizadoResponse", Namespace = Ns.V, Order = 0)] public FECompUltimoAutorizadoResponseBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECompUltimoAutorizadoResponseBody { [XmlElement(Order = 0)] public FERecuperaLastCbteResponse FECompUltimoAutorizadoResult; }

    [MessageContract(IsWrapped = false)]
    public class FECompConsultarRequest { [MessageBodyMember(Name = "FECompConsultar", Namespace = Ns.V, Order = 0)] public FECompConsultarRequestBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECompConsultarRequestBody { [XmlElement(Order = 0)] public FEAuthRequest Auth; [XmlElement(Order = 1)] public FECompConsultaReq FeCompConsReq; }
    [MessageContract(IsWrapped = false)]
    public class FECompConsultarResponse { [MessageBodyMember(Name = "FECompConsultarResponse", Namespace = Ns.V, Order = 0)] public FECompConsultarResponseBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECompConsultarResponseBody { [XmlElement(Order = 0)] public FECompConsultaResponse FECompConsultarResult; }

    [MessageContract(IsWrapped = false)]
    public class FECompTotXRequestRequest { [MessageBodyMember(Name = "FECompTotXRequest", Namespace = Ns.V, Order = 0)] public FECompTotXRequestRequestBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECompTotXRequestRequestBody { [XmlElement(Order = 0)] public FEAuthRequest Auth; }
    [MessageContract(IsWrapped = false)]
    public class FECompTotXRequestResponse { [MessageBodyMember(Name = "FECompTotXRequestResponse", Namespace = Ns.V, Order = 0)] public FECompTotXRequestResponseBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECompTotXRequestResponseBody { [XmlElement(Order = 0)] public FERegXReqResponse FECompTotXRequestResult; }

    [MessageContract(IsWrapped = false)]
    public class FECAEASolicitarRequest { [MessageBodyMember(Name = "FECAEASolicitar", Namespace = Ns.V, Order = 0)] public FECAEASolicitarRequestBody Body; }
    /// <summary>
    /// Periodo is an int and Orden a short, matching the parameters of the client overloads.
    /// </summary>
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAEASolicitarRequestBody { [XmlElement(Order = 0)] public FEAuthRequest Auth; [XmlElement(Order = 1)] public int Periodo; [XmlElement(Order = 2)] public short Orden; }
    [MessageContract(IsWrapped = false)]
    public class FECAEASolicitarResponse { [MessageBodyMember(Name = "FECAEASolicitarResponse", Namespace = Ns.V, Order = 0)] public FECAEASolicitarResponseBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAEASolicitarResponseBody { [XmlElement(Order = 0)] public FECAEAGetResponse FECAEASolicitarResult; }

    [MessageContract(IsWrapped = false)]
    public class FECAEAConsultarRequest { [MessageBodyMember(Name = "FECAEAConsultar", Namespace = Ns.V, Order = 0)] public FECAEAConsultarRequestBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAEAConsultarRequestBody { [XmlElement(Order = 0)] public FEAuthRequest Auth; [XmlElement(Order = 1)] public int Periodo; [XmlElement(Order = 2)] public short Orden; }
    [MessageContract(IsWrapped = false)]
    public class FECAEAConsultarResponse { [MessageBodyMember(Name = "FECAEAConsultarResponse", Namespace = Ns.V, Order = 0)] public FECAEAConsultarResponseBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAEAConsultarResponseBody { [XmlElement(Order = 0)] public FECAEAGetResponse FECAEAConsultarResult; }

    [MessageContract(IsWrapped = false)]
    public class FECAEASinMovimientoInformarRequest { [MessageBodyMember(Name = "FECAEASinMovimientoInformar", Namespace = Ns.V, Order = 0)] public FECAEASinMovimientoInformarRequestBody Body; }
    /// <summary>
    /// CAEA is a string, so a null value is omitted from the message, while the int PtoVta is
    /// always written.
    /// </summary>
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAEASinMovimientoInformarRequestBody { [XmlElement(Order = 0)] public FEAuthRequest Auth; [XmlElement(Order = 1)] public int PtoVta; [XmlElement(Order = 2)] public string CAEA; }
    [MessageContract(IsWrapped = false)]
    public class FECAEASinMovimientoInformarResponse { [MessageBodyMember(Name = "FECAEASinMovimientoInformarResponse", Namespace = Ns.V, Order = 0)] public FECAEASinMovimientoInformarResponseBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAEASinMovimientoInformarResponseBody { [XmlElement(Order = 0)] public FECAEASinMovResponse FECAEASinMovimientoInformarResult; }

    [MessageContract(IsWrapped = false)]
    public class FECAEARegInformativoRequest { [MessageBodyMember(Name = "FECAEARegInformativo", Namespace = Ns.V, Order = 0)] public FECAEARegInformativoRequestBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAEARegInformativoRequestBody { [XmlElement(Order = 0)] public FEAuthRequest Auth; [XmlElement(Order = 1)] public FECAEARequest FeCAEARegInfReq; }
    [MessageContract(IsWrapped = false)]
    public class FECAEARegInformativoResponse { [MessageBodyMember(Name = "FECAEARegInformativoResponse", Namespace = Ns.V, Order = 0)] public FECAEARegInformativoResponseBody Body; }
    [XmlType(AnonymousType = true, Namespace = Ns.V)]
    public class FECAEARegInformativoResponseBody { [XmlElement(Order = 0)] public FECAEAResponse FECAEARegInformativoResult; }

    #endregion

    #region Tipos

    /// <summary>
    /// Token and Sign are strings and Cuit is a long; the three are written in this order at the
    /// head of each request body.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FEAuthRequest { [XmlElement(Order = 0)] public string Token { get; set; } [XmlElement(Order = 1)] public string Sign { get; set; } [XmlElement(Order = 2)] public long Cuit { get; set; } }

    /// <summary>
    /// Err, Evt and Obs have the same Code and Msg members but stay separate classes, so each keeps
    /// its own XML type name and array item name.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class Err { [XmlElement(Order = 0)] public int Code { get; set; } [XmlElement(Order = 1)] public string Msg { get; set; } }
    [XmlType(Namespace = Ns.V)]
    public class Evt { [XmlElement(Order = 0)] public int Code { get; set; } [XmlElement(Order = 1)] public string Msg { get; set; } }
    [XmlType(Namespace = Ns.V)]
    public class Obs { [XmlElement(Order = 0)] public int Code { get; set; } [XmlElement(Order = 1)] public string Msg { get; set; } }

    /// <summary>
    /// Base for the two header request types; its three ints are always written, with 0 for any
    /// left unset.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECabRequest { [XmlElement(Order = 0)] public int CantReg { get; set; } [XmlElement(Order = 1)] public int PtoVta { get; set; } [XmlElement(Order = 2)] public int CbteTipo { get; set; } }
    /// <summary>
    /// FECAECabRequest and FECAEACabRequest add no members, but being distinct types gives them
    /// distinct XML type names.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAECabRequest : FECabRequest { }
    [XmlType(Namespace = Ns.V)]
    public class FECAEACabRequest : FECabRequest { }

    /// <summary>
    /// Cuit is a string here, unlike the long Cuit of FEAuthRequest, and CbteFch is also text.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class CbteAsoc
    {
        [XmlElement(Order = 0)] public int Tipo { get; set; }
        [XmlElement(Order = 1)] public int PtoVta { get; set; }
        [XmlElement(Order = 2)] public long Nro { get; set; }
        [XmlElement(Order = 3)] public string Cuit { get; set; }
        [XmlElement(Order = 4)] public string CbteFch { get; set; }
    }
    [XmlType(Namespace = Ns.V)]
    public class Tributo
    {
        [XmlElement(Order = 0)] public short Id { get; set; }
        [XmlElement(Order = 1)] public string Desc { get; set; }
        /// <summary>
        /// Amounts are doubles. XmlSerializer writes them through XmlConvert, so 121.0 appears as
        /// 121 and 0.5 as 0.5, always with a dot whatever the current culture.
        /// </summary>
        [XmlElement(Order = 2)] public double BaseImp { get; set; }
        [XmlElement(Order = 3)] public double Alic { get; set; }
        [XmlElement(Order = 4)] public double Importe { get; set; }
    }
    [XmlType(Namespace = Ns.V)]
    public class AlicIva { [XmlElement(Order = 0)] public int Id { get; set; } [XmlElement(Order = 1)] public double BaseImp { get; set; } [XmlElement(Order = 2)] public double Importe { get; set; } }
    [XmlType(Namespace = Ns.V)]
    public class Opcional { [XmlElement(Order = 0)] public string Id { get; set; } [XmlElement(Order = 1)] public string Valor { get; set; } }
    [XmlType(Namespace = Ns.V)]
    public class Periodo { [XmlElement(Order = 0)] public string FchDesde { get; set; } [XmlElement(Order = 1)] public string FchHasta { get; set; } }

    /// <summary>
    /// Detail layout shared by requests and by FECompConsResponse. Value-type members are always
    /// serialized, while null strings, null arrays and a null PeriodoAsoc are left out.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FEDetRequest
    {
        [XmlElement(Order = 0)] public int Concepto { get; set; }
        [XmlElement(Order = 1)] public int DocTipo { get; set; }
        [XmlElement(Order = 2)] public long DocNro { get; set; }
        [XmlElement(Order = 3)] public long CbteDesde { get; set; }
        [XmlElement(Order = 4)] public long CbteHasta { get; set; }
        [XmlElement(Order = 5)] public string CbteFch { get; set; }
        [XmlElement(Order = 6)] public double ImpTotal { get; set; }
        [XmlElement(Order = 7)] public double ImpTotConc { get; set; }
        [XmlElement(Order = 8)] public double ImpNeto { get; set; }
        [XmlElement(Order = 9)] public double ImpOpEx { get; set; }
        [XmlElement(Order = 10)] public double ImpTrib { get; set; }
        [XmlElement(Order = 11)] public double ImpIVA { get; set; }
        [XmlElement(Order = 12)] public string FchServDesde { get; set; }
        [XmlElement(Order = 13)] public string FchServHasta { get; set; }
        [XmlElement(Order = 14)] public string FchVtoPago { get; set; }
        [XmlElement(Order = 15)] public string MonId { get; set; }
        [XmlElement(Order = 16)] public double MonCotiz { get; set; }
        [XmlElement(Order = 17)] public string CanMisMonExt { get; set; }
        /// <summary>
        /// An int, so 0 is sent when the caller sets nothing.
        /// </summary>
        [XmlElement(Order = 18)] public int CondicionIVAReceptorId { get; set; }
        /// <summary>
        /// XmlArray without XmlArrayItem names each child after its class: CbtesAsoc wraps CbteAsoc
        /// elements, Tributos wraps Tributo, Iva wraps AlicIva and Opcionales wraps Opcional. An
        /// empty array yields an empty wrapper, and a null array omits the wrapper.
        /// </summary>
        [XmlArray(Order = 19)] public CbteAsoc[] CbtesAsoc { get; set; }
        [XmlArray(Order = 20)] public Tributo[] Tributos { get; set; }
        [XmlArray(Order = 21)] public AlicIva[] Iva { get; set; }
        [XmlArray(Order = 22)] public Opcional[] Opcionales { get; set; }
        [XmlElement(Order = 23)] public Periodo PeriodoAsoc { get; set; }
    }
    [XmlType(Namespace = Ns.V)]
    public class FECAEDetRequest : FEDetRequest { }
    /// <summary>
    /// XmlSerializer writes base-class members first, so CAEA and CbteFchHsGen follow PeriodoAsoc
    /// even though their Order is 0 and 1; Order ranks members only within one class.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAEADetRequest : FEDetRequest
    {
        [XmlElement(Order = 0)] public string CAEA { get; set; }
        [XmlElement(Order = 1)] public string CbteFchHsGen { get; set; }
    }

    /// <summary>
    /// The header goes first, and FeDetReq items are written as FECAEDetRequest elements.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAERequest { [XmlElement(Order = 0)] public FECAECabRequest FeCabReq { get; set; } [XmlArray(Order = 1)] public FECAEDetRequest[] FeDetReq { get; set; } }
    [XmlType(Namespace = Ns.V)]
    public class FECAEARequest { [XmlElement(Order = 0)] public FECAEACabRequest FeCabReq { get; set; } [XmlArray(Order = 1)] public FECAEADetRequest[] FeDetReq { get; set; } }

    [XmlType(Namespace = Ns.V)]
    public class FECabResponse
    {
        /// <summary>
        /// Header fields shared by the two reply headers; Resultado and Reproceso are kept as the
        /// text received.
        /// </summary>
        [XmlElement(Order = 0)] public long Cuit { get; set; }
        [XmlElement(Order = 1)] public int PtoVta { get; set; }
        [XmlElement(Order = 2)] public int CbteTipo { get; set; }
        [XmlElement(Order = 3)] public string FchProceso { get; set; }
        [XmlElement(Order = 4)] public int CantReg { get; set; }
        [XmlElement(Order = 5)] public string Resultado { get; set; }
        [XmlElement(Order = 6)] public string Reproceso { get; set; }
    }
    [XmlType(Namespace = Ns.V)]
    public class FECAECabResponse : FECabResponse { }
    [XmlType(Namespace = Ns.V)]
    public class FECAEACabResponse : FECabResponse { }

    [XmlType(Namespace = Ns.V)]
    public class FEDetResponse
    {
        [XmlElement(Order = 0)] public int Concepto { get; set; }
        [XmlElement(Order = 1)] public int DocTipo { get; set; }
        [XmlElement(Order = 2)] public long DocNro { get; set; }
        [XmlElement(Order = 3)] public long CbteDesde { get; set; }
        [XmlElement(Order = 4)] public long CbteHasta { get; set; }
        [XmlElement(Order = 5)] public string CbteFch { get; set; }
        [XmlElement(Order = 6)] public string Resultado { get; set; }
        /// <summary>
        /// Observaciones items are read as Obs elements. When the reply has no wrapper, the array
        /// stays null, so code that reads it must check before iterating.
        /// </summary>
        [XmlArray(Order = 7)] public Obs[] Observaciones { get; set; }
    }
    /// <summary>
    /// Being derived, CAE and CAEFchVto are read after all the base members, following
    /// Observaciones.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAEDetResponse : FEDetResponse { [XmlElement(Order = 0)] public string CAE { get; set; } [XmlElement(Order = 1)] public string CAEFchVto { get; set; } }
    [XmlType(Namespace = Ns.V)]
    public class FECAEADetResponse : FEDetResponse { [XmlElement(Order = 0)] public string CAEA { get; set; } }

    /// <summary>
    /// Errors and Events stay null when the reply omits them.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAEResponse
    {
        [XmlElement(Order = 0)] public FECAECabResponse FeCabResp { get; set; }
        [XmlArray(Order = 1)] public FECAEDetResponse[] FeDetResp { get; set; }
        [XmlArray(Order = 2)] public Evt[] Events { get; set; }
        [XmlArray(Order = 3)] public Err[] Errors { get; set; }
    }
    [XmlType(Namespace = Ns.V)]
    public class FECAEAResponse
    {
        [XmlElement(Order = 0)] public FECAEACabResponse FeCabResp { get; set; }
        [XmlArray(Order = 1)] public FECAEADetResponse[] FeDetResp { get; set; }
        [XmlArray(Order = 2)] public Evt[] Events { get; set; }
        [XmlArray(Order = 3)] public Err[] Errors { get; set; }
    }

    /// <summary>
    /// Here Errors comes before Events, the reverse of FECAEResponse; each class's Order values
    /// keep its own sequence.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FERecuperaLastCbteResponse
    {
        [XmlElement(Order = 0)] public int PtoVta { get; set; }
        [XmlElement(Order = 1)] public int CbteTipo { get; set; }
        /// <summary>
        /// CbteNro is an int in this reply but a long in FECompConsultaReq, and CbteDesde and
        /// CbteHasta are longs too.
        /// </summary>
        [XmlElement(Order = 2)] public int CbteNro { get; set; }
        [XmlArray(Order = 3)] public Err[] Errors { get; set; }
        [XmlArray(Order = 4)] public Evt[] Events { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class FECompConsultaReq { [XmlElement(Order = 0)] public int CbteTipo { get; set; } [XmlElement(Order = 1)] public long CbteNro { get; set; } [XmlElement(Order = 2)] public int PtoVta { get; set; } }
    /// <summary>
    /// Inherits the whole FEDetRequest layout and adds its own eight members after PeriodoAsoc,
    /// starting with Resultado.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECompConsResponse : FEDetRequest
    {
        [XmlElement(Order = 0)] public string Resultado { get; set; }
        [XmlElement(Order = 1)] public string CodAutorizacion { get; set; }
        [XmlElement(Order = 2)] public string EmisionTipo { get; set; }
        [XmlElement(Order = 3)] public string FchVto { get; set; }
        [XmlElement(Order = 4)] public string FchProceso { get; set; }
        [XmlArray(Order = 5)] public Obs[] Observaciones { get; set; }
        /// <summary>
        /// PtoVta and CbteTipo come last, after Observaciones, because they are declared here and
        /// not in the base.
        /// </summary>
        [XmlElement(Order = 6)] public int PtoVta { get; set; }
        [XmlElement(Order = 7)] public int CbteTipo { get; set; }
    }
    /// <summary>
    /// ResultGet holds the queried record; Errors and Events stay null when absent.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECompConsultaResponse { [XmlElement(Order = 0)] public FECompConsResponse ResultGet { get; set; } [XmlArray(Order = 1)] public Err[] Errors { get; set; } [XmlArray(Order = 2)] public Evt[] Events { get; set; } }

    /// <summary>
    /// RegXReq is the only result value; the arrays carry errors and events as in the other
    /// replies.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FERegXReqResponse { [XmlElement(Order = 0)] public int RegXReq { get; set; } [XmlArray(Order = 1)] public Err[] Errors { get; set; } [XmlArray(Order = 2)] public Evt[] Events { get; set; } }

    /// <summary>
    /// The date-like members are strings, so their format is whatever the reply contains; Periodo
    /// and Orden use the same types as in the request.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAEAGet
    {
        [XmlElement(Order = 0)] public string CAEA { get; set; }
        [XmlElement(Order = 1)] public int Periodo { get; set; }
        [XmlElement(Order = 2)] public short Orden { get; set; }
        [XmlElement(Order = 3)] public string FchVigDesde { get; set; }
        [XmlElement(Order = 4)] public string FchVigHasta { get; set; }
        [XmlElement(Order = 5)] public string FchTopeInf { get; set; }
        [XmlElement(Order = 6)] public string FchProceso { get; set; }
        [XmlArray(Order = 7)] public Obs[] Observaciones { get; set; }
    }
    /// <summary>
    /// Reply type shared by FECAEASolicitar and FECAEAConsultar.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAEAGetResponse { [XmlElement(Order = 0)] public FECAEAGet ResultGet { get; set; } [XmlArray(Order = 1)] public Err[] Errors { get; set; } [XmlArray(Order = 2)] public Evt[] Events { get; set; } }

    /// <summary>
    /// Errors and Events sit inside this result object, not beside it in a wrapper as in
    /// FECAEAGetResponse.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAEASinMovResponse
    {
        [XmlElement(Order = 0)] public string CAEA { get; set; }
        [XmlElement(Order = 1)] public string FchProceso { get; set; }
        [XmlElement(Order = 2)] public string Resultado { get; set; }
        [XmlElement(Order = 3)] public int PtoVta { get; set; }
        [XmlArray(Order = 4)] public Err[] Errors { get; set; }
        [XmlArray(Order = 5)] public Evt[] Events { get; set; }
    }

    #endregion
}
