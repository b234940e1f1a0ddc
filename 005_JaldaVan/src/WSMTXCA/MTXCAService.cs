// Client of the WSMTXCA invoice web service (document/literal, unqualified children), with the operations and types the tasks use; its address is the Url a caller sets.
using System;
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace JaldaVan.WSMTXCA
{
    /// <summary>
    /// Each public operation hands its inputs to SoapHttpClientProtocol.Invoke, which serializes
    /// them by the attributes below, blocks until the reply arrives and returns the response parts
    /// as an object array, with the return value first and then the out parameters in declaration
    /// order. DesignerCategory makes the class open as code rather than in a designer.
    /// </summary>
    [System.ComponentModel.DesignerCategory("code")]
    [WebServiceBinding(Name = "MTXCAServiceSoapBinding", Namespace = MTXCAService.Ns)]
    public class MTXCAService : SoapHttpClientProtocol
    {
        /// <summary>
        /// The request and response wrapper elements and every XmlType below are in this namespace,
        /// while all child elements are written unqualified, with no namespace.
        /// </summary>
        internal const string Ns = "http://impl.service.wsmtxca.afip.gov.ar/service/";

        /// <summary>
        /// With the wrapped literal style, the two inputs become children of
        /// autorizarComprobanteRequest. The children of autorizarComprobanteResponse are read back
        /// with resultado as the return value and the rest into the out parameters.
        /// </summary>
        [SoapDocumentMethod(Ns + "autorizarComprobante", RequestElementName = "autorizarComprobanteRequest", RequestNamespace = Ns, ResponseElementName = "autorizarComprobanteResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("resultado", Form = XmlSchemaForm.Unqualified)]
        public ResultadoSimpleType autorizarComprobante(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] AuthRequestType authRequest,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] ComprobanteType comprobanteCAERequest,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] out ComprobanteCAEResponseType comprobanteResponse,
            [XmlArray(Form = XmlSchemaForm.Unqualified), XmlArrayItem("codigoDescripcion", Form = XmlSchemaForm.Unqualified, IsNullable = false)] out CodigoDescripcionType[] arrayObservaciones,
            [XmlArray(Form = XmlSchemaForm.Unqualified), XmlArrayItem("codigoDescripcion", Form = XmlSchemaForm.Unqualified, IsNullable = false)] out CodigoDescripcionType[] arrayErrores,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] out CodigoDescripcionType evento)
        {
            // Invoke finds this method's serialization settings by its .NET name. A SOAP fault is
            // thrown as a SoapException and does not come back in r. Here r[0] is resultado, and
            // r[1] to r[4] follow the out parameters in order.
            object[] r = Invoke("autorizarComprobante", new object[] { authRequest, comprobanteCAERequest });
            comprobanteResponse = (ComprobanteCAEResponseType)r[1];
            arrayObservaciones = (CodigoDescripcionType[])r[2];
            // Errors and observations share one item type, a short codigo with its descripcion,
            // each wrapped in a codigoDescripcion element.
            arrayErrores = (CodigoDescripcionType[])r[3];
            evento = (CodigoDescripcionType)r[4];
            return (ResultadoSimpleType)r[0];
        }

        /// <summary>
        /// This method returns void, so the first response part, numeroComprobante, arrives as
        /// r[0], and every later index is one lower than in autorizarComprobante.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarUltimoComprobanteAutorizado", RequestElementName = "consultarUltimoComprobanteAutorizadoRequest", RequestNamespace = Ns, ResponseElementName = "consultarUltimoComprobanteAutorizadoResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public void consultarUltimoComprobanteAutorizado(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] AuthRequestType authRequest,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] ConsultaUltimoComprobanteAutorizadoRequestType consultaUltimoComprobanteAutorizadoRequest,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] out long numeroComprobante,
            [XmlIgnore] out bool numeroComprobanteSpecified,
            [XmlArray(Form = XmlSchemaForm.Unqualified), XmlArrayItem("codigoDescripcion", Form = XmlSchemaForm.Unqualified, IsNullable = false)] out CodigoDescripcionType[] arrayErrores,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] out CodigoDescripcionType evento)
        {
            object[] r = Invoke("consultarUltimoComprobanteAutorizado", new object[] { authRequest, consultaUltimoComprobanteAutorizadoRequest });
            numeroComprobante = (long)r[0];
            // r[1] is the XmlSerializer Specified flag for numeroComprobante. It is false when the
            // element was absent from the answer, and then numeroComprobante is just the default
            // 0, not a voucher number.
            numeroComprobanteSpecified = (bool)r[1];
            arrayErrores = (CodigoDescripcionType[])r[2];
            evento = (CodigoDescripcionType)r[3];
        }

        /// <summary>
        /// This uses the same wrapped style, and the returned ComprobanteType is read from the
        /// comprobante child of the answer.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarComprobante", RequestElementName = "consultarComprobanteRequest", RequestNamespace = Ns, ResponseElementName = "consultarComprobanteResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("comprobante", Form = XmlSchemaForm.Unqualified)]
        public ComprobanteType consultarComprobante(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] AuthRequestType authRequest,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] ConsultaComprobanteRequestType consultaComprobanteRequest,
            [XmlArray(Form = XmlSchemaForm.Unqualified), XmlArrayItem("codigoDescripcion", Form = XmlSchemaForm.Unqualified, IsNullable = false)] out CodigoDescripcionType[] arrayObservaciones,
            [XmlArray(Form = XmlSchemaForm.Unqualified), XmlArrayItem("codigoDescripcion", Form = XmlSchemaForm.Unqualified, IsNullable = false)] out CodigoDescripcionType[] arrayErrores,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] out CodigoDescripcionType evento)
        {
            // r[0] is the voucher, followed by observations, errors and evento as r[1] to r[3].
            object[] r = Invoke("consultarComprobante", new object[] { authRequest, consultaComprobanteRequest });
            arrayObservaciones = (CodigoDescripcionType[])r[1];
            arrayErrores = (CodigoDescripcionType[])r[2];
            evento = (CodigoDescripcionType)r[3];
            return (ComprobanteType)r[0];
        }

        /// <summary>
        /// Calls dummyEstado and packs its return value and two out strings into one
        /// DummyResponseType, so callers get the three states as a single object.
        /// </summary>
        public DummyResponseType dummy()
        {
            string authserver, dbserver;
            string appserver = dummyEstado(out authserver, out dbserver);
            return new DummyResponseType { appserver = appserver, authserver = authserver, dbserver = dbserver };
        }

        /// <summary>The dummy operation as the service answers it: three unqualified children.</summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [SoapDocumentMethod(Ns + "dummy", RequestElementName = "dummy", RequestNamespace = Ns, ResponseElementName = "dummyResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("appserver", Form = XmlSchemaForm.Unqualified)]
        public string dummyEstado(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] out string authserver,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] out string dbserver)
        {
            // The name passed is the .NET method name dummyEstado, while its SoapDocumentMethod
            // attribute sends the dummy request element. The operation takes no inputs, so the
            // argument array is empty.
            object[] r = Invoke("dummyEstado", new object[0]);
            authserver = (string)r[1];
            dbserver = (string)r[2];
            return (string)r[0];
        }
    }

    /// <summary>
    /// The serializer maps members by name, so the XML holds the letters A, O or R, and any other
    /// letter in an answer makes deserialization throw.
    /// </summary>
    [XmlType(Namespace = MTXCAService.Ns)]
    public enum ResultadoSimpleType { A, O, R }

    /// <summary>
    /// The same rule applies here: only A and E are accepted when reading.
    /// </summary>
    [XmlType(Namespace = MTXCAService.Ns)]
    public enum CodigoTipoAutorizacionSimpleType { A, E }

    [XmlType(Namespace = MTXCAService.Ns)]
    public class CodigoDescripcionType
    {
        /// <summary>
        /// codigo is a short, so an answer with a code outside -32768 to 32767 fails to
        /// deserialize.
        /// </summary>
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigo { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string descripcion { get; set; }
    }

    /// <summary>
    /// Only dummy fills this, copying the three parts that dummyEstado returns.
    /// </summary>
    [XmlType(Namespace = MTXCAService.Ns)]
    public class DummyResponseType
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string appserver { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string authserver { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string dbserver { get; set; }
    }

    /// <summary>
    /// Both keys are value types, so both are always sent, including when they are 0.
    /// </summary>
    [XmlType(Namespace = MTXCAService.Ns)]
    public class ConsultaUltimoComprobanteAutorizadoRequestType
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigoTipoComprobante { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public int numeroPuntoVenta { get; set; }
    }

    /// <summary>
    /// Adds numeroComprobante to the same pair so that one voucher is named for
    /// consultarComprobante.
    /// </summary>
    [XmlType(Namespace = MTXCAService.Ns)]
    public class ConsultaComprobanteRequestType
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigoTipoComprobante { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public int numeroPuntoVenta { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public long numeroComprobante { get; set; }
    }

    [XmlType(Namespace = MTXCAService.Ns)]
    public class ComprobanteCAEResponseType
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public long cuit { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigoTipoComprobante { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public int numeroPuntoVenta { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public long numeroComprobante { get; set; }
        /// <summary>
        /// DataType date reads and writes xs:date, so fechaEmision and fechaVencimientoCAE carry no
        /// time of day, and any time set on them is dropped when serialized.
        /// </summary>
        [XmlElement(Form = XmlSchemaForm.Unqualified, DataType = "date")] public DateTime fechaEmision { get; set; }
        /// <summary>
        /// CAE is held as a long, so it is handled as a number, not text, and leading zeros cannot
        /// be kept.
        /// </summary>
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public long CAE { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified, DataType = "date")] public DateTime fechaVencimientoCAE { get; set; }
    }

    [XmlType(Namespace = MTXCAService.Ns)]
    public class ComprobanteAsociadoType
    {
        /// <summary>
        /// The same three fields as ConsultaComprobanteRequestType are written in the same
        /// declaration order.
        /// </summary>
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigoTipoComprobante { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public int numeroPuntoVenta { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public long numeroComprobante { get; set; }
    }

    [XmlType(Namespace = MTXCAService.Ns)]
    public class OtroTributoType
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigo { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string descripcion { get; set; }
        /// <summary>
        /// Decimal amounts are written with XmlConvert, using a dot as the separator whatever the
        /// machine's culture.
        /// </summary>
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal baseImponible { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal importe { get; set; }
    }

    [XmlType(Namespace = MTXCAService.Ns)]
    public class SubtotalIVAType
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigo { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal importe { get; set; }
    }

    [XmlType(Namespace = MTXCAService.Ns)]
    public class DatoAdicionalType
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short t { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string c1 { get; set; }
    }

    [XmlType(Namespace = MTXCAService.Ns)]
    public class CompradorType
    {
        /// <summary>
        /// numeroDocumento is a string, so a null value is left out of the XML, while the short and
        /// the decimal beside it are always written.
        /// </summary>
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigoTipoDocumento { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string numeroDocumento { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal porcentaje { get; set; }
    }

    [XmlType(Namespace = MTXCAService.Ns)]
    public class ItemType
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public int unidadesMtx { get; set; }
        /// <summary>
        /// Each value field paired with an XmlIgnore Specified flag is written only when that flag
        /// is true. For example, setting unidadesMtx to 5 without setting unidadesMtxSpecified
        /// sends no unidadesMtx element, and on reading, the flag tells whether the element came.
        /// </summary>
        [XmlIgnore] public bool unidadesMtxSpecified { get; set; }
        /// <summary>
        /// String fields such as codigoMtx, codigo and descripcion are omitted when they are null.
        /// </summary>
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string codigoMtx { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string codigo { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string descripcion { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal cantidad { get; set; }
        [XmlIgnore] public bool cantidadSpecified { get; set; }
        /// <summary>
        /// codigoUnidadMedida, codigoCondicionIVA and importeItem have no such flag, so they are
        /// always sent, as 0 if never set.
        /// </summary>
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigoUnidadMedida { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal precioUnitario { get; set; }
        [XmlIgnore] public bool precioUnitarioSpecified { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal importeBonificacion { get; set; }
        [XmlIgnore] public bool importeBonificacionSpecified { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public short codigoCondicionIVA { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal importeIVA { get; set; }
        [XmlIgnore] public bool importeIVASpecified { get; set; }
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal importeItem { get; set; }
    }
}
