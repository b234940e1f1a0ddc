// Client of the WSLSP livestock-settlement web service (document/literal, unqualified children), with the operations the tasks call; its address is the Url a caller sets.
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace JaldaVan.WSLSP
{
    /// <summary>
    /// Unlike the other clients, each operation here names its own wrapper elements. For example,
    /// generarLiquidacion sends generarLiquidacionRequest and reads generarLiquidacionResponse,
    /// both in Ns, while the children inside them carry no namespace; SOAPAction is still Ns plus
    /// the operation name.
    /// </summary>
    [System.ComponentModel.DesignerCategory("code")]
    [WebServiceBinding(Name = "LspServiceSoapBinding", Namespace = LspService.Ns)]
    public class LspService : SoapHttpClientProtocol
    {
        /// <summary>
        /// Prefix of every SOAPAction and namespace of every wrapper element; it is the same string
        /// as the XmlType namespace of the data classes.
        /// </summary>
        internal const string Ns = "http://serviciosjava.afip.gob.ar/wslsp/";

        /// <summary>
        /// The Unqualified form on each parameter and on the return value is what lets auth,
        /// solicitud and respuesta appear without a namespace inside the qualified wrapper; without
        /// it they would be written in Ns instead.
        /// </summary>
        [SoapDocumentMethod(Ns + "generarLiquidacion", RequestElementName = "generarLiquidacionRequest", RequestNamespace = Ns, ResponseElementName = "generarLiquidacionResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public LiquidacionDetalleRespuesta generarLiquidacion([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth, [XmlElement(Form = XmlSchemaForm.Unqualified)] GenerarLiquidacionSolicitud solicitud)
        {
            return (LiquidacionDetalleRespuesta)Invoke("generarLiquidacion", new object[] { auth, solicitud })[0];
        }

        /// <summary>
        /// Returns the same LiquidacionDetalleRespuesta type as generarLiquidacion, so both results
        /// share one shape.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarLiquidacionPorNroComprobante", RequestElementName = "consultarLiquidacionPorNroComprobanteRequest", RequestNamespace = Ns, ResponseElementName = "consultarLiquidacionPorNroComprobanteResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public LiquidacionDetalleRespuesta consultarLiquidacionPorNroComprobante([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth, [XmlElement(Form = XmlSchemaForm.Unqualified)] ConsultarLiquidacionPorNroComprobanteSolicitud solicitud)
        {
            return (LiquidacionDetalleRespuesta)Invoke("consultarLiquidacionPorNroComprobante", new object[] { auth, solicitud })[0];
        }

        /// <summary>
        /// This lookup and the ones below send only auth. Each reply type lists its codes as
        /// repeated elements directly under respuesta, and its errors inside an errores element
        /// with one error child per entry.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarTiposComprobante", RequestElementName = "consultarTiposComprobanteRequest", RequestNamespace = Ns, ResponseElementName = "consultarTiposComprobanteResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public ConsultarTiposComprobanteRespuesta consultarTiposComprobante([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth)
        {
            return (ConsultarTiposComprobanteRespuesta)Invoke("consultarTiposComprobante", new object[] { auth })[0];
        }

        /// <summary>
        /// The reply splits operations into operacion, operacionPorcina and operacionAvicola lists,
        /// each left null when absent.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarOperaciones", RequestElementName = "consultarOperacionesRequest", RequestNamespace = Ns, ResponseElementName = "consultarOperacionesResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public ConsultarOperacionesRespuesta consultarOperaciones([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth)
        {
            return (ConsultarOperacionesRespuesta)Invoke("consultarOperaciones", new object[] { auth })[0];
        }

        /// <summary>
        /// The razas reply has raza and razaPorcina lists but no third list, unlike categorias and
        /// tributos.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarRazas", RequestElementName = "consultarRazasRequest", RequestNamespace = Ns, ResponseElementName = "consultarRazasResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public ConsultarRazasRespuesta consultarRazas([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth)
        {
            return (ConsultarRazasRespuesta)Invoke("consultarRazas", new object[] { auth })[0];
        }

        /// <summary>
        /// Categorias come back in three lists: categoria, categoriaPorcina and categoriaAvicola.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarCategorias", RequestElementName = "consultarCategoriasRequest", RequestNamespace = Ns, ResponseElementName = "consultarCategoriasResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public ConsultarCategoriasRespuesta consultarCategorias([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth)
        {
            return (ConsultarCategoriasRespuesta)Invoke("consultarCategorias", new object[] { auth })[0];
        }

        /// <summary>
        /// The tiposLiquidacion reply has a single tipoLiquidacion list besides errores and
        /// metadata.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarTiposLiquidacion", RequestElementName = "consultarTiposLiquidacionRequest", RequestNamespace = Ns, ResponseElementName = "consultarTiposLiquidacionResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public ConsultarTiposLiquidacionRespuesta consultarTiposLiquidacion([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth)
        {
            return (ConsultarTiposLiquidacionRespuesta)Invoke("consultarTiposLiquidacion", new object[] { auth })[0];
        }

        /// <summary>
        /// Caracteres come in caracter, caracterPorcino and caracterAvicola lists; these element
        /// names end in Porcino, not Porcina, as in motivos and tributos.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarCaracteresParticipante", RequestElementName = "consultarCaracteresParticipanteRequest", RequestNamespace = Ns, ResponseElementName = "consultarCaracteresParticipanteResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public ConsultarCaracteresParticipanteRespuesta consultarCaracteresParticipante([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth)
        {
            return (ConsultarCaracteresParticipanteRespuesta)Invoke("consultarCaracteresParticipante", new object[] { auth })[0];
        }

        /// <summary>
        /// Like the other lookup replies shown, ConsultarMotivosRespuesta also carries a metadata
        /// element, which is read into Metadata.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarMotivos", RequestElementName = "consultarMotivosRequest", RequestNamespace = Ns, ResponseElementName = "consultarMotivosResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public ConsultarMotivosRespuesta consultarMotivos([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth)
        {
            return (ConsultarMotivosRespuesta)Invoke("consultarMotivos", new object[] { auth })[0];
        }

        /// <summary>
        /// Tributos come back in tributo, tributoPorcino and tributoAvicola lists, whereas the
        /// tributo entries of a generarLiquidacion request use TributoSolicitud instead.
        /// </summary>
        [SoapDocumentMethod(Ns + "consultarTributos", RequestElementName = "consultarTributosRequest", RequestNamespace = Ns, ResponseElementName = "consultarTributosResponse", ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("respuesta", Form = XmlSchemaForm.Unqualified)]
        public ConsultarTributosRespuesta consultarTributos([XmlElement(Form = XmlSchemaForm.Unqualified)] Auth auth)
        {
            return (ConsultarTributosRespuesta)Invoke("consultarTributos", new object[] { auth })[0];
        }
    }
}
