// Client of the supplier's invoice web service (ASMX), with the one operation QuavivanNetService calls; its address is the Url a caller sets.
namespace JaldaVan.QuavivanNetWS {
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="FactElectronicaSoap", Namespace="http://tempuri.org/")]
    public class FactElectronica : System.Web.Services.Protocols.SoapHttpClientProtocol {

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Pendientes_Por_Factura", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet Pendientes_Por_Factura(int nroFac) {
            object[] results = this.Invoke("Pendientes_Por_Factura", new object[] { nroFac });
            return ((System.Data.DataSet)(results[0]));
        }
    }
}
