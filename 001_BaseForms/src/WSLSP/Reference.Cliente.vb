Namespace BaseForms.WSLSP

    ''' <summary>
    ''' SOAP client of WSLSP (livestock and poultry settlements) with the operations that CAE calls. Each request is
    ''' {operation}Request holding auth and solicitud; each answer is {operation}Response holding respuesta. The address is set through Url.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="LspServiceSoapBinding", [Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class LspService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The SOAP action, wrapper element names and namespace in this attribute are what the
        ''' server matches on. Literal use with Wrapped style means auth and solicitud travel as
        ''' child elements inside generarLiquidacionRequest, and the answer is read from the
        ''' respuesta child of generarLiquidacionResponse. Editing any of these strings changes the
        ''' message on the wire, not only the .NET signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacion", RequestElementName:="generarLiquidacionRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="generarLiquidacionResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generarLiquidacion(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal solicitud As GenerarLiquidacionSolicitud) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> LiquidacionDetalleRespuesta
            ' Invoke finds this method's SOAP metadata by the name passed in, so the string must
            ' stay equal to the method name. The array must follow the parameter order, auth first
            ' and solicitud second. The call is synchronous: it posts to Url and blocks until a
            ' response arrives or Timeout elapses. A SOAP fault comes back as a SoapException, not
            ' as a return value.
            Dim results() As Object = Me.Invoke("generarLiquidacion", New Object() {auth, solicitud})
            ' With Wrapped style the deserialized respuesta is the first element of the results
            ' array. If the response has no respuesta element, that slot is Nothing and CType
            ' passes Nothing through, so callers check for it before reading fields.
            Return CType(results(0), LiquidacionDetalleRespuesta)
        End Function

        ''' <summary>
        ''' This uses the same envelope layout as generarLiquidacion, but with a query request. The
        ''' answer deserializes into LiquidacionDetalleRespuesta, which generarLiquidacion and
        ''' generarAjuste also return. Code that reads a generated settlement can therefore read a
        ''' queried one the same way.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionPorNroComprobante", RequestElementName:="consultarLiquidacionPorNroComprobanteRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarLiquidacionPorNroComprobanteResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarLiquidacionPorNroComprobante(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal solicitud As ConsultarLiquidacionPorNroComprobanteSolicitud) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> LiquidacionDetalleRespuesta
            ' Renaming the method without changing this string breaks the lookup inside Invoke.
            ' The same rule holds for every operation in this class.
            Dim results() As Object = Me.Invoke("consultarLiquidacionPorNroComprobante", New Object() {auth, solicitud})
            ' The cast target must match the declared return type. Otherwise a successful response
            ' fails with an InvalidCastException after deserialization.
            Return CType(results(0), LiquidacionDetalleRespuesta)
        End Function

        ''' <summary>
        ''' This operation returns its own ConsultarUltNroComprobantePorPtoVtaRespuesta instead of a
        ''' settlement detail. The .NET type names shorten the text to "UltNro", while the method
        ''' name and wire element names keep "UltimoNro". A search by one spelling misses the other.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarUltimoNroComprobantePorPtoVta", RequestElementName:="consultarUltimoNroComprobantePorPtoVtaRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarUltimoNroComprobantePorPtoVtaResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarUltimoNroComprobantePorPtoVta(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal solicitud As ConsultarUltNroComprobantePorPtoVtaSolicitud) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarUltNroComprobantePorPtoVtaRespuesta
            ' The request wrapper carries both auth and solicitud. The solicitud type is
            ' ConsultarUltNroComprobantePorPtoVtaSolicitud, not the settlement query class used by
            ' the two methods above.
            Dim results() As Object = Me.Invoke("consultarUltimoNroComprobantePorPtoVta", New Object() {auth, solicitud})
            ' As with the other calls, a missing respuesta element yields Nothing here, not an
            ' empty object.
            Return CType(results(0), ConsultarUltNroComprobantePorPtoVtaRespuesta)
        End Function

        ''' <summary>
        ''' generarAjuste shares LiquidacionDetalleRespuesta with the two settlement operations
        ''' above, so the same class parses the adjustment result. Only the request type
        ''' GenerarAjusteSolicitud differs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/generarAjuste", RequestElementName:="generarAjusteRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="generarAjusteResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generarAjuste(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal solicitud As GenerarAjusteSolicitud) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> LiquidacionDetalleRespuesta
            ' The argument order in this array follows the signature. Swapping auth and solicitud
            ' would serialize each value under the wrong element.
            Dim results() As Object = Me.Invoke("generarAjuste", New Object() {auth, solicitud})
            ' The result type is the same one generarLiquidacion returns, so handlers written for
            ' that method can process this result unchanged.
            Return CType(results(0), LiquidacionDetalleRespuesta)
        End Function

        ''' <summary>
        ''' The Avicola operations form a second group that returns
        ''' LiquidacionAvicolaDetalleRespuesta. That class is separate from
        ''' LiquidacionDetalleRespuesta, so results from the two groups are not interchangeable even
        ''' where the operations look alike.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacionAvicola", RequestElementName:="generarLiquidacionAvicolaRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="generarLiquidacionAvicolaResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generarLiquidacionAvicola(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal solicitud As GenerarLiquidacionAvicolaSolicitud) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> LiquidacionAvicolaDetalleRespuesta
            ' The request type is GenerarLiquidacionAvicolaSolicitud. Passing a solicitud built
            ' for generarLiquidacion does not compile, because the parameter type is fixed here.
            Dim results() As Object = Me.Invoke("generarLiquidacionAvicola", New Object() {auth, solicitud})
            ' The cast matches the Avicola response type declared on the method.
            Return CType(results(0), LiquidacionAvicolaDetalleRespuesta)
        End Function

        ''' <summary>
        ''' This query reuses ConsultarLiquidacionPorNroComprobanteSolicitud, the same request class
        ''' as consultarLiquidacionPorNroComprobante. Only the SOAP action and wrapper element names
        ''' tell the server which group to search, so one solicitud object can be passed to either
        ''' method. Note also that the wire name ends in "PorNroComp", not "PorNroComprobante".
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionAvicolaPorNroComp", RequestElementName:="consultarLiquidacionAvicolaPorNroCompRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarLiquidacionAvicolaPorNroCompResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarLiquidacionAvicolaPorNroComp(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal solicitud As ConsultarLiquidacionPorNroComprobanteSolicitud) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> LiquidacionAvicolaDetalleRespuesta
            ' The operation name here must match the shortened method name exactly, not the longer
            ' livestock spelling.
            Dim results() As Object = Me.Invoke("consultarLiquidacionAvicolaPorNroComp", New Object() {auth, solicitud})
            ' Although the request class is shared with the livestock query, the answer is parsed
            ' as LiquidacionAvicolaDetalleRespuesta.
            Return CType(results(0), LiquidacionAvicolaDetalleRespuesta)
        End Function

        ''' <summary>
        ''' This is the Avicola counterpart of generarAjuste. It takes GenerarAjusteAvicolaSolicitud
        ''' and returns the same Avicola detail type as the other two methods in this group.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/generarAjusteAvicola", RequestElementName:="generarAjusteAvicolaRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="generarAjusteAvicolaResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generarAjusteAvicola(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal solicitud As GenerarAjusteAvicolaSolicitud) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> LiquidacionAvicolaDetalleRespuesta
            ' This is a synchronous call like the others. Any network error or SOAP fault
            ' propagates as an exception to the caller.
            Dim results() As Object = Me.Invoke("generarAjusteAvicola", New Object() {auth, solicitud})
            Return CType(results(0), LiquidacionAvicolaDetalleRespuesta)
        End Function

        ''' <summary>
        ''' From here to the end of the class, each operation takes only auth. Under Wrapped style
        ''' the request element holds just the auth child, and each response has its own Respuesta
        ''' class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarTributos", RequestElementName:="consultarTributosRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarTributosResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTributos(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarTributosRespuesta
            ' The argument array has a single element, matching the single parameter. Invoke
            ' serializes exactly these values against the method's parameters, so the two must
            ' stay aligned in count and order.
            Dim results() As Object = Me.Invoke("consultarTributos", New Object() {auth})
            ' This returns ConsultarTributosRespuesta, or Nothing when the response carries no
            ' respuesta element.
            Return CType(results(0), ConsultarTributosRespuesta)
        End Function

        ''' <summary>
        ''' The pattern is the same auth-only call as consultarTributos, with its own action name
        ''' and ConsultarCortesRespuesta result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarCortes", RequestElementName:="consultarCortesRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarCortesResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarCortes(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarCortesRespuesta
            ' The operation name string must track the method name, as with the other calls.
            Dim results() As Object = Me.Invoke("consultarCortes", New Object() {auth})
            Return CType(results(0), ConsultarCortesRespuesta)
        End Function

        ''' <summary>
        ''' This is an auth-only call. Its answer deserializes into ConsultarRazasRespuesta.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarRazas", RequestElementName:="consultarRazasRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarRazasResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarRazas(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarRazasRespuesta
            ' Each call opens its own HTTP request. Calling several of these lookups in a row
            ' costs one round trip each.
            Dim results() As Object = Me.Invoke("consultarRazas", New Object() {auth})
            Return CType(results(0), ConsultarRazasRespuesta)
        End Function

        ''' <summary>
        ''' This is an auth-only call returning ConsultarCategoriasRespuesta. The wrapper names
        ''' follow the same Request/Response suffix rule as every other operation here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarCategorias", RequestElementName:="consultarCategoriasRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarCategoriasResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarCategorias(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarCategoriasRespuesta
            ' Only auth is serialized into consultarCategoriasRequest.
            Dim results() As Object = Me.Invoke("consultarCategorias", New Object() {auth})
            Return CType(results(0), ConsultarCategoriasRespuesta)
        End Function

        ''' <summary>
        ''' This is an auth-only call returning ConsultarMotivosRespuesta.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarMotivos", RequestElementName:="consultarMotivosRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarMotivosResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarMotivos(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarMotivosRespuesta
            ' The string must equal the method name, or Invoke cannot find its metadata.
            Dim results() As Object = Me.Invoke("consultarMotivos", New Object() {auth})
            Return CType(results(0), ConsultarMotivosRespuesta)
        End Function

        ''' <summary>
        ''' This is an auth-only call returning ConsultarOperacionesRespuesta.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarOperaciones", RequestElementName:="consultarOperacionesRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarOperacionesResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarOperaciones(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarOperacionesRespuesta
            ' The call blocks until the exchange ends or Timeout elapses.
            Dim results() As Object = Me.Invoke("consultarOperaciones", New Object() {auth})
            Return CType(results(0), ConsultarOperacionesRespuesta)
        End Function

        ''' <summary>
        ''' This is an auth-only call returning ConsultarTiposLiquidacionRespuesta.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarTiposLiquidacion", RequestElementName:="consultarTiposLiquidacionRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarTiposLiquidacionResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTiposLiquidacion(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarTiposLiquidacionRespuesta
            ' The single-element array matches the single auth parameter.
            Dim results() As Object = Me.Invoke("consultarTiposLiquidacion", New Object() {auth})
            Return CType(results(0), ConsultarTiposLiquidacionRespuesta)
        End Function

        ''' <summary>
        ''' This is an auth-only call returning ConsultarTiposComprobanteRespuesta.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarTiposComprobante", RequestElementName:="consultarTiposComprobanteRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarTiposComprobanteResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTiposComprobante(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarTiposComprobanteRespuesta
            ' The call follows the same name and order rule as the calls above.
            Dim results() As Object = Me.Invoke("consultarTiposComprobante", New Object() {auth})
            Return CType(results(0), ConsultarTiposComprobanteRespuesta)
        End Function

        ''' <summary>
        ''' This is the last auth-only call. It returns ConsultarCaracteresParticipanteRespuesta,
        ''' with wrapper names built from the method name plus Request or Response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://serviciosjava.afip.gob.ar/wslsp/consultarCaracteresParticipante", RequestElementName:="consultarCaracteresParticipanteRequest", RequestNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", ResponseElementName:="consultarCaracteresParticipanteResponse", ResponseNamespace:="http://serviciosjava.afip.gob.ar/wslsp/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarCaracteresParticipante(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal auth As Auth) As <System.Xml.Serialization.XmlElementAttribute("respuesta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarCaracteresParticipanteRespuesta
            ' A SOAP fault from this call surfaces as an exception, like every other operation in
            ' the class.
            Dim results() As Object = Me.Invoke("consultarCaracteresParticipante", New Object() {auth})
            ' If the response has no respuesta element, the cast yields Nothing.
            Return CType(results(0), ConsultarCaracteresParticipanteRespuesta)
        End Function
    End Class
End Namespace
