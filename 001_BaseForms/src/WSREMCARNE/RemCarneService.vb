Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSREMCARNE
    
    ''' <summary>
    ''' SOAP client for the meat delivery-note service. Every operation except dummy takes an
    ''' AuthRequestType first. Each comes in three forms: a blocking call, an Async call that
    ''' returns at once, and a completion event raised when that Async call finishes. A blocking
    ''' call never raises the completion event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RemCarneServiceSOAP", [Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class RemCarneService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each operation has one cached callback. It is filled on the first Async call and reused
        ''' afterwards, so repeated calls do not build a new delegate each time. Each field is only
        ''' ever set to the matching On...OperationCompleted method.
        ''' </summary>
        Private dummyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the delegate that generarRemitoAsync hands to InvokeAsync. It stays Nothing until
        ''' that overload first runs, and the same delegate then serves every later note request on
        ''' this proxy.
        ''' </summary>
        Private generarRemitoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Bound to OnautorizarRemitoOperationCompleted the first time autorizarRemitoAsync runs.
        ''' Every later autorizarRemitoAsync on this instance passes this same delegate.
        ''' </summary>
        Private autorizarRemitoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Filled by anularRemitoAsync before its first InvokeAsync. It stays Nothing for a proxy
        ''' that only ever uses the blocking anularRemito.
        ''' </summary>
        Private anularRemitoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Read and written only by emitirRemitoAsync. The blocking emitirRemito goes through
        ''' Invoke and never touches it.
        ''' </summary>
        Private emitirRemitoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Set by registrarRecepcionAsync to the handler that raises registrarRecepcionCompleted.
        ''' It then travels with each five-value reception request.
        ''' </summary>
        Private registrarRecepcionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Filled lazily by modificarViajeAsync and passed to InvokeAsync together with the
        ''' six-value trip argument array.
        ''' </summary>
        Private modificarViajeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by informarContingenciaAsync. Once set, it points at
        ''' OninformarContingenciaOperationCompleted for the life of the proxy.
        ''' </summary>
        Private informarContingenciaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarUltimoRemitoEmitidoAsync. Its handler raises an event whose reply
        ''' type is the one consultarRemito also returns.
        ''' </summary>
        Private consultarUltimoRemitoEmitidoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarRemitoAsync, the thirteen-value lookup whose keys are all optional.
        ''' </summary>
        Private consultarRemitoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarTiposComprobanteAsync, one of several catalogue lookups that send
        ''' only credentials.
        ''' </summary>
        Private consultarTiposComprobanteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarTiposEstadoAsync. Like the other catalogue callbacks, it is set once
        ''' and reused.
        ''' </summary>
        Private consultarTiposEstadoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarTiposCategoriaReceptorAsync, whose reply element name differs from
        ''' the operation name.
        ''' </summary>
        Private consultarTiposCategoriaReceptorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarTiposCategoriaEmisorAsync, the issuer counterpart of the field above.
        ''' </summary>
        Private consultarTiposCategoriaEmisorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarTiposContingenciaAsync and used only for that operation's completion.
        ''' </summary>
        Private consultarTiposContingenciaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarCodigosDomicilioAsync, whose requests carry one Long besides the
        ''' credentials.
        ''' </summary>
        Private consultarCodigosDomicilioOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarPuntosEmisionAsync. It stays Nothing until that method first runs.
        ''' </summary>
        Private consultarPuntosEmisionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarTiposCarneAsync, whose request adds the String codGrupoCarne.
        ''' </summary>
        Private consultarTiposCarneOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarGruposCarneAsync, a credentials-only catalogue lookup.
        ''' </summary>
        Private consultarGruposCarneOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarRemitosEmisorAsync, the first of three paged listing operations.
        ''' </summary>
        Private consultarRemitosEmisorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarRemitosAutorizadorAsync, the second paged listing, which sends two
        ''' enumerations.
        ''' </summary>
        Private consultarRemitosAutorizadorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarRemitosReceptorAsync, the third paged listing.
        ''' </summary>
        Private consultarRemitosReceptorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarEstadosRemitoAsync, which uses the same optional-key layout as
        ''' consultarRemito.
        ''' </summary>
        Private consultarEstadosRemitoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by generarRemitoRecNoCategAsync, the one operation with an explicitly named reply
        ''' wrapper.
        ''' </summary>
        Private generarRemitoRecNoCategOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarProvinciasAsync, a credentials-only catalogue lookup.
        ''' </summary>
        Private consultarProvinciasOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by generarRemitoRecNoCategImporteAsync, one of the generarRemito variants that
        ''' share the RemitoReturnType reply.
        ''' </summary>
        Private generarRemitoRecNoCategImporteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by generarRemitoImporteAsync, another variant with the same shared reply.
        ''' </summary>
        Private generarRemitoImporteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarRemitoImporteAsync, the optional-key lookup with its own reply type.
        ''' </summary>
        Private consultarRemitoImporteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached by consultarReceptoresValidosAsync, whose request carries an array of receivers.
        ''' </summary>
        Private consultarReceptoresValidosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has set UseDefaultCredentials, or when the configured endpoint was
        ''' not local at construction. While it is false, moving Url from a local to a non-local
        ''' endpoint turns default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from application settings, and callers may replace it through Url
        ''' afterwards. A malformed or relative URL in settings makes the New Uri call inside
        ''' IsLocalFileSystemWebService throw, so construction fails rather than producing a proxy
        ''' with a bad address.
        ''' </summary>
        Public Sub New()
            ' VB requires the base constructor call to come first. The base protocol object must
            ' exist before the shadowed Url and UseDefaultCredentials setters below read and write
            ' MyBase properties.
            MyBase.New
            ' Goes through the shadowed Url setter, not MyBase.Url. The setter's local-to-remote
            ' test reads the previous base URL before storing this one.
            Me.Url = Global.My.MySettings.Default.BaseForms_WSREMCARNE_RemCarneService
            ' Against a local development server (host localhost, port 1024 or above), the proxy
            ' sends the current Windows credentials. The flag is left false so that a later switch
            ' to a remote Url withdraws them again.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Goes through the shadowed setter. That setter stores True in the base and, as a
                ' side effect, also raises useDefaultCredentialsSetExplicitly to True.
                Me.UseDefaultCredentials = true
                ' Must follow the line above, because it undoes the flag that the shadowed setter
                ' just raised. With the two lines swapped the flag would stay True, and a later
                ' move to a remote Url would keep default credentials switched on.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the flag is set true even though the caller chose
                ' nothing. Later Url changes then leave UseDefaultCredentials as it is.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Declared Shadows, not Overrides. Code that holds this object through a
        ''' SoapHttpClientProtocol or WebClientProtocol reference sets the base Url directly and
        ''' skips the credential handling below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Adds no logic on read. It returns whatever was stored last, whether by this
                ' setter or through a base-type reference.
                Return MyBase.Url
            End Get
            Set
                ' The old URL (MyBase.Url) is read before the assignment below replaces it.
                ' Credentials are withdrawn only for a move from a local to a non-local endpoint
                ' while the caller never set them. Moving between two remote endpoints, or from
                ' remote to local, changes nothing. Because AndAlso short-circuits, the new value
                ' is parsed only when the first two tests hold, so a malformed value throws here
                ' only in that case.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase.UseDefaultCredentials rather than the shadowed property, so
                    ' the explicit flag stays False. Example: the proxy is built against host
                    ' localhost on port 8080, and Url is then set to an https address on another
                    ' host at default port 443. The old URL tests local, the flag is False, and
                    ' the new URL tests non-local, so credentials are turned off here.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Must follow the check. Storing first would make the test compare the new URL
                ' with itself, and credentials would never be withdrawn.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Also Shadows. Setting the value through a base-type reference does not mark the choice
        ''' as explicit, so a later Url change may still turn it off.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reads the base value, which the Url setter may have switched off without this
                ' class's flag changing.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment counts, even one that writes the value already held. Assigning
                ' True to a proxy that already has True still pins the setting against later Url
                ' changes.
                MyBase.UseDefaultCredentials = value
                ' Any explicit set, including to False, pins the value so that later Url changes
                ' never alter it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' One completion event per operation. Each is raised only for calls started with the
        ''' matching Async method, and only on the instance that started them.
        ''' </summary>
        Public Event dummyCompleted As dummyCompletedEventHandler
        
        ''' <summary>
        ''' Raised from OngenerarRemitoOperationCompleted with this proxy as sender. The reply it
        ''' wraps is a RemitoReturnType read from generarRemitoReturn.
        ''' </summary>
        Public Event generarRemitoCompleted As generarRemitoCompletedEventHandler
        
        ''' <summary>
        ''' Raised after an autorizarRemitoAsync call ends. The reply type is
        ''' AutorizarRemitoReturnType.
        ''' </summary>
        Public Event autorizarRemitoCompleted As autorizarRemitoCompletedEventHandler
        
        ''' <summary>
        ''' Raised after an anularRemitoAsync call ends. The reply type is AnularRemitoReturnType.
        ''' </summary>
        Public Event anularRemitoCompleted As anularRemitoCompletedEventHandler
        
        ''' <summary>
        ''' Raised after an emitirRemitoAsync call ends. The reply type is the shared
        ''' RemitoReturnType.
        ''' </summary>
        Public Event emitirRemitoCompleted As emitirRemitoCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a registrarRecepcionAsync call ends. The reply type is
        ''' RegistrarRecepcionReturnType.
        ''' </summary>
        Public Event registrarRecepcionCompleted As registrarRecepcionCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a modificarViajeAsync call ends. The reply type is
        ''' ModificarViajeReturnType.
        ''' </summary>
        Public Event modificarViajeCompleted As modificarViajeCompletedEventHandler
        
        ''' <summary>
        ''' Raised after an informarContingenciaAsync call ends. The reply type is
        ''' InformarContingenciaReturnType.
        ''' </summary>
        Public Event informarContingenciaCompleted As informarContingenciaCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarUltimoRemitoEmitidoAsync call ends. Its reply type,
        ''' ConsultarRemitoReturnType, is the same one consultarRemitoCompleted delivers.
        ''' </summary>
        Public Event consultarUltimoRemitoEmitidoCompleted As consultarUltimoRemitoEmitidoCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarRemitoAsync call ends. The reply type is
        ''' ConsultarRemitoReturnType.
        ''' </summary>
        Public Event consultarRemitoCompleted As consultarRemitoCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarTiposComprobanteAsync call ends, carrying that catalogue's
        ''' reply.
        ''' </summary>
        Public Event consultarTiposComprobanteCompleted As consultarTiposComprobanteCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarTiposEstadoAsync call ends, carrying that catalogue's reply.
        ''' </summary>
        Public Event consultarTiposEstadoCompleted As consultarTiposEstadoCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarTiposCategoriaReceptorAsync call ends. The reply type is
        ''' ConsultarCategoriasReceptorReturnType.
        ''' </summary>
        Public Event consultarTiposCategoriaReceptorCompleted As consultarTiposCategoriaReceptorCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarTiposCategoriaEmisorAsync call ends. The reply type is
        ''' ConsultarCategoriasEmisorReturnType.
        ''' </summary>
        Public Event consultarTiposCategoriaEmisorCompleted As consultarTiposCategoriaEmisorCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarTiposContingenciaAsync call ends, carrying that catalogue's
        ''' reply.
        ''' </summary>
        Public Event consultarTiposContingenciaCompleted As consultarTiposContingenciaCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarCodigosDomicilioAsync call ends. The reply type is
        ''' ConsultarCodigosDomicilioReturnType.
        ''' </summary>
        Public Event consultarCodigosDomicilioCompleted As consultarCodigosDomicilioCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarPuntosEmisionAsync call ends. The reply type is
        ''' ConsultarPuntosEmisionReturnType.
        ''' </summary>
        Public Event consultarPuntosEmisionCompleted As consultarPuntosEmisionCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarTiposCarneAsync call ends. The reply type is
        ''' ConsultarTiposCarneReturnType.
        ''' </summary>
        Public Event consultarTiposCarneCompleted As consultarTiposCarneCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarGruposCarneAsync call ends. The reply type is
        ''' ConsultarGruposCarneReturnType.
        ''' </summary>
        Public Event consultarGruposCarneCompleted As consultarGruposCarneCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarRemitosEmisorAsync call ends. The reply is a
        ''' ConsultarRemitosReturnType page.
        ''' </summary>
        Public Event consultarRemitosEmisorCompleted As consultarRemitosEmisorCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarRemitosAutorizadorAsync call ends. The reply type is the same
        ''' ConsultarRemitosReturnType.
        ''' </summary>
        Public Event consultarRemitosAutorizadorCompleted As consultarRemitosAutorizadorCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarRemitosReceptorAsync call ends. The reply type is the same
        ''' ConsultarRemitosReturnType.
        ''' </summary>
        Public Event consultarRemitosReceptorCompleted As consultarRemitosReceptorCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarEstadosRemitoAsync call ends. The reply type is
        ''' ConsultarEstadosRemitoReturnType.
        ''' </summary>
        Public Event consultarEstadosRemitoCompleted As consultarEstadosRemitoCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a generarRemitoRecNoCategAsync call ends. The reply type is
        ''' RemitoReturnType.
        ''' </summary>
        Public Event generarRemitoRecNoCategCompleted As generarRemitoRecNoCategCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarProvinciasAsync call ends. The reply type is
        ''' ConsultarProvinciasReturnType.
        ''' </summary>
        Public Event consultarProvinciasCompleted As consultarProvinciasCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a generarRemitoRecNoCategImporteAsync call ends. The reply type is
        ''' RemitoReturnType.
        ''' </summary>
        Public Event generarRemitoRecNoCategImporteCompleted As generarRemitoRecNoCategImporteCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a generarRemitoImporteAsync call ends. The reply type is RemitoReturnType.
        ''' </summary>
        Public Event generarRemitoImporteCompleted As generarRemitoImporteCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarRemitoImporteAsync call ends. The reply type is
        ''' ConsultarRemitoImporteReturnType.
        ''' </summary>
        Public Event consultarRemitoImporteCompleted As consultarRemitoImporteCompletedEventHandler
        
        ''' <summary>
        ''' Raised after a consultarReceptoresValidosAsync call ends. The reply type is
        ''' consultarReceptoresValidosReturnType.
        ''' </summary>
        Public Event consultarReceptoresValidosCompleted As consultarReceptoresValidosCompletedEventHandler
        
        ''' <summary>
        ''' Health check with no parameters and no credentials. The Bare parameter style makes the
        ''' response body the dummyResponse element itself, with no operation wrapper around it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/dummy", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function dummy() As <System.Xml.Serialization.XmlElementAttribute("dummyResponse", [Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> DummyResponseType
            ' New Object(-1) {} is an empty array, since an upper bound of -1 gives zero elements.
            ' Invoke finds the reflected method by this name string, so the string must stay equal
            ' to the method's own name. results(0) holds the return value. A SOAP fault from the
            ' service surfaces as an exception from Invoke, not as a returned object.
            Dim results() As Object = Me.Invoke("dummy", New Object(-1) {})
            ' In the Bare style a single return value leaves one entry in results, so index 0
            ' holds the whole dummyResponse object. CType on an object of another type would throw
            ' InvalidCastException.
            Return CType(results(0),DummyResponseType)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the state. Only one such call without a state object may be pending at
        ''' a time on this instance; the base class rejects a second concurrent call with the same
        ''' state.
        ''' </summary>
        Public Overloads Sub dummyAsync()
            ' Only forwards. Binding the callback and starting the call both happen in the
            ' overload below.
            Me.dummyAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState identifies this call in the completion event and in CancelAsync. Give each
        ''' call that may overlap another a distinct object.
        ''' </summary>
        Public Overloads Sub dummyAsync(ByVal userState As Object)
            ' Binds the callback once and reuses it for every later dummy call on this instance.
            If (Me.dummyOperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance, so the callback raises this proxy's own
                ' dummyCompleted event and no other proxy's.
                Me.dummyOperationCompleted = AddressOf Me.OndummyOperationCompleted
            End If
            ' Returns at once. The outcome arrives through the callback on the synchronization
            ' context current when the call started, so in a UI application the handler runs on
            ' the UI thread.
            Me.InvokeAsync("dummy", New Object(-1) {}, Me.dummyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous call ends, whether it succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OndummyOperationCompleted(ByVal arg As Object)
            ' dummyCompletedEvent is the hidden field behind the dummyCompleted event and is
            ' Nothing while no handler is attached. With no subscriber, the outcome, including any
            ' error, is dropped without notice.
            If (Not (Me.dummyCompletedEvent) Is Nothing) Then
                ' The cast holds because the base class always hands InvokeCompletedEventArgs to
                ' this callback.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed through as received. A handler should
                ' check Error and Cancelled before using the result, since no reply exists when
                ' either is set.
                RaiseEvent dummyCompleted(Me, New dummyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Wrapped style: the parameters become child elements of generarRemitoRequest, written
        ''' without a namespace (Unqualified). idReq has no Specified flag, so it is always sent,
        ''' and zero goes out as 0 rather than being omitted.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/generarRemito", RequestElementName:="generarRemitoRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generarRemito(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idReq As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal remito As RemitoType) As <System.Xml.Serialization.XmlElementAttribute("generarRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> RemitoReturnType
            ' The array must list the values in parameter order (authRequest, idReq, remito),
            ' because the serializer matches them to the declared parameters by position.
            Dim results() As Object = Me.Invoke("generarRemito", New Object() {authRequest, idReq, remito})
            ' The reply element is generarRemitoReturn, and the three other generar and emitir
            ' operations declare the same element and RemitoReturnType.
            Return CType(results(0),RemitoReturnType)
        End Function
        
        ''' <summary>
        ''' With no state object, this forwards Nothing as userState. A second generarRemito started
        ''' this way on the same proxy, while the first is still pending, is refused by the base
        ''' class.
        ''' </summary>
        Public Overloads Sub generarRemitoAsync(ByVal authRequest As AuthRequestType, ByVal idReq As Long, ByVal remito As RemitoType)
            Me.generarRemitoAsync(authRequest, idReq, remito, Nothing)
        End Sub
        
        ''' <summary>
        ''' A call with the same userState as one still pending is rejected, so concurrent note
        ''' requests each need their own state object.
        ''' </summary>
        Public Overloads Sub generarRemitoAsync(ByVal authRequest As AuthRequestType, ByVal idReq As Long, ByVal remito As RemitoType, ByVal userState As Object)
            ' The test keeps the first delegate. Without it each call would build a fresh
            ' delegate, with the same outcome but an extra allocation per request.
            If (Me.generarRemitoOperationCompleted Is Nothing) Then
                Me.generarRemitoOperationCompleted = AddressOf Me.OngenerarRemitoOperationCompleted
            End If
            ' Argument order here must match the blocking generarRemito, since both go to the same
            ' reflected method.
            Me.InvokeAsync("generarRemito", New Object() {authRequest, idReq, remito}, Me.generarRemitoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' A note-creation failure reported by the service arrives only through the Error property
        ''' of the event arguments. Without a subscriber it is lost.
        ''' </summary>
        Private Sub OngenerarRemitoOperationCompleted(ByVal arg As Object)
            ' Reads the hidden generarRemitoCompletedEvent field. RaiseEvent would skip an empty
            ' handler list on its own, but this test also saves the cast and the new event-args
            ' object when nobody listens.
            If (Not (Me.generarRemitoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Me is the sender, so a handler attached to several proxies can tell which
                ' instance finished. UserState comes back as the very object given to
                ' generarRemitoAsync, or Nothing for the short overload.
                RaiseEvent generarRemitoCompleted(Me, New generarRemitoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' estado is an enumeration and is written as its XML name. codRemito identifies the note
        ''' and is always sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/autorizarRemito", RequestElementName:="autorizarRemitoRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function autorizarRemito(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal estado As AutorizacionSimpleType) As <System.Xml.Serialization.XmlElementAttribute("autorizarRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> AutorizarRemitoReturnType
            ' Order is authRequest, codRemito, estado, the same as the declared parameters.
            Dim results() As Object = Me.Invoke("autorizarRemito", New Object() {authRequest, codRemito, estado})
            ' AutorizarRemitoReturnType is used only by this operation, unlike the
            ' RemitoReturnType that the generar and emitir calls share.
            Return CType(results(0),AutorizarRemitoReturnType)
        End Function
        
        ''' <summary>
        ''' Short form without a state object. It only forwards, adding Nothing as the last
        ''' argument.
        ''' </summary>
        Public Overloads Sub autorizarRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal estado As AutorizacionSimpleType)
            Me.autorizarRemitoAsync(authRequest, codRemito, estado, Nothing)
        End Sub
        
        Public Overloads Sub autorizarRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal estado As AutorizacionSimpleType, ByVal userState As Object)
            ' The same lazy bind as the other Async methods: the first call stores the delegate,
            ' and every later call on this proxy finds it already set.
            If (Me.autorizarRemitoOperationCompleted Is Nothing) Then
                Me.autorizarRemitoOperationCompleted = AddressOf Me.OnautorizarRemitoOperationCompleted
            End If
            ' Mirrors the blocking call's argument order, so changing one signature means changing
            ' both.
            Me.InvokeAsync("autorizarRemito", New Object() {authRequest, codRemito, estado}, Me.autorizarRemitoOperationCompleted, userState)
        End Sub
        
        Private Sub OnautorizarRemitoOperationCompleted(ByVal arg As Object)
            If (Not (Me.autorizarRemitoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four values are handed on from the base class unchanged. This method adds no
                ' result checking of its own.
                RaiseEvent autorizarRemitoCompleted(Me, New autorizarRemitoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only codRemito identifies the note to cancel; no other key is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/anularRemito", RequestElementName:="anularRemitoRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function anularRemito(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long) As <System.Xml.Serialization.XmlElementAttribute("anularRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> AnularRemitoReturnType
            ' results(0) is an AnularRemitoReturnType. Any other reply element leaves the cast
            ' with nothing matching to read.
            Dim results() As Object = Me.Invoke("anularRemito", New Object() {authRequest, codRemito})
            ' Only two values go in, authRequest and codRemito, and there are no ByRef parameters,
            ' so results(0) is the only entry read.
            Return CType(results(0),AnularRemitoReturnType)
        End Function
        
        Public Overloads Sub anularRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long)
            ' Forwards to the three-argument overload with Nothing as the state.
            Me.anularRemitoAsync(authRequest, codRemito, Nothing)
        End Sub
        
        Public Overloads Sub anularRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal userState As Object)
            If (Me.anularRemitoOperationCompleted Is Nothing) Then
                Me.anularRemitoOperationCompleted = AddressOf Me.OnanularRemitoOperationCompleted
            End If
            ' The array holds the same two entries, in the same order, as the blocking
            ' anularRemito builds.
            Me.InvokeAsync("anularRemito", New Object() {authRequest, codRemito}, Me.anularRemitoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for every finished anularRemitoAsync call whether or not a handler exists;
        ''' only the raise depends on a subscriber.
        ''' </summary>
        Private Sub OnanularRemitoOperationCompleted(ByVal arg As Object)
            If (Not (Me.anularRemitoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent anularRemitoCompleted(Me, New anularRemitoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' viaje carries the trip data sent with the note. The reply type and element are the same
        ''' RemitoReturnType and generarRemitoReturn used by generarRemito.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/emitirRemito", RequestElementName:="emitirRemitoRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function emitirRemito(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal viaje As ViajeType) As <System.Xml.Serialization.XmlElementAttribute("emitirRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> RemitoReturnType
            ' Order is authRequest, codRemito, viaje.
            Dim results() As Object = Me.Invoke("emitirRemito", New Object() {authRequest, codRemito, viaje})
            ' The cast target is the one used by the generar operations, so code that reads their
            ' replies also reads this one.
            Return CType(results(0),RemitoReturnType)
        End Function
        
        Public Overloads Sub emitirRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal viaje As ViajeType)
            ' No state object, so two overlapping emitirRemitoAsync calls made through this
            ' overload on one proxy are not allowed.
            Me.emitirRemitoAsync(authRequest, codRemito, viaje, Nothing)
        End Sub
        
        Public Overloads Sub emitirRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal viaje As ViajeType, ByVal userState As Object)
            If (Me.emitirRemitoOperationCompleted Is Nothing) Then
                Me.emitirRemitoOperationCompleted = AddressOf Me.OnemitirRemitoOperationCompleted
            End If
            ' The three values keep the blocking call's order: authRequest, codRemito, viaje.
            ' viaje goes into the array as the caller's object reference.
            Me.InvokeAsync("emitirRemito", New Object() {authRequest, codRemito, viaje}, Me.emitirRemitoOperationCompleted, userState)
        End Sub
        
        Private Sub OnemitirRemitoOperationCompleted(ByVal arg As Object)
            If (Not (Me.emitirRemitoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event-args constructor receives the raw Results array. On success the reply
                ' sits at index 0, as it does in the blocking call.
                RaiseEvent emitirRemitoCompleted(Me, New emitirRemitoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' arrayRecepcionMercaderia is written as a wrapper element holding one recepcionMercaderia
        ''' element per item. IsNullable:=false makes Nothing items disappear instead of being sent
        ''' as nil elements, and a Nothing array leaves the wrapper out. categoriaReceptor is a
        ''' Short with no Specified flag, so it is always sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/registrarRecepcion", RequestElementName:="registrarRecepcionRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function registrarRecepcion(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal estado As EstadoRecepcionSimpleType, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("recepcionMercaderia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal arrayRecepcionMercaderia() As RecepcionMercaderiaType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal categoriaReceptor As Short) As <System.Xml.Serialization.XmlElementAttribute("registrarRecepcionReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> RegistrarRecepcionReturnType
            ' Five values in parameter order. The array argument sits fourth and must not be
            ' moved.
            Dim results() As Object = Me.Invoke("registrarRecepcion", New Object() {authRequest, codRemito, estado, arrayRecepcionMercaderia, categoriaReceptor})
            ' RegistrarRecepcionReturnType is specific to this operation, and no other method here
            ' casts to it.
            Return CType(results(0),RegistrarRecepcionReturnType)
        End Function
        
        ''' <summary>
        ''' Form without userState. The caller's array reference is passed unchanged to the overload
        ''' below.
        ''' </summary>
        Public Overloads Sub registrarRecepcionAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal estado As EstadoRecepcionSimpleType, ByVal arrayRecepcionMercaderia() As RecepcionMercaderiaType, ByVal categoriaReceptor As Short)
            Me.registrarRecepcionAsync(authRequest, codRemito, estado, arrayRecepcionMercaderia, categoriaReceptor, Nothing)
        End Sub
        
        ''' <summary>
        ''' A Short argument accepts -32768 to 32767. A larger Integer from the caller fails at
        ''' conversion before any request is built.
        ''' </summary>
        Public Overloads Sub registrarRecepcionAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal estado As EstadoRecepcionSimpleType, ByVal arrayRecepcionMercaderia() As RecepcionMercaderiaType, ByVal categoriaReceptor As Short, ByVal userState As Object)
            If (Me.registrarRecepcionOperationCompleted Is Nothing) Then
                Me.registrarRecepcionOperationCompleted = AddressOf Me.OnregistrarRecepcionOperationCompleted
            End If
            ' The array goes in as a single element of the Object array and is not spread out. For
            ' example, a two-item array produces one wrapper holding two recepcionMercaderia
            ' children, and categoriaReceptor stays fifth.
            Me.InvokeAsync("registrarRecepcion", New Object() {authRequest, codRemito, estado, arrayRecepcionMercaderia, categoriaReceptor}, Me.registrarRecepcionOperationCompleted, userState)
        End Sub
        
        Private Sub OnregistrarRecepcionOperationCompleted(ByVal arg As Object)
            If (Not (Me.registrarRecepcionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raised arguments carry whatever the base class reported. A service fault
                ' arrives in Error here instead of being thrown.
                RaiseEvent registrarRecepcionCompleted(Me, New registrarRecepcionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' cuitConductor is optional. With cuitConductorSpecified False the element is left out and
        ''' the passed number is ignored. The XmlIgnore on the flag keeps the flag itself off the
        ''' wire. cuitTransportista and vehiculo have no such flag, so cuitTransportista is always
        ''' sent and a Nothing vehiculo is omitted.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/modificarViaje", RequestElementName:="modificarViajeRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function modificarViaje(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitTransportista As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitConductor As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal cuitConductorSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal vehiculo As VehiculoType) As <System.Xml.Serialization.XmlElementAttribute("modificarViajeReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ModificarViajeReturnType
            ' The Specified flag still travels in the array at its own parameter position,
            ' directly after the value it controls. Dropping it or reordering it shifts every
            ' later argument.
            Dim results() As Object = Me.Invoke("modificarViaje", New Object() {authRequest, codRemito, cuitTransportista, cuitConductor, cuitConductorSpecified, vehiculo})
            ' ModificarViajeReturnType is specific to this operation.
            Return CType(results(0),ModificarViajeReturnType)
        End Function
        
        Public Overloads Sub modificarViajeAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal cuitTransportista As Long, ByVal cuitConductor As Long, ByVal cuitConductorSpecified As Boolean, ByVal vehiculo As VehiculoType)
            ' Forwards all six values unchanged and adds Nothing as the state.
            Me.modificarViajeAsync(authRequest, codRemito, cuitTransportista, cuitConductor, cuitConductorSpecified, vehiculo, Nothing)
        End Sub
        
        ''' <summary>
        ''' Example: cuitConductor = 0 with cuitConductorSpecified False sends no conductor element.
        ''' The same 0 with the flag True sends a 0 element. cuitTransportista has no flag, so its 0
        ''' is always sent.
        ''' </summary>
        Public Overloads Sub modificarViajeAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal cuitTransportista As Long, ByVal cuitConductor As Long, ByVal cuitConductorSpecified As Boolean, ByVal vehiculo As VehiculoType, ByVal userState As Object)
            If (Me.modificarViajeOperationCompleted Is Nothing) Then
                Me.modificarViajeOperationCompleted = AddressOf Me.OnmodificarViajeOperationCompleted
            End If
            ' Same six values, in the same order, as the blocking call.
            Me.InvokeAsync("modificarViaje", New Object() {authRequest, codRemito, cuitTransportista, cuitConductor, cuitConductorSpecified, vehiculo}, Me.modificarViajeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called on the captured context when a modificarViajeAsync call ends. That includes a
        ''' call stopped through CancelAsync with the matching state.
        ''' </summary>
        Private Sub OnmodificarViajeOperationCompleted(ByVal arg As Object)
            If (Not (Me.modificarViajeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent modificarViajeCompleted(Me, New modificarViajeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' contingencia describes the contingency being reported for the note codRemito. Both are
        ''' sent; a Nothing contingencia is omitted.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/informarContingencia", RequestElementName:="informarContingenciaRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function informarContingencia(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal contingencia As ContingenciaType) As <System.Xml.Serialization.XmlElementAttribute("informarContingenciaReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> InformarContingenciaReturnType
            ' Order is authRequest, codRemito, contingencia.
            Dim results() As Object = Me.Invoke("informarContingencia", New Object() {authRequest, codRemito, contingencia})
            ' InformarContingenciaReturnType is specific to this operation. A first result of any
            ' other type would make CType throw InvalidCastException.
            Return CType(results(0),InformarContingenciaReturnType)
        End Function
        
        Public Overloads Sub informarContingenciaAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal contingencia As ContingenciaType)
            ' Forwards with Nothing as the state, so only one such call may be pending at a time
            ' on this proxy.
            Me.informarContingenciaAsync(authRequest, codRemito, contingencia, Nothing)
        End Sub
        
        Public Overloads Sub informarContingenciaAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal contingencia As ContingenciaType, ByVal userState As Object)
            If (Me.informarContingenciaOperationCompleted Is Nothing) Then
                Me.informarContingenciaOperationCompleted = AddressOf Me.OninformarContingenciaOperationCompleted
            End If
            ' The argument order matches the blocking informarContingencia: authRequest,
            ' codRemito, contingencia.
            Me.InvokeAsync("informarContingencia", New Object() {authRequest, codRemito, contingencia}, Me.informarContingenciaOperationCompleted, userState)
        End Sub
        
        Private Sub OninformarContingenciaOperationCompleted(ByVal arg As Object)
            If (Not (Me.informarContingenciaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState pass through untouched. The handler alone decides
                ' how to react to a failed contingency report.
                RaiseEvent informarContingenciaCompleted(Me, New informarContingenciaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' tipoComprobante (Short) and puntoEmision (Integer) are always sent. The reply element is
        ''' consultarUltimoRemitoReturn, not consultarUltimoRemitoEmitidoReturn, and it must match
        ''' what the service sends for the result to be read. The return type is shared with
        ''' consultarRemito.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarUltimoRemitoEmitido", RequestElementName:="consultarUltimoRemitoEmitidoRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarUltimoRemitoEmitido(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoComprobante As Short, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal puntoEmision As Integer) As <System.Xml.Serialization.XmlElementAttribute("consultarUltimoRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarRemitoReturnType
            ' Order is authRequest, tipoComprobante, puntoEmision.
            Dim results() As Object = Me.Invoke("consultarUltimoRemitoEmitido", New Object() {authRequest, tipoComprobante, puntoEmision})
            ' Same cast as consultarRemito, since both declare ConsultarRemitoReturnType, though
            ' each reads its own reply element name.
            Return CType(results(0),ConsultarRemitoReturnType)
        End Function
        
        ''' <summary>
        ''' tipoComprobante and puntoEmision have no Specified flags in this operation, so even a 0
        ''' is always sent as a 0 element.
        ''' </summary>
        Public Overloads Sub consultarUltimoRemitoEmitidoAsync(ByVal authRequest As AuthRequestType, ByVal tipoComprobante As Short, ByVal puntoEmision As Integer)
            Me.consultarUltimoRemitoEmitidoAsync(authRequest, tipoComprobante, puntoEmision, Nothing)
        End Sub
        
        ''' <summary>
        ''' tipoComprobante is a Short, capped at 32767, and puntoEmision is an Integer, capped at
        ''' 2147483647. Larger values fail when the caller's arguments are converted, before any
        ''' request exists.
        ''' </summary>
        Public Overloads Sub consultarUltimoRemitoEmitidoAsync(ByVal authRequest As AuthRequestType, ByVal tipoComprobante As Short, ByVal puntoEmision As Integer, ByVal userState As Object)
            If (Me.consultarUltimoRemitoEmitidoOperationCompleted Is Nothing) Then
                Me.consultarUltimoRemitoEmitidoOperationCompleted = AddressOf Me.OnconsultarUltimoRemitoEmitidoOperationCompleted
            End If
            ' The three values keep the blocking call's order, so both forms produce the same
            ' request body.
            Me.InvokeAsync("consultarUltimoRemitoEmitido", New Object() {authRequest, tipoComprobante, puntoEmision}, Me.consultarUltimoRemitoEmitidoOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarUltimoRemitoEmitidoOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarUltimoRemitoEmitidoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only while a handler is attached. Otherwise the finished lookup,
                ' including any error, is dropped.
                RaiseEvent consultarUltimoRemitoEmitidoCompleted(Me, New consultarUltimoRemitoEmitidoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Every lookup key is optional. Each value goes out only when the Specified flag after it
        ''' is True. With all flags False, only authRequest is sent. For example, codRemito = 0 with
        ''' codRemitoSpecified True sends a 0 element, while with the flag False nothing is sent for
        ''' it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemito", RequestElementName:="consultarRemitoRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarRemito(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal codRemitoSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idReq As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal idReqSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitEmisor As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal cuitEmisorSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoComprobante As Short, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal tipoComprobanteSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal puntoEmision As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal puntoEmisionSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal nroComprobante As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal nroComprobanteSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute("consultarRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarRemitoReturnType
            ' Thirteen values, alternating value and flag after authRequest. The flags are
            ' consumed by position, so inserting a parameter without its flag misaligns everything
            ' after it.
            Dim results() As Object = Me.Invoke("consultarRemito", New Object() {authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified})
            ' The reply type is shared with consultarUltimoRemitoEmitido, so one reader can
            ' process both replies.
            Return CType(results(0),ConsultarRemitoReturnType)
        End Function
        
        Public Overloads Sub consultarRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal codRemitoSpecified As Boolean, ByVal idReq As Long, ByVal idReqSpecified As Boolean, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal tipoComprobante As Short, ByVal tipoComprobanteSpecified As Boolean, ByVal puntoEmision As Integer, ByVal puntoEmisionSpecified As Boolean, ByVal nroComprobante As Long, ByVal nroComprobanteSpecified As Boolean)
            ' Forwards all thirteen values in place and adds Nothing as the state.
            Me.consultarRemitoAsync(authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified, Nothing)
        End Sub
        
        ''' <summary>
        ''' Pass a distinct userState when several status lookups may be pending together.
        ''' </summary>
        Public Overloads Sub consultarRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal codRemitoSpecified As Boolean, ByVal idReq As Long, ByVal idReqSpecified As Boolean, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal tipoComprobante As Short, ByVal tipoComprobanteSpecified As Boolean, ByVal puntoEmision As Integer, ByVal puntoEmisionSpecified As Boolean, ByVal nroComprobante As Long, ByVal nroComprobanteSpecified As Boolean, ByVal userState As Object)
            ' Binds the callback on first use. Later calls on this proxy reuse the stored
            ' delegate.
            If (Me.consultarRemitoOperationCompleted Is Nothing) Then
                Me.consultarRemitoOperationCompleted = AddressOf Me.OnconsultarRemitoOperationCompleted
            End If
            ' This array must carry the same thirteen entries in the same order as the blocking
            ' call. Moving one flag would pair it with the wrong value, for example making
            ' idReqSpecified decide whether codRemito is sent.
            Me.InvokeAsync("consultarRemito", New Object() {authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified}, Me.consultarRemitoOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarRemitoOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarRemitoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UserState lets a handler match this reply to the lookup that asked for it when
                ' several are pending together.
                RaiseEvent consultarRemitoCompleted(Me, New consultarRemitoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Catalogue lookup that needs only credentials.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposComprobante", RequestElementName:="consultarTiposComprobanteRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTiposComprobante(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType) As <System.Xml.Serialization.XmlElementAttribute("consultarTiposComprobanteReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarTiposComprobanteReturnType
            ' A one-element array holding authRequest. A Nothing authRequest leaves that element
            ' out of the request.
            Dim results() As Object = Me.Invoke("consultarTiposComprobante", New Object() {authRequest})
            ' A catalogue reply with no input keys. results(0) is the
            ' ConsultarTiposComprobanteReturnType object.
            Return CType(results(0),ConsultarTiposComprobanteReturnType)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as the state.
        ''' </summary>
        Public Overloads Sub consultarTiposComprobanteAsync(ByVal authRequest As AuthRequestType)
            Me.consultarTiposComprobanteAsync(authRequest, Nothing)
        End Sub
        
        Public Overloads Sub consultarTiposComprobanteAsync(ByVal authRequest As AuthRequestType, ByVal userState As Object)
            If (Me.consultarTiposComprobanteOperationCompleted Is Nothing) Then
                Me.consultarTiposComprobanteOperationCompleted = AddressOf Me.OnconsultarTiposComprobanteOperationCompleted
            End If
            ' The one-element array mirrors the blocking call, so both forms send identical
            ' requests.
            Me.InvokeAsync("consultarTiposComprobante", New Object() {authRequest}, Me.consultarTiposComprobanteOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarTiposComprobanteOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarTiposComprobanteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Sender is this proxy, and the args wrap the base class's result unchanged.
                RaiseEvent consultarTiposComprobanteCompleted(Me, New consultarTiposComprobanteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Catalogue lookup that needs only credentials, with a reply typed
        ''' ConsultarTiposEstadoReturnType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposEstado", RequestElementName:="consultarTiposEstadoRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTiposEstado(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType) As <System.Xml.Serialization.XmlElementAttribute("consultarTiposEstadoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarTiposEstadoReturnType
            ' Only the credentials are sent, so every call with the same authRequest builds the
            ' same request.
            Dim results() As Object = Me.Invoke("consultarTiposEstado", New Object() {authRequest})
            ' Casts the single result to the reply type this operation declares.
            Return CType(results(0),ConsultarTiposEstadoReturnType)
        End Function
        
        Public Overloads Sub consultarTiposEstadoAsync(ByVal authRequest As AuthRequestType)
            ' Forwards with Nothing as the state.
            Me.consultarTiposEstadoAsync(authRequest, Nothing)
        End Sub
        
        Public Overloads Sub consultarTiposEstadoAsync(ByVal authRequest As AuthRequestType, ByVal userState As Object)
            If (Me.consultarTiposEstadoOperationCompleted Is Nothing) Then
                Me.consultarTiposEstadoOperationCompleted = AddressOf Me.OnconsultarTiposEstadoOperationCompleted
            End If
            ' Sent with the cached callback. The outcome comes back through
            ' consultarTiposEstadoCompleted.
            Me.InvokeAsync("consultarTiposEstado", New Object() {authRequest}, Me.consultarTiposEstadoOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarTiposEstadoOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarTiposEstadoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Fires only when at least one handler is attached. The sender is this proxy.
                RaiseEvent consultarTiposEstadoCompleted(Me, New consultarTiposEstadoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The operation is named TiposCategoriaReceptor, but the reply element is
        ''' consultarCategoriasReceptorReturn and the type is ConsultarCategoriasReceptorReturnType.
        ''' Both names must stay as the service sends them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposCategoriaReceptor", RequestElementName:="consultarTiposCategoriaReceptorRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTiposCategoriaReceptor(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType) As <System.Xml.Serialization.XmlElementAttribute("consultarCategoriasReceptorReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarCategoriasReceptorReturnType
            ' The operation name passed to Invoke is consultarTiposCategoriaReceptor even though
            ' the reply element uses Categorias. The string must match this method's own name.
            Dim results() As Object = Me.Invoke("consultarTiposCategoriaReceptor", New Object() {authRequest})
            ' Casts to ConsultarCategoriasReceptorReturnType, the type name that goes with the
            ' reply element rather than with the operation.
            Return CType(results(0),ConsultarCategoriasReceptorReturnType)
        End Function
        
        Public Overloads Sub consultarTiposCategoriaReceptorAsync(ByVal authRequest As AuthRequestType)
            ' Forwards with Nothing as the state.
            Me.consultarTiposCategoriaReceptorAsync(authRequest, Nothing)
        End Sub
        
        Public Overloads Sub consultarTiposCategoriaReceptorAsync(ByVal authRequest As AuthRequestType, ByVal userState As Object)
            If (Me.consultarTiposCategoriaReceptorOperationCompleted Is Nothing) Then
                Me.consultarTiposCategoriaReceptorOperationCompleted = AddressOf Me.OnconsultarTiposCategoriaReceptorOperationCompleted
            End If
            ' The name string here must match the blocking method's name, just as in Invoke.
            Me.InvokeAsync("consultarTiposCategoriaReceptor", New Object() {authRequest}, Me.consultarTiposCategoriaReceptorOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarTiposCategoriaReceptorOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarTiposCategoriaReceptorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only with a subscriber. The args wrap the base class's result unchanged.
                RaiseEvent consultarTiposCategoriaReceptorCompleted(Me, New consultarTiposCategoriaReceptorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' As with the receiver lookup, the reply element is consultarCategoriasEmisorReturn, which
        ''' differs from the operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposCategoriaEmisor", RequestElementName:="consultarTiposCategoriaEmisorRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTiposCategoriaEmisor(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType) As <System.Xml.Serialization.XmlElementAttribute("consultarCategoriasEmisorReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarCategoriasEmisorReturnType
            ' As with the receiver lookup, the name string is the operation name, while the reply
            ' is read as consultarCategoriasEmisorReturn.
            Dim results() As Object = Me.Invoke("consultarTiposCategoriaEmisor", New Object() {authRequest})
            ' Casts to ConsultarCategoriasEmisorReturnType.
            Return CType(results(0),ConsultarCategoriasEmisorReturnType)
        End Function
        
        Public Overloads Sub consultarTiposCategoriaEmisorAsync(ByVal authRequest As AuthRequestType)
            ' Forwards with Nothing as the state.
            Me.consultarTiposCategoriaEmisorAsync(authRequest, Nothing)
        End Sub
        
        Public Overloads Sub consultarTiposCategoriaEmisorAsync(ByVal authRequest As AuthRequestType, ByVal userState As Object)
            If (Me.consultarTiposCategoriaEmisorOperationCompleted Is Nothing) Then
                Me.consultarTiposCategoriaEmisorOperationCompleted = AddressOf Me.OnconsultarTiposCategoriaEmisorOperationCompleted
            End If
            ' One-element array holding the credentials, the same as the blocking call.
            Me.InvokeAsync("consultarTiposCategoriaEmisor", New Object() {authRequest}, Me.consultarTiposCategoriaEmisorOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarTiposCategoriaEmisorOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarTiposCategoriaEmisorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Sender is this proxy, and UserState is the object given to
                ' consultarTiposCategoriaEmisorAsync.
                RaiseEvent consultarTiposCategoriaEmisorCompleted(Me, New consultarTiposCategoriaEmisorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Catalogue lookup that needs only credentials.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposContingencia", RequestElementName:="consultarTiposContingenciaRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTiposContingencia(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType) As <System.Xml.Serialization.XmlElementAttribute("consultarTiposContingenciaReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarTiposContingenciaReturnType
            ' Only the credentials are sent, and the reply is the contingency-type catalogue.
            Dim results() As Object = Me.Invoke("consultarTiposContingencia", New Object() {authRequest})
            ' Casts the single result to ConsultarTiposContingenciaReturnType.
            Return CType(results(0),ConsultarTiposContingenciaReturnType)
        End Function
        
        Public Overloads Sub consultarTiposContingenciaAsync(ByVal authRequest As AuthRequestType)
            ' Forwards with Nothing as the state.
            Me.consultarTiposContingenciaAsync(authRequest, Nothing)
        End Sub
        
        Public Overloads Sub consultarTiposContingenciaAsync(ByVal authRequest As AuthRequestType, ByVal userState As Object)
            If (Me.consultarTiposContingenciaOperationCompleted Is Nothing) Then
                Me.consultarTiposContingenciaOperationCompleted = AddressOf Me.OnconsultarTiposContingenciaOperationCompleted
            End If
            ' Sent with the cached callback. The result reaches
            ' consultarTiposContingenciaCompleted.
            Me.InvokeAsync("consultarTiposContingencia", New Object() {authRequest}, Me.consultarTiposContingenciaOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarTiposContingenciaOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarTiposContingenciaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only with a subscriber attached.
                RaiseEvent consultarTiposContingenciaCompleted(Me, New consultarTiposContingenciaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' cuitTitularDomicilio is a Long with no Specified flag, so it is always sent, 0 included.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarCodigosDomicilio", RequestElementName:="consultarCodigosDomicilioRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarCodigosDomicilio(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitTitularDomicilio As Long) As <System.Xml.Serialization.XmlElementAttribute("consultarCodigosDomicilioReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarCodigosDomicilioReturnType
            ' Order is authRequest, cuitTitularDomicilio. The Long is boxed into the array at this
            ' moment, so a later change to the caller's variable does not affect the request.
            Dim results() As Object = Me.Invoke("consultarCodigosDomicilio", New Object() {authRequest, cuitTitularDomicilio})
            ' Casts the single result to ConsultarCodigosDomicilioReturnType.
            Return CType(results(0),ConsultarCodigosDomicilioReturnType)
        End Function
        
        Public Overloads Sub consultarCodigosDomicilioAsync(ByVal authRequest As AuthRequestType, ByVal cuitTitularDomicilio As Long)
            ' Forwards both values and Nothing as the state.
            Me.consultarCodigosDomicilioAsync(authRequest, cuitTitularDomicilio, Nothing)
        End Sub
        
        Public Overloads Sub consultarCodigosDomicilioAsync(ByVal authRequest As AuthRequestType, ByVal cuitTitularDomicilio As Long, ByVal userState As Object)
            If (Me.consultarCodigosDomicilioOperationCompleted Is Nothing) Then
                Me.consultarCodigosDomicilioOperationCompleted = AddressOf Me.OnconsultarCodigosDomicilioOperationCompleted
            End If
            ' Same two entries, in the same order, as the blocking call.
            Me.InvokeAsync("consultarCodigosDomicilio", New Object() {authRequest, cuitTitularDomicilio}, Me.consultarCodigosDomicilioOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarCodigosDomicilioOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarCodigosDomicilioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args wrap the base class's result unchanged. The sender is this proxy.
                RaiseEvent consultarCodigosDomicilioCompleted(Me, New consultarCodigosDomicilioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Lists issue points for the authenticated party. Only credentials are sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarPuntosEmision", RequestElementName:="consultarPuntosEmisionRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarPuntosEmision(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType) As <System.Xml.Serialization.XmlElementAttribute("consultarPuntosEmisionReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarPuntosEmisionReturnType
            ' Credentials are the only input, so the reply depends on who authRequest identifies.
            Dim results() As Object = Me.Invoke("consultarPuntosEmision", New Object() {authRequest})
            ' Casts the single result to ConsultarPuntosEmisionReturnType.
            Return CType(results(0),ConsultarPuntosEmisionReturnType)
        End Function
        
        Public Overloads Sub consultarPuntosEmisionAsync(ByVal authRequest As AuthRequestType)
            ' Forwards with Nothing as the state.
            Me.consultarPuntosEmisionAsync(authRequest, Nothing)
        End Sub
        
        Public Overloads Sub consultarPuntosEmisionAsync(ByVal authRequest As AuthRequestType, ByVal userState As Object)
            If (Me.consultarPuntosEmisionOperationCompleted Is Nothing) Then
                Me.consultarPuntosEmisionOperationCompleted = AddressOf Me.OnconsultarPuntosEmisionOperationCompleted
            End If
            ' Sent with the cached callback. The result reaches consultarPuntosEmisionCompleted.
            Me.InvokeAsync("consultarPuntosEmision", New Object() {authRequest}, Me.consultarPuntosEmisionOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarPuntosEmisionOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarPuntosEmisionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached.
                RaiseEvent consultarPuntosEmisionCompleted(Me, New consultarPuntosEmisionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' codGrupoCarne is a String with no Specified flag. A Nothing value is left out of the
        ''' request, while an empty string is written as an empty element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposCarne", RequestElementName:="consultarTiposCarneRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarTiposCarne(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codGrupoCarne As String) As <System.Xml.Serialization.XmlElementAttribute("consultarTiposCarneReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarTiposCarneReturnType
            ' Order is authRequest, codGrupoCarne.
            Dim results() As Object = Me.Invoke("consultarTiposCarne", New Object() {authRequest, codGrupoCarne})
            ' Casts the single result to ConsultarTiposCarneReturnType.
            Return CType(results(0),ConsultarTiposCarneReturnType)
        End Function
        
        Public Overloads Sub consultarTiposCarneAsync(ByVal authRequest As AuthRequestType, ByVal codGrupoCarne As String)
            ' Forwards both values and Nothing as the state. A Nothing codGrupoCarne is passed on
            ' as Nothing.
            Me.consultarTiposCarneAsync(authRequest, codGrupoCarne, Nothing)
        End Sub
        
        Public Overloads Sub consultarTiposCarneAsync(ByVal authRequest As AuthRequestType, ByVal codGrupoCarne As String, ByVal userState As Object)
            If (Me.consultarTiposCarneOperationCompleted Is Nothing) Then
                Me.consultarTiposCarneOperationCompleted = AddressOf Me.OnconsultarTiposCarneOperationCompleted
            End If
            ' Same two entries, in the same order, as the blocking call.
            Me.InvokeAsync("consultarTiposCarne", New Object() {authRequest, codGrupoCarne}, Me.consultarTiposCarneOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarTiposCarneOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarTiposCarneCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Sender is this proxy, and UserState is the object given to
                ' consultarTiposCarneAsync.
                RaiseEvent consultarTiposCarneCompleted(Me, New consultarTiposCarneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Catalogue lookup that needs only credentials. Its reply codes are the group codes that
        ''' consultarTiposCarne takes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarGruposCarne", RequestElementName:="consultarGruposCarneRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarGruposCarne(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType) As <System.Xml.Serialization.XmlElementAttribute("consultarGruposCarneReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarGruposCarneReturnType
            ' Credentials are the only input.
            Dim results() As Object = Me.Invoke("consultarGruposCarne", New Object() {authRequest})
            ' Casts the single result to ConsultarGruposCarneReturnType.
            Return CType(results(0),ConsultarGruposCarneReturnType)
        End Function
        
        Public Overloads Sub consultarGruposCarneAsync(ByVal authRequest As AuthRequestType)
            ' Forwards with Nothing as the state.
            Me.consultarGruposCarneAsync(authRequest, Nothing)
        End Sub
        
        Public Overloads Sub consultarGruposCarneAsync(ByVal authRequest As AuthRequestType, ByVal userState As Object)
            If (Me.consultarGruposCarneOperationCompleted Is Nothing) Then
                Me.consultarGruposCarneOperationCompleted = AddressOf Me.OnconsultarGruposCarneOperationCompleted
            End If
            ' Sent with the cached callback. The result reaches consultarGruposCarneCompleted.
            Me.InvokeAsync("consultarGruposCarne", New Object() {authRequest}, Me.consultarGruposCarneOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarGruposCarneOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarGruposCarneCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached.
                RaiseEvent consultarGruposCarneCompleted(Me, New consultarGruposCarneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Paged listing. puntoEmision is always sent. tipoComprobante and nroPagina go out only
        ''' when their flags are True. estado and rangoFechas are references, so Nothing leaves them
        ''' out. nroPagina is a Short, so the highest page number that can be asked for is 32767.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemitosEmisor", RequestElementName:="consultarRemitosEmisorRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarRemitosEmisor(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rangoFechas As RangoFechasType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal puntoEmision As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoComprobante As Short, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal tipoComprobanteSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal estado As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal nroPagina As Short, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal nroPaginaSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute("consultarRemitosReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarRemitosReturnType
            ' Eight values. Each flag follows the value it controls: tipoComprobanteSpecified
            ' comes fifth and nroPaginaSpecified last.
            Dim results() As Object = Me.Invoke("consultarRemitosEmisor", New Object() {authRequest, rangoFechas, puntoEmision, tipoComprobante, tipoComprobanteSpecified, estado, nroPagina, nroPaginaSpecified})
            ' All three listing operations cast to ConsultarRemitosReturnType and declare the same
            ' reply element, consultarRemitosReturn.
            Return CType(results(0),ConsultarRemitosReturnType)
        End Function
        
        ''' <summary>
        ''' Example: nroPagina 3 with nroPaginaSpecified False sends no page element, while the flag
        ''' True sends 3. tipoComprobante works the same way through its own flag.
        ''' </summary>
        Public Overloads Sub consultarRemitosEmisorAsync(ByVal authRequest As AuthRequestType, ByVal rangoFechas As RangoFechasType, ByVal puntoEmision As Integer, ByVal tipoComprobante As Short, ByVal tipoComprobanteSpecified As Boolean, ByVal estado As String, ByVal nroPagina As Short, ByVal nroPaginaSpecified As Boolean)
            Me.consultarRemitosEmisorAsync(authRequest, rangoFechas, puntoEmision, tipoComprobante, tipoComprobanteSpecified, estado, nroPagina, nroPaginaSpecified, Nothing)
        End Sub
        
        ''' <summary>
        ''' The three remito listing operations share the reply type ConsultarRemitosReturnType, so
        ''' one handler type can read any of them.
        ''' </summary>
        Public Overloads Sub consultarRemitosEmisorAsync(ByVal authRequest As AuthRequestType, ByVal rangoFechas As RangoFechasType, ByVal puntoEmision As Integer, ByVal tipoComprobante As Short, ByVal tipoComprobanteSpecified As Boolean, ByVal estado As String, ByVal nroPagina As Short, ByVal nroPaginaSpecified As Boolean, ByVal userState As Object)
            If (Me.consultarRemitosEmisorOperationCompleted Is Nothing) Then
                Me.consultarRemitosEmisorOperationCompleted = AddressOf Me.OnconsultarRemitosEmisorOperationCompleted
            End If
            ' Here estado is a String, not an enumeration as in the other two listings. Nothing
            ' leaves it out, while an empty string is written as an empty element.
            Me.InvokeAsync("consultarRemitosEmisor", New Object() {authRequest, rangoFechas, puntoEmision, tipoComprobante, tipoComprobanteSpecified, estado, nroPagina, nroPaginaSpecified}, Me.consultarRemitosEmisorOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarRemitosEmisorOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarRemitosEmisorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UserState lets a handler tell apart several pending page requests, for example
                ' pages 1 and 2 asked for at once with distinct state objects.
                RaiseEvent consultarRemitosEmisorCompleted(Me, New consultarRemitosEmisorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' rolAutorizador and estadoAutorizacion are enumerations with no Specified flag, so a
        ''' value is always sent for both. Only cuitEmisor and nroPagina are optional.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemitosAutorizador", RequestElementName:="consultarRemitosAutorizadorRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarRemitosAutorizador(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rolAutorizador As RolAutorizadorSimpleType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal estadoAutorizacion As EstadoAutorizacionSimpleType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rangoFechas As RangoFechasType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitEmisor As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal cuitEmisorSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal nroPagina As Short, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal nroPaginaSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute("consultarRemitosReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarRemitosReturnType
            ' Order is authRequest, rolAutorizador, estadoAutorizacion, rangoFechas, cuitEmisor,
            ' cuitEmisorSpecified, nroPagina, nroPaginaSpecified.
            Dim results() As Object = Me.Invoke("consultarRemitosAutorizador", New Object() {authRequest, rolAutorizador, estadoAutorizacion, rangoFechas, cuitEmisor, cuitEmisorSpecified, nroPagina, nroPaginaSpecified})
            ' Same reply type and element as the other two listings.
            Return CType(results(0),ConsultarRemitosReturnType)
        End Function
        
        Public Overloads Sub consultarRemitosAutorizadorAsync(ByVal authRequest As AuthRequestType, ByVal rolAutorizador As RolAutorizadorSimpleType, ByVal estadoAutorizacion As EstadoAutorizacionSimpleType, ByVal rangoFechas As RangoFechasType, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal nroPagina As Short, ByVal nroPaginaSpecified As Boolean)
            ' Forwards all eight values and adds Nothing as the state.
            Me.consultarRemitosAutorizadorAsync(authRequest, rolAutorizador, estadoAutorizacion, rangoFechas, cuitEmisor, cuitEmisorSpecified, nroPagina, nroPaginaSpecified, Nothing)
        End Sub
        
        ''' <summary>
        ''' An Integer page number such as 40000 cannot reach nroPagina. It overflows Short during
        ''' conversion, or fails to compile under Option Strict, before InvokeAsync is called.
        ''' </summary>
        Public Overloads Sub consultarRemitosAutorizadorAsync(ByVal authRequest As AuthRequestType, ByVal rolAutorizador As RolAutorizadorSimpleType, ByVal estadoAutorizacion As EstadoAutorizacionSimpleType, ByVal rangoFechas As RangoFechasType, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal nroPagina As Short, ByVal nroPaginaSpecified As Boolean, ByVal userState As Object)
            If (Me.consultarRemitosAutorizadorOperationCompleted Is Nothing) Then
                Me.consultarRemitosAutorizadorOperationCompleted = AddressOf Me.OnconsultarRemitosAutorizadorOperationCompleted
            End If
            ' The eight entries match the blocking call's order, with each flag directly after its
            ' value.
            Me.InvokeAsync("consultarRemitosAutorizador", New Object() {authRequest, rolAutorizador, estadoAutorizacion, rangoFechas, cuitEmisor, cuitEmisorSpecified, nroPagina, nroPaginaSpecified}, Me.consultarRemitosAutorizadorOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarRemitosAutorizadorOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarRemitosAutorizadorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Sender is this proxy. The args wrap the base class's result unchanged.
                RaiseEvent consultarRemitosAutorizadorCompleted(Me, New consultarRemitosAutorizadorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' estadoRecepcion is always sent. cuitEmisor and nroPagina depend on their flags. Here
        ''' rangoFechas comes after the emitter, not before it as in the emitter listing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemitosReceptor", RequestElementName:="consultarRemitosReceptorRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarRemitosReceptor(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal estadoRecepcion As EstadoRecepcionSimpleType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitEmisor As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal cuitEmisorSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rangoFechas As RangoFechasType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal nroPagina As Short, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal nroPaginaSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute("consultarRemitosReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarRemitosReturnType
            ' Seven values in the order declared above. Note that it differs from
            ' consultarRemitosEmisor.
            Dim results() As Object = Me.Invoke("consultarRemitosReceptor", New Object() {authRequest, estadoRecepcion, cuitEmisor, cuitEmisorSpecified, rangoFechas, nroPagina, nroPaginaSpecified})
            ' Same reply type and element as the other two listings.
            Return CType(results(0),ConsultarRemitosReturnType)
        End Function
        
        Public Overloads Sub consultarRemitosReceptorAsync(ByVal authRequest As AuthRequestType, ByVal estadoRecepcion As EstadoRecepcionSimpleType, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal rangoFechas As RangoFechasType, ByVal nroPagina As Short, ByVal nroPaginaSpecified As Boolean)
            ' Forwards all seven values and adds Nothing as the state.
            Me.consultarRemitosReceptorAsync(authRequest, estadoRecepcion, cuitEmisor, cuitEmisorSpecified, rangoFechas, nroPagina, nroPaginaSpecified, Nothing)
        End Sub
        
        Public Overloads Sub consultarRemitosReceptorAsync(ByVal authRequest As AuthRequestType, ByVal estadoRecepcion As EstadoRecepcionSimpleType, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal rangoFechas As RangoFechasType, ByVal nroPagina As Short, ByVal nroPaginaSpecified As Boolean, ByVal userState As Object)
            If (Me.consultarRemitosReceptorOperationCompleted Is Nothing) Then
                Me.consultarRemitosReceptorOperationCompleted = AddressOf Me.OnconsultarRemitosReceptorOperationCompleted
            End If
            ' rangoFechas sits fifth here, after cuitEmisor and its flag. An array copied from
            ' consultarRemitosEmisorAsync would put it in the wrong position.
            Me.InvokeAsync("consultarRemitosReceptor", New Object() {authRequest, estadoRecepcion, cuitEmisor, cuitEmisorSpecified, rangoFechas, nroPagina, nroPaginaSpecified}, Me.consultarRemitosReceptorOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarRemitosReceptorOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarRemitosReceptorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached.
                RaiseEvent consultarRemitosReceptorCompleted(Me, New consultarRemitosReceptorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same optional keys and flag layout as consultarRemito. The reply element is
        ''' estadosRemitosReturn, a name unrelated to the operation's, which must match the
        ''' service's reply for the result to be read.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarEstadosRemito", RequestElementName:="consultarEstadosRemitoRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarEstadosRemito(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal codRemitoSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idReq As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal idReqSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitEmisor As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal cuitEmisorSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoComprobante As Short, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal tipoComprobanteSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal puntoEmision As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal puntoEmisionSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal nroComprobante As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal nroComprobanteSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute("estadosRemitosReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarEstadosRemitoReturnType
            ' Thirteen values, alternating value and flag after authRequest, as in
            ' consultarRemito.
            Dim results() As Object = Me.Invoke("consultarEstadosRemito", New Object() {authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified})
            ' ConsultarEstadosRemitoReturnType, read from estadosRemitosReturn, is used by no
            ' other operation here.
            Return CType(results(0),ConsultarEstadosRemitoReturnType)
        End Function
        
        ''' <summary>
        ''' Example: to look a note up by idReq alone, pass idReqSpecified True and every other flag
        ''' False. The request then carries only authRequest and idReq.
        ''' </summary>
        Public Overloads Sub consultarEstadosRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal codRemitoSpecified As Boolean, ByVal idReq As Long, ByVal idReqSpecified As Boolean, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal tipoComprobante As Short, ByVal tipoComprobanteSpecified As Boolean, ByVal puntoEmision As Integer, ByVal puntoEmisionSpecified As Boolean, ByVal nroComprobante As Long, ByVal nroComprobanteSpecified As Boolean)
            Me.consultarEstadosRemitoAsync(authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified, Nothing)
        End Sub
        
        Public Overloads Sub consultarEstadosRemitoAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal codRemitoSpecified As Boolean, ByVal idReq As Long, ByVal idReqSpecified As Boolean, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal tipoComprobante As Short, ByVal tipoComprobanteSpecified As Boolean, ByVal puntoEmision As Integer, ByVal puntoEmisionSpecified As Boolean, ByVal nroComprobante As Long, ByVal nroComprobanteSpecified As Boolean, ByVal userState As Object)
            If (Me.consultarEstadosRemitoOperationCompleted Is Nothing) Then
                Me.consultarEstadosRemitoOperationCompleted = AddressOf Me.OnconsultarEstadosRemitoOperationCompleted
            End If
            ' Thirteen entries in the blocking call's order. Each flag directly follows its value.
            Me.InvokeAsync("consultarEstadosRemito", New Object() {authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified}, Me.consultarEstadosRemitoOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarEstadosRemitoOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarEstadosRemitoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UserState comes back as the object given to consultarEstadosRemitoAsync, or
                ' Nothing for the short overload.
                RaiseEvent consultarEstadosRemitoCompleted(Me, New consultarEstadosRemitoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation with an explicit ResponseElementName. Its reply wrapper starts with a
        ''' capital G, unlike the default method-name-plus-Response used by the others. Changing the
        ''' case stops the reply from being recognised. The request takes a RemitoNoCategType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/generarRemitoRecNoCateg", RequestElementName:="generarRemitoRecNoCategRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseElementName:="GenerarRemitoRecNoCategResponse", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generarRemitoRecNoCateg(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idReq As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal remito As RemitoNoCategType) As <System.Xml.Serialization.XmlElementAttribute("generarRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> RemitoReturnType
            ' Order is authRequest, idReq, remito.
            Dim results() As Object = Me.Invoke("generarRemitoRecNoCateg", New Object() {authRequest, idReq, remito})
            ' The wrapper is GenerarRemitoRecNoCategResponse, but the return element inside it is
            ' the shared generarRemitoReturn, so the same RemitoReturnType cast applies.
            Return CType(results(0),RemitoReturnType)
        End Function
        
        Public Overloads Sub generarRemitoRecNoCategAsync(ByVal authRequest As AuthRequestType, ByVal idReq As Long, ByVal remito As RemitoNoCategType)
            ' Forwards the three values and adds Nothing as the state.
            Me.generarRemitoRecNoCategAsync(authRequest, idReq, remito, Nothing)
        End Sub
        
        Public Overloads Sub generarRemitoRecNoCategAsync(ByVal authRequest As AuthRequestType, ByVal idReq As Long, ByVal remito As RemitoNoCategType, ByVal userState As Object)
            If (Me.generarRemitoRecNoCategOperationCompleted Is Nothing) Then
                Me.generarRemitoRecNoCategOperationCompleted = AddressOf Me.OngenerarRemitoRecNoCategOperationCompleted
            End If
            ' Same three entries, in the same order, as the blocking call. remito here is a
            ' RemitoNoCategType, not the RemitoType that generarRemito takes.
            Me.InvokeAsync("generarRemitoRecNoCateg", New Object() {authRequest, idReq, remito}, Me.generarRemitoRecNoCategOperationCompleted, userState)
        End Sub
        
        Private Sub OngenerarRemitoRecNoCategOperationCompleted(ByVal arg As Object)
            If (Not (Me.generarRemitoRecNoCategCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached. The sender is this proxy.
                RaiseEvent generarRemitoRecNoCategCompleted(Me, New generarRemitoRecNoCategCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Catalogue lookup that needs only credentials.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarProvincias", RequestElementName:="consultarProvinciasRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarProvincias(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType) As <System.Xml.Serialization.XmlElementAttribute("consultarProvinciasReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarProvinciasReturnType
            ' Credentials are the only input.
            Dim results() As Object = Me.Invoke("consultarProvincias", New Object() {authRequest})
            ' Casts the single result to ConsultarProvinciasReturnType.
            Return CType(results(0),ConsultarProvinciasReturnType)
        End Function
        
        Public Overloads Sub consultarProvinciasAsync(ByVal authRequest As AuthRequestType)
            ' Forwards with Nothing as the state.
            Me.consultarProvinciasAsync(authRequest, Nothing)
        End Sub
        
        Public Overloads Sub consultarProvinciasAsync(ByVal authRequest As AuthRequestType, ByVal userState As Object)
            If (Me.consultarProvinciasOperationCompleted Is Nothing) Then
                Me.consultarProvinciasOperationCompleted = AddressOf Me.OnconsultarProvinciasOperationCompleted
            End If
            ' Sent with the cached callback. The result reaches consultarProvinciasCompleted.
            Me.InvokeAsync("consultarProvincias", New Object() {authRequest}, Me.consultarProvinciasOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarProvinciasOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarProvinciasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached.
                RaiseEvent consultarProvinciasCompleted(Me, New consultarProvinciasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Variant of generarRemito taking RemitoNoCategImporteType. The reply is the shared
        ''' generarRemitoReturn element and RemitoReturnType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/generarRemitoRecNoCategImporte", RequestElementName:="generarRemitoRecNoCategImporteRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generarRemitoRecNoCategImporte(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idReq As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal remito As RemitoNoCategImporteType) As <System.Xml.Serialization.XmlElementAttribute("generarRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> RemitoReturnType
            ' Order is authRequest, idReq, remito.
            Dim results() As Object = Me.Invoke("generarRemitoRecNoCategImporte", New Object() {authRequest, idReq, remito})
            ' The cast is the same as for generarRemito, because the reply element and type are
            ' shared.
            Return CType(results(0),RemitoReturnType)
        End Function
        
        Public Overloads Sub generarRemitoRecNoCategImporteAsync(ByVal authRequest As AuthRequestType, ByVal idReq As Long, ByVal remito As RemitoNoCategImporteType)
            ' Forwards the three values and adds Nothing as the state.
            Me.generarRemitoRecNoCategImporteAsync(authRequest, idReq, remito, Nothing)
        End Sub
        
        Public Overloads Sub generarRemitoRecNoCategImporteAsync(ByVal authRequest As AuthRequestType, ByVal idReq As Long, ByVal remito As RemitoNoCategImporteType, ByVal userState As Object)
            If (Me.generarRemitoRecNoCategImporteOperationCompleted Is Nothing) Then
                Me.generarRemitoRecNoCategImporteOperationCompleted = AddressOf Me.OngenerarRemitoRecNoCategImporteOperationCompleted
            End If
            ' Same three entries, in the same order, as the blocking call. idReq is a Long with no
            ' flag, so it is always sent.
            Me.InvokeAsync("generarRemitoRecNoCategImporte", New Object() {authRequest, idReq, remito}, Me.generarRemitoRecNoCategImporteOperationCompleted, userState)
        End Sub
        
        Private Sub OngenerarRemitoRecNoCategImporteOperationCompleted(ByVal arg As Object)
            If (Not (Me.generarRemitoRecNoCategImporteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Sender is this proxy. The args wrap the base class's result unchanged.
                RaiseEvent generarRemitoRecNoCategImporteCompleted(Me, New generarRemitoRecNoCategImporteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Variant taking RemitoImporteType, with the same reply element and type as generarRemito.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/generarRemitoImporte", RequestElementName:="generarRemitoImporteRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generarRemitoImporte(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idReq As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal remito As RemitoImporteType) As <System.Xml.Serialization.XmlElementAttribute("generarRemitoReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> RemitoReturnType
            ' Order is authRequest, idReq, remito, where remito is a RemitoImporteType.
            Dim results() As Object = Me.Invoke("generarRemitoImporte", New Object() {authRequest, idReq, remito})
            ' The reply is the shared RemitoReturnType, so code that reads generarRemito results
            ' reads this one too.
            Return CType(results(0),RemitoReturnType)
        End Function
        
        Public Overloads Sub generarRemitoImporteAsync(ByVal authRequest As AuthRequestType, ByVal idReq As Long, ByVal remito As RemitoImporteType)
            ' Forwards the three values and adds Nothing as the state.
            Me.generarRemitoImporteAsync(authRequest, idReq, remito, Nothing)
        End Sub
        
        Public Overloads Sub generarRemitoImporteAsync(ByVal authRequest As AuthRequestType, ByVal idReq As Long, ByVal remito As RemitoImporteType, ByVal userState As Object)
            If (Me.generarRemitoImporteOperationCompleted Is Nothing) Then
                Me.generarRemitoImporteOperationCompleted = AddressOf Me.OngenerarRemitoImporteOperationCompleted
            End If
            ' Same three entries, in the same order, as the blocking call.
            Me.InvokeAsync("generarRemitoImporte", New Object() {authRequest, idReq, remito}, Me.generarRemitoImporteOperationCompleted, userState)
        End Sub
        
        Private Sub OngenerarRemitoImporteOperationCompleted(ByVal arg As Object)
            If (Not (Me.generarRemitoImporteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached.
                RaiseEvent generarRemitoImporteCompleted(Me, New generarRemitoImporteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same thirteen-value optional-key layout as consultarRemito, but the reply is
        ''' ConsultarRemitoImporteReturnType under consultarRemitoImporteReturn.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemitoImporte", RequestElementName:="consultarRemitoImporteRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarRemitoImporte(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codRemito As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal codRemitoSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idReq As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal idReqSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitEmisor As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal cuitEmisorSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoComprobante As Short, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal tipoComprobanteSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal puntoEmision As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal puntoEmisionSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal nroComprobante As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByVal nroComprobanteSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute("consultarRemitoImporteReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarRemitoImporteReturnType
            ' Keep each flag directly after its value, matching the declared parameters.
            Dim results() As Object = Me.Invoke("consultarRemitoImporte", New Object() {authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified})
            ' Casts to ConsultarRemitoImporteReturnType, not to the ConsultarRemitoReturnType that
            ' consultarRemito uses, even though the request layout is the same.
            Return CType(results(0),ConsultarRemitoImporteReturnType)
        End Function
        
        Public Overloads Sub consultarRemitoImporteAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal codRemitoSpecified As Boolean, ByVal idReq As Long, ByVal idReqSpecified As Boolean, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal tipoComprobante As Short, ByVal tipoComprobanteSpecified As Boolean, ByVal puntoEmision As Integer, ByVal puntoEmisionSpecified As Boolean, ByVal nroComprobante As Long, ByVal nroComprobanteSpecified As Boolean)
            ' Forwards all thirteen values and adds Nothing as the state.
            Me.consultarRemitoImporteAsync(authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified, Nothing)
        End Sub
        
        Public Overloads Sub consultarRemitoImporteAsync(ByVal authRequest As AuthRequestType, ByVal codRemito As Long, ByVal codRemitoSpecified As Boolean, ByVal idReq As Long, ByVal idReqSpecified As Boolean, ByVal cuitEmisor As Long, ByVal cuitEmisorSpecified As Boolean, ByVal tipoComprobante As Short, ByVal tipoComprobanteSpecified As Boolean, ByVal puntoEmision As Integer, ByVal puntoEmisionSpecified As Boolean, ByVal nroComprobante As Long, ByVal nroComprobanteSpecified As Boolean, ByVal userState As Object)
            If (Me.consultarRemitoImporteOperationCompleted Is Nothing) Then
                Me.consultarRemitoImporteOperationCompleted = AddressOf Me.OnconsultarRemitoImporteOperationCompleted
            End If
            ' The thirteen entries match the blocking call's order. An array built for
            ' consultarRemito has the same layout and would fit here as it stands.
            Me.InvokeAsync("consultarRemitoImporte", New Object() {authRequest, codRemito, codRemitoSpecified, idReq, idReqSpecified, cuitEmisor, cuitEmisorSpecified, tipoComprobante, tipoComprobanteSpecified, puntoEmision, puntoEmisionSpecified, nroComprobante, nroComprobanteSpecified}, Me.consultarRemitoImporteOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarRemitoImporteOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarRemitoImporteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UserState comes back as the object given to consultarRemitoImporteAsync.
                RaiseEvent consultarRemitoImporteCompleted(Me, New consultarRemitoImporteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' arrayReceptores is written as a wrapper holding one receptores element per item. Nothing
        ''' items are skipped, and a Nothing array omits the wrapper. The return type name starts
        ''' with a lower-case c, and that name must be used as it stands.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gob.afip.wsremcarne/RemCarneService/consultarReceptoresValidos", RequestElementName:="consultarReceptoresValidosRequest", RequestNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", ResponseNamespace:="http://ar.gob.afip.wsremcarne/RemCarneService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function consultarReceptoresValidos(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("receptores", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal arrayReceptores() As ReceptoresType) As <System.Xml.Serialization.XmlElementAttribute("consultarReceptoresValidosReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> consultarReceptoresValidosReturnType
            ' Order is authRequest, arrayReceptores.
            Dim results() As Object = Me.Invoke("consultarReceptoresValidos", New Object() {authRequest, arrayReceptores})
            ' Casts the single result to consultarReceptoresValidosReturnType, using the type name
            ' exactly as declared.
            Return CType(results(0),consultarReceptoresValidosReturnType)
        End Function
        
        Public Overloads Sub consultarReceptoresValidosAsync(ByVal authRequest As AuthRequestType, ByVal arrayReceptores() As ReceptoresType)
            ' Forwards both values and adds Nothing as the state. The caller's array reference is
            ' passed on unchanged.
            Me.consultarReceptoresValidosAsync(authRequest, arrayReceptores, Nothing)
        End Sub
        
        Public Overloads Sub consultarReceptoresValidosAsync(ByVal authRequest As AuthRequestType, ByVal arrayReceptores() As ReceptoresType, ByVal userState As Object)
            If (Me.consultarReceptoresValidosOperationCompleted Is Nothing) Then
                Me.consultarReceptoresValidosOperationCompleted = AddressOf Me.OnconsultarReceptoresValidosOperationCompleted
            End If
            ' The array goes in as one element. For example, three receivers produce one wrapper
            ' with three receptores children.
            Me.InvokeAsync("consultarReceptoresValidos", New Object() {authRequest, arrayReceptores}, Me.consultarReceptoresValidosOperationCompleted, userState)
        End Sub
        
        Private Sub OnconsultarReceptoresValidosOperationCompleted(ByVal arg As Object)
            If (Not (Me.consultarReceptoresValidosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Sender is this proxy. The args wrap the base class's result unchanged.
                RaiseEvent consultarReceptoresValidosCompleted(Me, New consultarReceptoresValidosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Exposes the base class's cancel for callers. It cancels only the pending call started
        ''' with this same userState object. That call's completion event then reports Cancelled as
        ''' True instead of a result, and an unknown state cancels nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The base method does the work. A caller holding this proxy through a base-type
            ' reference reaches the same base CancelAsync, so Shadows changes nothing here.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' True only for an absolute URL whose host is literally localhost (any letter case) and
        ''' whose port is 1024 or higher. Nothing or an empty value returns False before parsing,
        ''' because New Uri would throw on it.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' OrElse stops at the first True test, so a Nothing url never reaches the second
            ' comparison or the Uri constructor below.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning False here means Nothing or an empty Url never counts as local, so the
                ' Url setter does not treat it as a local endpoint.
                Return false
            End If
            ' Throws for a relative or malformed URL, and that error reaches the constructor or
            ' the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The port test runs first. A URL with no explicit port takes its scheme's default
            ' port, 80 for http and 443 for https, both below 1024. So host localhost without a
            ' port returns False, and so does a file URI, whose Port is -1.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Covers every other absolute URL, including localhost on a port below 1024 and any
            ' other host name.
            Return false
        End Function
    End Class
    
End Namespace
