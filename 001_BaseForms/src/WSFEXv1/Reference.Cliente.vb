Namespace BaseForms.WSFEXv1

    ''' <summary>
    ''' SOAP client of WSFEXv1 (export invoicing) with the operations that CAE calls. The address is set through Url.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Document/literal, wrapped style: Auth and Cmp become child elements of an FEXAuthorize
        ''' element in the service namespace, and the result is read from the matching response
        ''' element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXAuthorize", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXAuthorize(ByVal Auth As ClsFEXAuthRequest, ByVal Cmp As ClsFEXRequest) As FEXResponseAuthorize
            ' Invoke sends the arguments in the order of this array, which must match the
            ' operation's parameters. It blocks until the answer arrives, and a SOAP fault
            ' surfaces as a SoapException.
            Dim results() As Object = Me.Invoke("FEXAuthorize", New Object() {Auth, Cmp})
            ' Invoke returns the deserialized values of the response element, and the first of
            ' them is the operation's result.
            Return CType(results(0), FEXResponseAuthorize)
        End Function

        ''' <summary>
        ''' The same wrapped call shape as FEXAuthorize. Here Cmp is of type ClsFEXGetCMP, not the
        ''' ClsFEXRequest that FEXAuthorize sends.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetCMP", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetCMP(ByVal Auth As ClsFEXAuthRequest, ByVal Cmp As ClsFEXGetCMP) As FEXGetCMPResponse
            Dim results() As Object = Me.Invoke("FEXGetCMP", New Object() {Auth, Cmp})
            Return CType(results(0), FEXGetCMPResponse)
        End Function

        ''' <summary>
        ''' Unlike the other operations here, it takes a single argument of type ClsFEX_LastCMP
        ''' instead of a separate Auth.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetLast_CMP", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetLast_CMP(ByVal Auth As ClsFEX_LastCMP) As FEXResponseLast_CMP
            ' A one-element argument array, since the operation has only one parameter.
            Dim results() As Object = Me.Invoke("FEXGetLast_CMP", New Object() {Auth})
            Return CType(results(0), FEXResponseLast_CMP)
        End Function

        ''' <summary>
        ''' The lookups from here on take only the authorization and return the response type of
        ''' their table.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_Cbte_Tipo", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Cbte_Tipo(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Cbte_Tipo
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Cbte_Tipo", New Object() {Auth})
            Return CType(results(0), FEXResponse_Cbte_Tipo)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_DST_pais", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_DST_pais(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_DST_pais
            ' Like the other calls, a failed connection throws from Invoke instead of returning
            ' Nothing.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_DST_pais", New Object() {Auth})
            Return CType(results(0), FEXResponse_DST_pais)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_Incoterms", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Incoterms(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Inc
            ' The cast fails if the first result is not an FEXResponse_Inc. A Nothing result
            ' passes through as Nothing.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Incoterms", New Object() {Auth})
            Return CType(results(0), FEXResponse_Inc)
        End Function
    End Class
End Namespace
