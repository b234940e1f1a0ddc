Namespace BaseForms.WSREMCARNE

    ' Completion event arguments and delegate types of RemCarneService's operations that Reference.TiposRetorno does not hold.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarPuntosEmisionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the array produced by the asynchronous invoke, with the reply's return value at
        ''' index 0. The reference is kept as passed, so the array is shared with whoever created
        ''' these args.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend limits construction to code in this assembly. exception, cancelled and userState
        ''' go to the base class, which exposes them to handlers as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' MyBase.New must be the first statement in a Visual Basic constructor. It records the
            ' Error and Cancelled state that Result checks before it touches results.
            MyBase.New(exception, cancelled, userState)
            ' results is stored whatever the outcome. Result reads it only after the base-class
            ' check has passed, so a failed or cancelled call never reaches the index.
            Me.results = results
        End Sub

        ''' <summary>
        ''' Result has no setter and caches nothing. Each read repeats the check and the cast, so
        ''' reading it twice after a failure throws twice.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarPuntosEmisionReturnType
            Get
                ' RaiseExceptionIfNecessary throws TargetInvocationException, with the call's
                ' exception as InnerException, when Error is set. Otherwise it throws
                ' InvalidOperationException when Cancelled is True. Error is tested first, so a
                ' call that both failed and was cancelled reports the failure. Handlers should
                ' test e.Error and e.Cancelled before reading Result, or catch and unwrap
                ' InnerException to reach, for example, the SoapException.
                Me.RaiseExceptionIfNecessary
                ' CType accepts Nothing and returns it, so a reply without a return element gives
                ' Nothing here; an object of any other type raises InvalidCastException.
                Return CType(Me.results(0),ConsultarPuntosEmisionReturnType)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The args for the carne-type query carry the shared completion state and a Result typed as
    ''' ConsultarTiposCarneReturnType, so the handler gets the reply without casting it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposCarneCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' One args object is built per completed call from that call's outcome. Its state cannot
        ''' change afterwards, since results is private and the base properties are read-only.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ConsultarTiposCarneReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarTiposCarneReturnType)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each operation has its own args class even where the shapes match, because its completion
    ''' delegate names this exact type as its second parameter.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarGruposCarneCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Private, so handlers reach the reply only through Result and the check it performs.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' A handler typed with consultarGruposCarneCompletedEventArgs can read this property. One
        ''' typed with the base AsyncCompletedEventArgs can still attach through Visual Basic
        ''' relaxed delegates, but it sees only Error, Cancelled and UserState.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarGruposCarneReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarGruposCarneReturnType)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The emisor, autorizador and receptor remitos queries all return ConsultarRemitosReturnType.
    ''' Code that processes the reply can therefore be shared, even though the three args types stay
    ''' distinct.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarRemitosEmisorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ConsultarRemitosReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarRemitosReturnType)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarRemitosAutorizadorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' This has the same return type as the emisor variant. A handler that needs to know which
        ''' query finished must look at the args class or at UserState, not at Result.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarRemitosReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarRemitosReturnType)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarRemitosReceptorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ConsultarRemitosReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarRemitosReturnType)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarEstadosRemitoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ConsultarEstadosRemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarEstadosRemitoReturnType)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' generarRemitoRecNoCateg, generarRemitoRecNoCategImporte and generarRemitoImporte all
    ''' complete with RemitoReturnType. One routine can read all three replies once each handler has
    ''' taken Result from its own args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generarRemitoRecNoCategCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Reading Result after a failed generation throws, so code that stores the produced remito
        ''' belongs in the success branch of the handler.
        ''' </summary>
        Public ReadOnly Property Result() As RemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RemitoReturnType)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' As in the classes above, Result throws instead of returning when the provinces query failed
    ''' or was cancelled, so a failed call cannot be mistaken for an empty reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarProvinciasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ConsultarProvinciasReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarProvinciasReturnType)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generarRemitoRecNoCategImporteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Identical in shape to the generarRemitoRecNoCateg args. The separate class exists
        ''' because generarRemitoRecNoCategImporteCompletedEventHandler names it as its argument
        ''' type.
        ''' </summary>
        Public ReadOnly Property Result() As RemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RemitoReturnType)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generarRemitoImporteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Every read returns the same object from results(0), so changes a handler makes to it are
        ''' seen by later reads of Result.
        ''' </summary>
        Public ReadOnly Property Result() As RemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RemitoReturnType)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarRemitoImporteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' ConsultarRemitoImporteReturnType is used only by this args class among those defined
        ''' here.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarRemitoImporteReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarRemitoImporteReturnType)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Like the others, this class reads only element 0 of results, so any further values in the
    ''' array are ignored.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarReceptoresValidosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As consultarReceptoresValidosReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),consultarReceptoresValidosReturnType)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each completion delegate takes the sender and its operation's own args type. A handler must
    ''' match this signature, or use Visual Basic relaxed delegate conversion with a broader
    ''' parameter type such as AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub dummyCompletedEventHandler(ByVal sender As Object, ByVal e As dummyCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub generarRemitoCompletedEventHandler(ByVal sender As Object, ByVal e As generarRemitoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub autorizarRemitoCompletedEventHandler(ByVal sender As Object, ByVal e As autorizarRemitoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub anularRemitoCompletedEventHandler(ByVal sender As Object, ByVal e As anularRemitoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub emitirRemitoCompletedEventHandler(ByVal sender As Object, ByVal e As emitirRemitoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub registrarRecepcionCompletedEventHandler(ByVal sender As Object, ByVal e As registrarRecepcionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub modificarViajeCompletedEventHandler(ByVal sender As Object, ByVal e As modificarViajeCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub informarContingenciaCompletedEventHandler(ByVal sender As Object, ByVal e As informarContingenciaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarUltimoRemitoEmitidoCompletedEventHandler(ByVal sender As Object, ByVal e As consultarUltimoRemitoEmitidoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarRemitoCompletedEventHandler(ByVal sender As Object, ByVal e As consultarRemitoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarTiposComprobanteCompletedEventHandler(ByVal sender As Object, ByVal e As consultarTiposComprobanteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarTiposEstadoCompletedEventHandler(ByVal sender As Object, ByVal e As consultarTiposEstadoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarTiposCategoriaReceptorCompletedEventHandler(ByVal sender As Object, ByVal e As consultarTiposCategoriaReceptorCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarTiposCategoriaEmisorCompletedEventHandler(ByVal sender As Object, ByVal e As consultarTiposCategoriaEmisorCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarTiposContingenciaCompletedEventHandler(ByVal sender As Object, ByVal e As consultarTiposContingenciaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarCodigosDomicilioCompletedEventHandler(ByVal sender As Object, ByVal e As consultarCodigosDomicilioCompletedEventArgs)

    ''' <summary>
    ''' From here on, each delegate pairs with one args class defined earlier in this file, in the
    ''' same order: thirteen in all, from consultarPuntosEmision to consultarReceptoresValidos.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarPuntosEmisionCompletedEventHandler(ByVal sender As Object, ByVal e As consultarPuntosEmisionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarTiposCarneCompletedEventHandler(ByVal sender As Object, ByVal e As consultarTiposCarneCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarGruposCarneCompletedEventHandler(ByVal sender As Object, ByVal e As consultarGruposCarneCompletedEventArgs)

    ''' <summary>
    ''' The three remitos-query delegates differ only in their args type. Because each args class
    ''' wraps the same ConsultarRemitosReturnType, their handlers can pass e.Result to one shared
    ''' routine after checking e.Error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarRemitosEmisorCompletedEventHandler(ByVal sender As Object, ByVal e As consultarRemitosEmisorCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarRemitosAutorizadorCompletedEventHandler(ByVal sender As Object, ByVal e As consultarRemitosAutorizadorCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarRemitosReceptorCompletedEventHandler(ByVal sender As Object, ByVal e As consultarRemitosReceptorCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarEstadosRemitoCompletedEventHandler(ByVal sender As Object, ByVal e As consultarEstadosRemitoCompletedEventArgs)

    ''' <summary>
    ''' Handlers for the three remito-generating operations likewise differ only in args type; each
    ''' e.Result is a RemitoReturnType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub generarRemitoRecNoCategCompletedEventHandler(ByVal sender As Object, ByVal e As generarRemitoRecNoCategCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarProvinciasCompletedEventHandler(ByVal sender As Object, ByVal e As consultarProvinciasCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub generarRemitoRecNoCategImporteCompletedEventHandler(ByVal sender As Object, ByVal e As generarRemitoRecNoCategImporteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub generarRemitoImporteCompletedEventHandler(ByVal sender As Object, ByVal e As generarRemitoImporteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarRemitoImporteCompletedEventHandler(ByVal sender As Object, ByVal e As consultarRemitoImporteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub consultarReceptoresValidosCompletedEventHandler(ByVal sender As Object, ByVal e As consultarReceptoresValidosCompletedEventArgs)

    ''' <summary>
    ''' XmlSerializer writes and reads these members by name, so ACE, ACP and NAC are the exact wire
    ''' texts. Renaming a member or changing its case breaks both directions, and a reply with any
    ''' other text makes deserialization throw InvalidOperationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Enum EstadoRecepcionSimpleType
        ''' <summary>
        ''' ACE is member 0, so a field of this type that is never assigned holds ACE and is
        ''' serialized as ACE.
        ''' </summary>
        ACE
        ACP
        NAC
    End Enum

    ''' <summary>
    ''' Two members, A = 0 and R = 1, so the default of an unassigned value is A.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Enum AutorizacionSimpleType
        A
        R
    End Enum

    ''' <summary>
    ''' PEN is 0 here, while ACE is 0 in EstadoRecepcionSimpleType. Converting between the two enums
    ''' with CType goes by number: EstadoRecepcionSimpleType.ACE becomes PEN and ACP (1) becomes
    ''' ACE. [Enum].Parse on the member name keeps ACE as ACE.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Enum EstadoAutorizacionSimpleType
        ''' <summary>
        ''' An unassigned value defaults to PEN, member 0. Reordering members changes that default
        ''' and any numbers already stored.
        ''' </summary>
        PEN
        ACE
        ''' <summary>
        ''' NAC has value 2 in both this enum and EstadoRecepcionSimpleType, so it is the only
        ''' member that keeps its name under a numeric CType between them.
        ''' </summary>
        NAC
    End Enum
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Partial Public Class DomicilioOrigenSimpleType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Partial Public Class DomicilioDestinoSimpleType
    End Class
End Namespace
