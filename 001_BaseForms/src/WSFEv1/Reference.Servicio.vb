
Namespace BaseForms.WSFEv1

    ''' <summary>
    ''' SOAP client of WSFEv1 (electronic invoicing) with the operations that CAE calls. The address is set through Url.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        ''' <summary>
        ''' Document/literal, wrapped style: each argument becomes a child element, named after its
        ''' parameter, of an element named after the operation, all in the service namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECAESolicitar", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FECAESolicitar(ByVal Auth As FEAuthRequest, ByVal FeCAEReq As FECAERequest) As FECAEResponse
            ' Invoke serializes Auth and then FeCAEReq, and blocks until the answer arrives. A
            ' SOAP fault surfaces as a SoapException, not as a returned object.
            Dim results() As Object = Me.Invoke("FECAESolicitar", New Object() {Auth, FeCAEReq})
            ' The first deserialized value of the response element is the operation's result. The
            ' cast leaves a Nothing result as Nothing.
            Return CType(results(0), FECAEResponse)
        End Function
        ''' <summary>
        ''' PtoVta and CbteTipo are sent as plain integer elements next to Auth, with no wrapping
        ''' object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECompUltimoAutorizado", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FECompUltimoAutorizado(ByVal Auth As FEAuthRequest, ByVal PtoVta As Integer, ByVal CbteTipo As Integer) As FERecuperaLastCbteResponse
            ' Arguments go in the order the operation declares them: Auth, PtoVta, CbteTipo.
            Dim results() As Object = Me.Invoke("FECompUltimoAutorizado", New Object() {Auth, PtoVta, CbteTipo})
            Return CType(results(0), FERecuperaLastCbteResponse)
        End Function
        ''' <summary>
        ''' Reads back one voucher, identified by the type, number and point of sale in
        ''' FeCompConsReq.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECompConsultar", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FECompConsultar(ByVal Auth As FEAuthRequest, ByVal FeCompConsReq As FECompConsultaReq) As FECompConsultaResponse
            ' The answer's ResultGet carries the voucher's fields together with its Resultado and
            ' CodAutorizacion.
            Dim results() As Object = Me.Invoke("FECompConsultar", New Object() {Auth, FeCompConsReq})
            Return CType(results(0), FECompConsultaResponse)
        End Function
        ''' <summary>
        ''' This lookup and the ones after it take only the authorization. Each returns an object
        ''' whose ResultGet holds the table, alongside Errors and Events.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposMonedas", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEParamGetTiposMonedas(ByVal Auth As FEAuthRequest) As MonedaResponse
            ' A one-element argument array, since the operation has only one parameter.
            Dim results() As Object = Me.Invoke("FEParamGetTiposMonedas", New Object() {Auth})
            Return CType(results(0), MonedaResponse)
        End Function
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposCbte", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEParamGetTiposCbte(ByVal Auth As FEAuthRequest) As CbteTipoResponse
            ' Returns the voucher types as CbteTipo items, each with an Id and its FchDesde and
            ' FchHasta.
            Dim results() As Object = Me.Invoke("FEParamGetTiposCbte", New Object() {Auth})
            Return CType(results(0), CbteTipoResponse)
        End Function
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposTributos", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEParamGetTiposTributos(ByVal Auth As FEAuthRequest) As FETributoResponse
            ' Tax types come back as TributoTipo, whose Id is a Short, the same type as Tributo.Id
            ' in a request.
            Dim results() As Object = Me.Invoke("FEParamGetTiposTributos", New Object() {Auth})
            Return CType(results(0), FETributoResponse)
        End Function
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposOpcional", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEParamGetTiposOpcional(ByVal Auth As FEAuthRequest) As OpcionalTipoResponse
            ' Optional-field types come back as OpcionalTipo, whose Id is text, matching
            ' Opcional.Id.
            Dim results() As Object = Me.Invoke("FEParamGetTiposOpcional", New Object() {Auth})
            Return CType(results(0), OpcionalTipoResponse)
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FEAuthRequest

        ''' <summary>
        ''' With no XmlElement attributes, XmlSerializer writes each public property as an element
        ''' named after it, in declaration order: Token, Sign, Cuit.
        ''' </summary>
        Public Property Token As String

        ''' <summary>
        ''' Together with Token, this mirrors the pair that LoginTicket reads from the credentials
        ''' of a loginTicketResponse.
        ''' </summary>
        Public Property Sign As String

        ''' <summary>
        ''' A Long, so it is written as plain digits with no separators.
        ''' </summary>
        Public Property Cuit As Long

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECabRequest

        ''' <summary>
        ''' FECAECabRequest inherits these three properties without adding any, so a CAE header is
        ''' written as CantReg, PtoVta and CbteTipo, in that order.
        ''' </summary>
        Public Property CantReg As Integer

        Public Property PtoVta As Integer

        Public Property CbteTipo As Integer

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECAECabRequest
        Inherits FECabRequest

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FEDetRequest

        ''' <summary>
        ''' Integer codes are written as plain numbers. The serializer checks none of these values
        ''' against the service's tables.
        ''' </summary>
        Public Property Concepto As Integer

        Public Property DocTipo As Integer

        ''' <summary>
        ''' A Long, so document numbers beyond the Integer range fit.
        ''' </summary>
        Public Property DocNro As Long

        ''' <summary>
        ''' CbteDesde and CbteHasta are the two Long bounds of the voucher numbers in this record.
        ''' </summary>
        Public Property CbteDesde As Long

        Public Property CbteHasta As Long

        ''' <summary>
        ''' Dates in this type are strings and are sent exactly as set. No date conversion happens
        ''' here.
        ''' </summary>
        Public Property CbteFch As String

        ''' <summary>
        ''' Amounts are Double values that XmlSerializer writes culture-invariant with a period. For
        ''' example, 1234.5 is sent as "1234.5" even where the application's culture writes
        ''' "1234,5".
        ''' </summary>
        Public Property ImpTotal As Double

        Public Property ImpTotConc As Double

        Public Property ImpNeto As Double

        Public Property ImpOpEx As Double

        Public Property ImpTrib As Double

        ''' <summary>
        ''' ImpIVA travels on its own, next to the Iva array, which holds the detail by rate.
        ''' </summary>
        Public Property ImpIVA As Double

        Public Property FchServDesde As String

        Public Property FchServHasta As String

        Public Property FchVtoPago As String

        ''' <summary>
        ''' The currency code is sent as text.
        ''' </summary>
        Public Property MonId As String

        ''' <summary>
        ''' A Double like the amounts, so it follows the same invariant format.
        ''' </summary>
        Public Property MonCotiz As Double

        ''' <summary>
        ''' With XmlArrayItem, the array is written as a CbtesAsoc element holding one CbteAsoc
        ''' element per item. A Nothing array leaves out the whole element, and IsNullable:=False
        ''' skips Nothing items instead of writing them as nil.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property CbtesAsoc As CbteAsoc()

        ''' <summary>
        ''' Written as a Tributos element containing Tributo elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Tributos As Tributo()

        ''' <summary>
        ''' Written as an Iva element containing AlicIva elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Iva As AlicIva()

        ''' <summary>
        ''' Written as an Opcionales element containing Opcional elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Opcionales As Opcional()

        ''' <summary>
        ''' A single object, not an array. When it is Nothing, no PeriodoAsoc element is written.
        ''' </summary>
        Public Property PeriodoAsoc As Periodo

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECAEDetRequest
        Inherits FEDetRequest

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECAERequest

        ''' <summary>
        ''' FECAECabRequest adds nothing to FECabRequest, so this header carries CantReg, PtoVta and
        ''' CbteTipo.
        ''' </summary>
        Public Property FeCabReq As FECAECabRequest

        ''' <summary>
        ''' Written as FeDetReq with one FECAEDetRequest element per record.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property FeDetReq As FECAEDetRequest()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class CbteAsoc

        ''' <summary>
        ''' The associated voucher is identified by Tipo, PtoVta and Nro, with Nro a Long like
        ''' CbteDesde.
        ''' </summary>
        Public Property Tipo As Integer

        Public Property PtoVta As Integer

        Public Property Nro As Long

        ''' <summary>
        ''' Unlike FEAuthRequest.Cuit, which is a Long, this Cuit is a String and is sent exactly as
        ''' given.
        ''' </summary>
        Public Property Cuit As String

        ''' <summary>
        ''' A string date, like CbteFch in FEDetRequest.
        ''' </summary>
        Public Property CbteFch As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class Tributo

        ''' <summary>
        ''' A Short, so it holds only -32768 to 32767.
        ''' </summary>
        Public Property Id As Short

        Public Property Desc As String

        ''' <summary>
        ''' BaseImp, Alic and Importe are Doubles, written culture-invariant.
        ''' </summary>
        Public Property BaseImp As Double

        Public Property Alic As Double

        Public Property Importe As Double

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class AlicIva

        ''' <summary>
        ''' An Integer, unlike the Short Id of Tributo.
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' Base and amount of one rate, both Doubles.
        ''' </summary>
        Public Property BaseImp As Double

        Public Property Importe As Double

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class Opcional

        ''' <summary>
        ''' Both Id and Valor are strings, sent as given.
        ''' </summary>
        Public Property Id As String

        Public Property Valor As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class Periodo

        ''' <summary>
        ''' The period's bounds are strings, like the other dates.
        ''' </summary>
        Public Property FchDesde As String

        Public Property FchHasta As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class Obs

        ''' <summary>
        ''' Obs, Err and Evt have the same shape, Code and Msg. As separate types, their arrays
        ''' deserialize from differently named item elements.
        ''' </summary>
        Public Property Code As Integer

        ''' <summary>
        ''' Message text of the observation, as the service sends it.
        ''' </summary>
        Public Property Msg As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class Err

        ''' <summary>
        ''' Code and text of an error that the service reports in an Errors list.
        ''' </summary>
        Public Property Code As Integer

        ''' <summary>
        ''' The error's message text.
        ''' </summary>
        Public Property Msg As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class Evt

        ''' <summary>
        ''' Code and text of an event that the service reports in an Events list.
        ''' </summary>
        Public Property Code As Integer

        ''' <summary>
        ''' The event's message text.
        ''' </summary>
        Public Property Msg As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECabResponse

        ''' <summary>
        ''' FECAECabResponse inherits these properties without adding any. The header echoes the
        ''' Cuit, point of sale and voucher type of the request.
        ''' </summary>
        Public Property Cuit As Long

        Public Property PtoVta As Integer

        Public Property CbteTipo As Integer

        ''' <summary>
        ''' The processing date comes back as a string.
        ''' </summary>
        Public Property FchProceso As String

        Public Property CantReg As Integer

        ''' <summary>
        ''' Resultado and Reproceso are strings, read exactly as the service writes them.
        ''' </summary>
        Public Property Resultado As String

        Public Property Reproceso As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECAECabResponse
        Inherits FECabResponse

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FEDetResponse

        ''' <summary>
        ''' The detail echoes the request's fields that identify the voucher. FECAEDetResponse then
        ''' adds CAE and CAEFchVto after them.
        ''' </summary>
        Public Property Concepto As Integer

        Public Property DocTipo As Integer

        Public Property DocNro As Long

        Public Property CbteDesde As Long

        Public Property CbteHasta As Long

        ''' <summary>
        ''' The voucher date as the service returns it, a string.
        ''' </summary>
        Public Property CbteFch As String

        ''' <summary>
        ''' The result of this record, separate from the header's Resultado.
        ''' </summary>
        Public Property Resultado As String

        ''' <summary>
        ''' An absent Observaciones element leaves the property Nothing, so check it before looping.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Observaciones As Obs()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECAEDetResponse
        Inherits FEDetResponse

        ''' <summary>
        ''' The authorization code is a string, and an absent element leaves it Nothing.
        ''' </summary>
        Public Property CAE As String

        ''' <summary>
        ''' The code's expiry date comes back as a string.
        ''' </summary>
        Public Property CAEFchVto As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECAEResponse

        ''' <summary>
        ''' The header of the answer. It is Nothing when the element is absent.
        ''' </summary>
        Public Property FeCabResp As FECAECabResponse

        ''' <summary>
        ''' One FECAEDetResponse per record in the answer's FeDetResp element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property FeDetResp As FECAEDetResponse()

        ''' <summary>
        ''' An absent Events element leaves this property Nothing rather than an empty array.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

        ''' <summary>
        ''' Errors follows the same rule as Events, so callers must test it for Nothing before
        ''' reading its length.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FERecuperaLastCbteResponse

        ''' <summary>
        ''' Echoes the point of sale and voucher type that were queried.
        ''' </summary>
        Public Property PtoVta As Integer

        Public Property CbteTipo As Integer

        ''' <summary>
        ''' An Integer here, while the request's CbteDesde and CbteHasta are Longs.
        ''' </summary>
        Public Property CbteNro As Integer

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' Nothing when the answer has no Events element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECompConsultaReq

        ''' <summary>
        ''' Declaration order fixes the element order: CbteTipo, CbteNro, PtoVta.
        ''' </summary>
        Public Property CbteTipo As Integer

        ''' <summary>
        ''' A Long, like the voucher numbers of FEDetRequest.
        ''' </summary>
        Public Property CbteNro As Long

        ''' <summary>
        ''' The point of sale, written last.
        ''' </summary>
        Public Property PtoVta As Integer

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECompConsResponse
        Inherits FECAEDetRequest

        ''' <summary>
        ''' FECompConsResponse inherits FECAEDetRequest, so a consulted voucher carries every field
        ''' of a CAE detail. XmlSerializer writes and reads the inherited fields first, followed by
        ''' these.
        ''' </summary>
        Public Property Resultado As String

        ''' <summary>
        ''' The code under which the voucher was authorized, as a string.
        ''' </summary>
        Public Property CodAutorizacion As String

        ''' <summary>
        ''' EmisionTipo, FchVto and FchProceso are strings, as the service sends them.
        ''' </summary>
        Public Property EmisionTipo As String

        Public Property FchVto As String

        Public Property FchProceso As String

        ''' <summary>
        ''' Observations on the consulted voucher. The property is Nothing when they are absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Observaciones As Obs()

        ''' <summary>
        ''' Declared here because FEDetRequest has no PtoVta or CbteTipo. They come after the
        ''' inherited fields.
        ''' </summary>
        Public Property PtoVta As Integer

        ''' <summary>
        ''' The voucher type of the consulted record.
        ''' </summary>
        Public Property CbteTipo As Integer

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FECompConsultaResponse

        ''' <summary>
        ''' The consulted voucher, or Nothing when the answer carries none, such as when it reports
        ''' only Errors.
        ''' </summary>
        Public Property ResultGet As FECompConsResponse

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' The answer's events, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class Moneda

        ''' <summary>
        ''' Currency codes are strings. FchDesde and FchHasta are the table row's dates, also as
        ''' strings.
        ''' </summary>
        Public Property Id As String

        ''' <summary>
        ''' The currency's description.
        ''' </summary>
        Public Property Desc As String

        Public Property FchDesde As String

        Public Property FchHasta As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class MonedaResponse

        ''' <summary>
        ''' The currency table, one Moneda per row. It is Nothing when the element is absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property ResultGet As Moneda()

        ''' <summary>
        ''' Nothing when the answer has no Errors element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' Nothing when the answer has no Events element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class CbteTipo

        ''' <summary>
        ''' An Integer code, the type that FECabRequest.CbteTipo and FECompConsultaReq.CbteTipo use.
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' The voucher type's description.
        ''' </summary>
        Public Property Desc As String

        Public Property FchDesde As String

        Public Property FchHasta As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class CbteTipoResponse

        ''' <summary>
        ''' The list of voucher types. It is Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property ResultGet As CbteTipo()

        ''' <summary>
        ''' The answer's errors, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' The answer's events, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class TributoTipo

        ''' <summary>
        ''' A Short, matching Tributo.Id.
        ''' </summary>
        Public Property Id As Short

        ''' <summary>
        ''' The tax type's description.
        ''' </summary>
        Public Property Desc As String

        Public Property FchDesde As String

        Public Property FchHasta As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FETributoResponse

        ''' <summary>
        ''' The list of tax types. It is Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property ResultGet As TributoTipo()

        ''' <summary>
        ''' The answer's errors, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' The answer's events, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class OpcionalTipo

        ''' <summary>
        ''' A string Id, matching Opcional.Id.
        ''' </summary>
        Public Property Id As String

        ''' <summary>
        ''' The optional field type's description.
        ''' </summary>
        Public Property Desc As String

        Public Property FchDesde As String

        Public Property FchHasta As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class OpcionalTipoResponse

        ''' <summary>
        ''' The list of optional field types. It is Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property ResultGet As OpcionalTipo()

        ''' <summary>
        ''' The answer's errors, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' The answer's events, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class ConceptoTipo

        ''' <summary>
        ''' An Integer code, the type of FEDetRequest.Concepto.
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' The concept's description.
        ''' </summary>
        Public Property Desc As String

        Public Property FchDesde As String

        Public Property FchHasta As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class ConceptoTipoResponse

        ''' <summary>
        ''' The list of concepts. It is Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property ResultGet As ConceptoTipo()

        ''' <summary>
        ''' The answer's errors, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' The answer's events, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class DocTipo

        ''' <summary>
        ''' An Integer code, the type of FEDetRequest.DocTipo.
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' The document type's description.
        ''' </summary>
        Public Property Desc As String

        Public Property FchDesde As String

        Public Property FchHasta As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class DocTipoResponse

        ''' <summary>
        ''' The list of document types. It is Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property ResultGet As DocTipo()

        ''' <summary>
        ''' The answer's errors, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' The answer's events, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class PtoVenta

        ''' <summary>
        ''' The number of the point of sale. EmisionTipo, Bloqueado and FchBaja are read as the
        ''' service's strings, with no conversion.
        ''' </summary>
        Public Property Nro As Integer

        ''' <summary>
        ''' The issue type, as the service's string.
        ''' </summary>
        Public Property EmisionTipo As String

        ''' <summary>
        ''' Read as text, not as a Boolean.
        ''' </summary>
        Public Property Bloqueado As String

        ''' <summary>
        ''' A string date. An absent element leaves it Nothing.
        ''' </summary>
        Public Property FchBaja As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FEPtoVentaResponse

        ''' <summary>
        ''' The list of points of sale. It is Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property ResultGet As PtoVenta()

        ''' <summary>
        ''' The answer's errors, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' The answer's events, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class PaisTipo

        ''' <summary>
        ''' A Short code with the country's description next to it.
        ''' </summary>
        Public Property Id As Short

        ''' <summary>
        ''' The country's description.
        ''' </summary>
        Public Property Desc As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
    Partial Public Class FEPaisResponse

        ''' <summary>
        ''' The list of countries. It is Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property ResultGet As PaisTipo()

        ''' <summary>
        ''' The answer's errors, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Errors As Err()

        ''' <summary>
        ''' The answer's events, Nothing when absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>  _
        Public Property Events As Evt()

    End Class
End Namespace
