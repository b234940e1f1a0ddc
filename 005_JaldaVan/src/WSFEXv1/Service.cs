// Client of the WSFEXv1 export-invoice web service (ASMX, document/literal) over the data types of WSFEXv1 (014), with the operations the tasks call; its address is the Url a caller sets.
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;

namespace WSFEXv1
{
    /// <summary>
    /// Each method passes its arguments, in order, to the inherited Invoke. Invoke writes them as
    /// literal XML children of a wrapper element named after the operation in namespace Ns, posts
    /// the envelope to Url with a SOAPAction of Ns plus the operation name, and deserializes the
    /// reply. Item [0] of the returned array is the return value, cast here to the declared
    /// response type.
    /// </summary>
    [System.ComponentModel.DesignerCategory("code")]
    [WebServiceBinding(Name = "ServiceSoap", Namespace = Service.Ns)]
    public class Service : SoapHttpClientProtocol
    {
        /// <summary>
        /// Shared by the binding, every wrapper element and every SOAPAction, so changing it moves
        /// all five operations to another namespace at once.
        /// </summary>
        internal const string Ns = "http://ar.gov.afip.dif.fexv1/";

        [SoapDocumentMethod(Ns + "FEXAuthorize", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public FEXResponseAuthorize FEXAuthorize(ClsFEXAuthRequest Auth, ClsFEXRequest Cmp)
        {
            return (FEXResponseAuthorize)Invoke("FEXAuthorize", new object[] { Auth, Cmp })[0];
        }

        [SoapDocumentMethod(Ns + "FEXGetCMP", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public FEXGetCMPResponse FEXGetCMP(ClsFEXAuthRequest Auth, ClsFEXGetCMP Cmp)
        {
            return (FEXGetCMPResponse)Invoke("FEXGetCMP", new object[] { Auth, Cmp })[0];
        }

        [SoapDocumentMethod(Ns + "FEXGetLast_CMP", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public FEXResponseLast_CMP FEXGetLast_CMP(ClsFEX_LastCMP Auth)
        {
            return (FEXResponseLast_CMP)Invoke("FEXGetLast_CMP", new object[] { Auth })[0];
        }

        [SoapDocumentMethod(Ns + "FEXGetPARAM_PtoVenta", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public FEXResponse_PtoVenta FEXGetPARAM_PtoVenta(ClsFEXAuthRequest Auth)
        {
            return (FEXResponse_PtoVenta)Invoke("FEXGetPARAM_PtoVenta", new object[] { Auth })[0];
        }

        [SoapDocumentMethod(Ns + "FEXDummy", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public DummyResponse FEXDummy()
        {
            // An empty argument array yields an empty wrapper element, so FEXDummy is the only
            // operation here sent with no arguments.
            return (DummyResponse)Invoke("FEXDummy", new object[0])[0];
        }
    }
}
