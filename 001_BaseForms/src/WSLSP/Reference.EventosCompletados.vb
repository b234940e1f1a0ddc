' Declares the XML data classes exchanged with a SOAP web service, plus the completion argument
' types for its asynchronous calls. Each data class is a field-backed property bag whose XML
' serialization attributes set the element names and shapes on the wire. The serializer fills the
' response classes from a reply and writes the request classes out. Each `*CompletedEventArgs`
' class receives the raw results array when an asynchronous call finishes. Its `Result` property
' rethrows any stored failure or cancellation and then casts the first slot to the typed response.
' `Option Strict Off` permits implicit narrowing and late binding in this file, but every cast
' below is an explicit `CType`.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSLSP
    
    ''' <summary>
    ''' The `XmlType` namespace qualifies only the type itself; each property's `Form:=Unqualified`
    ''' writes its child elements with no namespace. `Serializable` also permits runtime binary
    ''' serialization. `DebuggerStepThrough` makes the debugger step over these trivial accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ConsultarLocalidadesPorProvinciaRespuesta
        
        ''' <summary>
        ''' Holds the entries read from repeated `localidad` elements. It stays Nothing until the
        ''' serializer or a caller assigns it.
        ''' </summary>
        Private localidadField() As CodigoDescripcion
        
        ''' <summary>
        ''' Error entries returned by the service, kept apart from the payload. Callers are expected
        ''' to check these before trusting `localidad`.
        ''' </summary>
        Private erroresField() As CodigoDescripcion
        
        ''' <summary>
        ''' Holds the response's `metadata` child element. Like the array fields, it is Nothing when
        ''' the reply carried no such element.
        ''' </summary>
        Private metadataField As Metadata
        
        ''' <summary>
        ''' `XmlElement` on an array makes each entry a sibling `&lt;localidad&gt;` element directly
        ''' under the response, with no wrapping element. Renaming the attribute's element name
        ''' breaks the match with the service's XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("localidad", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property localidad() As CodigoDescripcion()
            Get
                Return Me.localidadField
            End Get
            Set
                Me.localidadField = value
            End Set
        End Property
        
        ''' <summary>
        ''' `XmlArray` plus `XmlArrayItem` give the opposite shape to `localidad`: a single
        ''' `&lt;errores&gt;` wrapper containing one `&lt;error&gt;` element per entry. Because
        ''' `IsNullable` is false, no `xsi:nil` marker is written for an entry.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property errores() As CodigoDescripcion()
            Get
                Return Me.erroresField
            End Get
            Set
                Me.erroresField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A single, non-array child element. Without an explicit name, the element is named after
        ''' the property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property metadata() As Metadata
            Get
                Return Me.metadataField
            End Get
            Set
                Me.metadataField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for the localities-by-province query, which carries only the province code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ConsultarLocalidadesPorProvinciaSolicitud
        
        ''' <summary>
        ''' `Short` is a value type, so it can never be absent. An unset request therefore sends 0
        ''' rather than omitting the element, and valid codes must fit in -32768 to 32767.
        ''' </summary>
        Private codProvinciaField As Short
        
        ''' <summary>
        ''' Because this property has no companion `Specified` flag, the serializer always emits
        ''' `&lt;codProvincia&gt;`, including when the value is 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codProvincia() As Short
            Get
                Return Me.codProvinciaField
            End Get
            Set
                Me.codProvinciaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same layout as the localities response: a repeated `provincia` element list, a wrapped
    ''' `errores` list and `metadata`. Code that reads one response can be mirrored for the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ConsultarProvinciasRespuesta
        
        Private provinciaField() As CodigoDescripcion
        
        Private erroresField() As CodigoDescripcion
        
        Private metadataField As Metadata
        
        ''' <summary>
        ''' Each province arrives as its own `&lt;provincia&gt;` element directly under the
        ''' response. A reply without any such elements leaves the array unfilled.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("provincia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property provincia() As CodigoDescripcion()
            Get
                Return Me.provinciaField
            End Get
            Set
                Me.provinciaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Uses the same wrapper-and-item shape as the localities response, so error handling can
        ''' be shared between the two response types.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property errores() As CodigoDescripcion()
            Get
                Return Me.erroresField
            End Get
            Set
                Me.erroresField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Mapped to the unqualified `&lt;metadata&gt;` element, exactly as in the localities
        ''' response.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property metadata() As Metadata
            Get
                Return Me.metadataField
            End Get
            Set
                Me.metadataField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Credentials block holding the token, the signature and a numeric taxpayer identifier. Each
    ''' element is unqualified under the service namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class Auth
        
        ''' <summary>
        ''' A reference type, so a Nothing value causes the serializer to omit the `&lt;token&gt;`
        ''' element entirely rather than send an empty one.
        ''' </summary>
        Private tokenField As String
        
        ''' <summary>
        ''' Same treatment as `token`: Nothing omits `&lt;sign&gt;`. The two strings are stored
        ''' exactly as assigned, with no trimming or validation here.
        ''' </summary>
        Private signField As String
        
        ''' <summary>
        ''' `Long` holds an 11-digit identifier without overflow; `Integer` tops out at 2147483647,
        ''' which is only 10 digits.
        ''' </summary>
        Private cuitField As Long
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property sign() As String
            Get
                Return Me.signField
            End Get
            Set
                Me.signField = value
            End Set
        End Property
        
        ''' <summary>
        ''' As a value type with no `Specified` flag, `cuit` is always serialized, so an unset
        ''' `Auth` sends `&lt;cuit&gt;0&lt;/cuit&gt;`.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of the asynchronous `dummy` call. The pattern shown here is repeated by
    ''' every completion class below, differing only in the type that `Result` casts to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class dummyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw return values handed over by the caller. Only slot 0 is read, and it is expected to
        ''' hold the typed response.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only code in the same assembly can construct these arguments, so the proxy alone decides
        ''' what the results array contains.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the error, the cancelled flag and the caller's user state.
            ' These back `Error`, `Cancelled` and `UserState`, which `RaiseExceptionIfNecessary`
            ' consults.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading `Result` is the point at which a failed or cancelled call surfaces. Handlers
        ''' that check `Error` or `Cancelled` first can avoid the exception.
        ''' </summary>
        Public ReadOnly Property Result() As DummyResponse
            Get
                ' Throws `InvalidOperationException` when the call was cancelled. Otherwise, if
                ' `Error` is set, it throws `TargetInvocationException` with that error as the
                ' inner exception. Only when both checks pass does execution reach the cast.
                Me.RaiseExceptionIfNecessary
                ' `CType` raises `InvalidCastException` if slot 0 holds a different type. A
                ' Nothing in the slot is returned as Nothing.
                Return CType(Me.results(0),DummyResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the province query. `Result` yields the response whose `provincia`
    ''' and `errores` lists are defined above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarProvinciasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Follows the same order as `dummy`: the stored failure check runs first, then slot 0 is
        ''' cast to `ConsultarProvinciasRespuesta`.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarProvinciasRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarProvinciasRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the localities-by-province query, pairing with
    ''' `ConsultarLocalidadesPorProvinciaSolicitud` on the request side.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarLocalidadesPorProvinciaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Accessing this on a failed call throws instead of returning Nothing, so a handler cannot
        ''' silently read an empty response.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarLocalidadesPorProvinciaRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarLocalidadesPorProvinciaRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the points-of-sale query. The constructor and guard are identical
    ''' to the other completion classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarPuntosVentaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarPuntosVentaRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarPuntosVentaRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the last-voucher-number query. The class name spells out `Ultimo`,
    ''' while the response type it casts to is abbreviated `Ult`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarUltimoNroComprobantePorPtoVtaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarUltNroComprobantePorPtoVtaRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarUltNroComprobantePorPtoVtaRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the operations query. Its only difference from its siblings is the
    ''' response type that `Result` casts to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarOperacionesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarOperacionesRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarOperacionesRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the voucher-types query. The error and cancellation surface through
    ''' `Result` as in the others.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposComprobanteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarTiposComprobanteRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarTiposComprobanteRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the settlement-types query, returning
    ''' `ConsultarTiposLiquidacionRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposLiquidacionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarTiposLiquidacionRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarTiposLiquidacionRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the participant-role query, returning
    ''' `ConsultarCaracteresParticipanteRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarCaracteresParticipanteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarCaracteresParticipanteRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCaracteresParticipanteRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the categories query. Its `Result` type is shared with the
    ''' categories-by-reason completion below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarCategoriasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarCategoriasRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCategoriasRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Returns the same `ConsultarCategoriasRespuesta` as the plain categories query, so one
    ''' handler body can process both results.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarCategoriasPorMotivoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The cast target here matches the plain categories completion exactly. Changing one of
        ''' them means checking the other.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarCategoriasRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCategoriasRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the reasons query, returning `ConsultarMotivosRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarMotivosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarMotivosRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarMotivosRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the breeds query, returning `ConsultarRazasRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarRazasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarRazasRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarRazasRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the cuts query, returning `ConsultarCortesRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarCortesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarCortesRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCortesRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the expenses query, returning `ConsultarGastosRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarGastosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarGastosRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarGastosRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the taxes query, returning `ConsultarTributosRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTributosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarTributosRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarTributosRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Three completion classes yield `LiquidacionDetalleRespuesta`: this one, the lookup by
    ''' voucher number and the adjustment. Code consuming the detail response applies to all three.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generarLiquidacionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As LiquidacionDetalleRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LiquidacionDetalleRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Looking up an existing settlement by voucher number returns the same detail type as
    ''' generating one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarLiquidacionPorNroComprobanteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same guard-then-cast order as the rest of the file. A cancelled lookup throws here
        ''' rather than yielding Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As LiquidacionDetalleRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LiquidacionDetalleRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Adjustments also come back as `LiquidacionDetalleRespuesta`, so callers tell them apart by
    ''' which event fired, not by the result type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generarAjusteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Casts slot 0 to the shared detail response type after the failure check.
        ''' </summary>
        Public ReadOnly Property Result() As LiquidacionDetalleRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LiquidacionDetalleRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the poultry concepts query, returning
    ''' `ConsultarConceptosAvicolaRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarConceptosAvicolaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarConceptosAvicolaRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarConceptosAvicolaRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The three poultry classes that follow all yield `LiquidacionAvicolaDetalleRespuesta`, a
    ''' separate type from the general `LiquidacionDetalleRespuesta`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generarLiquidacionAvicolaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As LiquidacionAvicolaDetalleRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LiquidacionAvicolaDetalleRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Looking up a poultry settlement by voucher number returns the same type as generating one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarLiquidacionAvicolaPorNroCompCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws the stored error or reports cancellation before any cast is attempted.
        ''' </summary>
        Public ReadOnly Property Result() As LiquidacionAvicolaDetalleRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LiquidacionAvicolaDetalleRespuesta)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The poultry adjustment completion, whose result type is shared with the two preceding
    ''' poultry classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generarAjusteAvicolaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Last of the completion classes. Like each of its siblings, it reads only the first slot
        ''' of the results array.
        ''' </summary>
        Public ReadOnly Property Result() As LiquidacionAvicolaDetalleRespuesta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LiquidacionAvicolaDetalleRespuesta)
            End Get
        End Property
    End Class
    
End Namespace
