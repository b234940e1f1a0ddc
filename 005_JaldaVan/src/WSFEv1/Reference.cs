// Client of the WSFEv1 electronic-invoice web service (ASMX, document/literal), with the operations and types the tasks use; its address is the Url a caller sets.
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace JaldaVan.WSFEv1
{
    /// <summary>
    /// Supplies the one namespace string used by the binding, by every SOAPAction and wrapper
    /// element, and by the XmlType of every data class below, so requests and replies all serialize
    /// in the same namespace.
    /// </summary>
    internal static class Ns
    {
        public const string V = "http://ar.gov.afip.dif.FEV1/";
    }

    /// <summary>
    /// Each operation hands its arguments to Invoke, which serializes them in order as children of
    /// a wrapper named after the operation, sends the SOAP request to Url and returns the
    /// deserialized reply as item [0]. In this wrapped style the C# parameter names become the
    /// element names, so renaming Auth or FeCAEReq changes the XML that is sent.
    /// </summary>
    [System.ComponentModel.DesignerCategory("code")]
    [WebServiceBinding(Name = "ServiceSoap", Namespace = Ns.V)]
    public class Service : SoapHttpClientProtocol
    {
        /// <summary>
        /// Auth and FeCAEReq are written as the Auth and FeCAEReq children of the FECAESolicitar
        /// wrapper, and the reply's elements are mapped into FECAEResponse by name.
        /// </summary>
        [SoapDocumentMethod(Ns.V + "FECAESolicitar", RequestNamespace = Ns.V, ResponseNamespace = Ns.V, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public FECAEResponse FECAESolicitar(FEAuthRequest Auth, FECAERequest FeCAEReq)
        {
            return (FECAEResponse)Invoke("FECAESolicitar", new object[] { Auth, FeCAEReq })[0];
        }

        /// <summary>
        /// FeCompConsReq identifies one voucher by CbteTipo, CbteNro and PtoVta, and the reply's
        /// ResultGet holds a FECompConsResponse.
        /// </summary>
        [SoapDocumentMethod(Ns.V + "FECompConsultar", RequestNamespace = Ns.V, ResponseNamespace = Ns.V, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public FECompConsultaResponse FECompConsultar(FEAuthRequest Auth, FECompConsultaReq FeCompConsReq)
        {
            return (FECompConsultaResponse)Invoke("FECompConsultar", new object[] { Auth, FeCompConsReq })[0];
        }

        /// <summary>
        /// The two ints go out as PtoVta and CbteTipo elements after Auth, following the parameter
        /// order.
        /// </summary>
        [SoapDocumentMethod(Ns.V + "FECompUltimoAutorizado", RequestNamespace = Ns.V, ResponseNamespace = Ns.V, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public FERecuperaLastCbteResponse FECompUltimoAutorizado(FEAuthRequest Auth, int PtoVta, int CbteTipo)
        {
            return (FERecuperaLastCbteResponse)Invoke("FECompUltimoAutorizado", new object[] { Auth, PtoVta, CbteTipo })[0];
        }

        [SoapDocumentMethod(Ns.V + "FEDummy", RequestNamespace = Ns.V, ResponseNamespace = Ns.V, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public DummyResponse FEDummy()
        {
            return (DummyResponse)Invoke("FEDummy", new object[0])[0];
        }

        [SoapDocumentMethod(Ns.V + "FEParamGetTiposCbte", RequestNamespace = Ns.V, ResponseNamespace = Ns.V, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public CbteTipoResponse FEParamGetTiposCbte(FEAuthRequest Auth)
        {
            return (CbteTipoResponse)Invoke("FEParamGetTiposCbte", new object[] { Auth })[0];
        }
    }

    /// <summary>
    /// Sent as the Auth argument of every operation here except FEDummy; Cuit is a long, so it is
    /// written as a bare number.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FEAuthRequest
    {
        public string Token { get; set; }
        public string Sign { get; set; }
        public long Cuit { get; set; }
    }

    /// <summary>
    /// Err, Evt and Obs share one Code plus Msg shape yet stay separate types; replies carry them
    /// in Errors, Events and Observaciones arrays respectively.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class Err
    {
        public int Code { get; set; }
        public string Msg { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class Evt
    {
        public int Code { get; set; }
        public string Msg { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class Obs
    {
        public int Code { get; set; }
        public string Msg { get; set; }
    }

    /// <summary>
    /// Written once per FECAERequest; its three ints are always sent, because value types can never
    /// be null.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAECabRequest
    {
        public int CantReg { get; set; }
        public int PtoVta { get; set; }
        public int CbteTipo { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class CbteAsoc
    {
        public int Tipo { get; set; }
        public int PtoVta { get; set; }
        public long Nro { get; set; }
        public string Cuit { get; set; }
        public string CbteFch { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class Tributo
    {
        /// <summary>
        /// Id is a short here, while AlicIva and CbteTipo use int for their Id.
        /// </summary>
        public short Id { get; set; }
        public string Desc { get; set; }
        public double BaseImp { get; set; }
        public double Alic { get; set; }
        public double Importe { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class AlicIva
    {
        public int Id { get; set; }
        public double BaseImp { get; set; }
        public double Importe { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class Opcional
    {
        public string Id { get; set; }
        public string Valor { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class Periodo
    {
        public string FchDesde { get; set; }
        public string FchHasta { get; set; }
    }

    /// <summary>
    /// No member has a matching Specified flag, so every int, long and double is always written,
    /// including 0, while a string or array left null is left out of the request. An array such as
    /// CbtesAsoc is written as a CbtesAsoc element holding one CbteAsoc child per item.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECAEDetRequest
    {
        public int Concepto { get; set; }
        public int DocTipo { get; set; }
        public long DocNro { get; set; }
        public long CbteDesde { get; set; }
        public long CbteHasta { get; set; }
        public string CbteFch { get; set; }
        public double ImpTotal { get; set; }
        public double ImpTotConc { get; set; }
        public double ImpNeto { get; set; }
        public double ImpOpEx { get; set; }
        public double ImpTrib { get; set; }
        public double ImpIVA { get; set; }
        public string FchServDesde { get; set; }
        public string FchServHasta { get; set; }
        public string FchVtoPago { get; set; }
        public string MonId { get; set; }
        public double MonCotiz { get; set; }
        public CbteAsoc[] CbtesAsoc { get; set; }
        public Tributo[] Tributos { get; set; }
        public AlicIva[] Iva { get; set; }
        public Opcional[] Opcionales { get; set; }
        public Periodo PeriodoAsoc { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class FECAERequest
    {
        /// <summary>
        /// One FeCabReq header travels with the FeDetReq array, which serializes as a FeDetReq
        /// element with one FECAEDetRequest child per entry.
        /// </summary>
        public FECAECabRequest FeCabReq { get; set; }
        public FECAEDetRequest[] FeDetReq { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class FECAECabResponse
    {
        public long Cuit { get; set; }
        public int PtoVta { get; set; }
        public int CbteTipo { get; set; }
        public string FchProceso { get; set; }
        public int CantReg { get; set; }
        public string Resultado { get; set; }
        public string Reproceso { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class FECAEDetResponse
    {
        public int Concepto { get; set; }
        public int DocTipo { get; set; }
        public long DocNro { get; set; }
        public long CbteDesde { get; set; }
        public long CbteHasta { get; set; }
        public string CbteFch { get; set; }
        public string Resultado { get; set; }
        public Obs[] Observaciones { get; set; }
        public string CAE { get; set; }
        public string CAEFchVto { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class FECAEResponse
    {
        public FECAECabResponse FeCabResp { get; set; }
        public FECAEDetResponse[] FeDetResp { get; set; }
        /// <summary>
        /// Events and Errors stay null when the reply omits them, so test them before reading.
        /// </summary>
        public Evt[] Events { get; set; }
        public Err[] Errors { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class FECompConsultaReq
    {
        public int CbteTipo { get; set; }
        public long CbteNro { get; set; }
        public int PtoVta { get; set; }
    }

    /// <summary>
    /// Inherits every FECAEDetRequest member, which the serializer writes before the members
    /// declared here, and adds the point of sale and type together with the result fields.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class FECompConsResponse : FECAEDetRequest
    {
        public string Resultado { get; set; }
        public string CodAutorizacion { get; set; }
        public string EmisionTipo { get; set; }
        public string FchVto { get; set; }
        public string FchProceso { get; set; }
        public Obs[] Observaciones { get; set; }
        public int PtoVta { get; set; }
        public int CbteTipo { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class FECompConsultaResponse
    {
        public FECompConsResponse ResultGet { get; set; }
        public Err[] Errors { get; set; }
        public Evt[] Events { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class FERecuperaLastCbteResponse
    {
        public int PtoVta { get; set; }
        public int CbteTipo { get; set; }
        /// <summary>
        /// CbteNro is an int here, though CbteDesde and CbteHasta in the detail classes are long.
        /// </summary>
        public int CbteNro { get; set; }
        public Err[] Errors { get; set; }
        public Evt[] Events { get; set; }
    }

    /// <summary>
    /// Returned by FEDummy, the only operation here that takes no credentials.
    /// </summary>
    [XmlType(Namespace = Ns.V)]
    public class DummyResponse
    {
        public string AppServer { get; set; }
        public string DbServer { get; set; }
        public string AuthServer { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class CbteTipo
    {
        public int Id { get; set; }
        public string Desc { get; set; }
        public string FchDesde { get; set; }
        public string FchHasta { get; set; }
    }

    [XmlType(Namespace = Ns.V)]
    public class CbteTipoResponse
    {
        /// <summary>
        /// Names each item element CbteTipo, so ResultGet reads as a ResultGet element holding
        /// CbteTipo children whatever the class is called.
        /// </summary>
        [XmlArrayItem("CbteTipo")]
        public CbteTipo[] ResultGet { get; set; }
        public Err[] Errors { get; set; }
        public Evt[] Events { get; set; }
    }
}
