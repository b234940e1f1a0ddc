' Six event-argument types carry the outcome of asynchronous parameter-lookup calls back to their
' completion handlers. Each one receives the raw object array produced when a call finishes,
' together with any exception, the cancellation flag and the caller's state token, and passes the
' last three to AsyncCompletedEventArgs. Reading Result first lets the base class rethrow a
' recorded error or report cancellation, and only then casts the first array slot to the response
' type for that operation. The classes share no state and differ only in that response type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSFEv1

    ''' <summary>
    ''' This class sets the pattern that the five classes below repeat, with Result typed as
    ''' OpcionalTipoResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposOpcionalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the call's return values in order, and only slot 0 is ever read, so a Nothing or
        ''' empty array makes Result throw NullReferenceException or IndexOutOfRangeException.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend limits construction to this assembly; the array reference is stored without a
        ''' copy, so any later change the creator makes to it shows through Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As OpcionalTipoResponse
            Get
                ' When Error is set this throws TargetInvocationException wrapping that error, and
                ' when Cancelled is true it throws InvalidOperationException, so a handler must
                ' check Error and Cancelled before touching Result.
                Me.RaiseExceptionIfNecessary
                ' Throws InvalidCastException if slot 0 holds another type; a Nothing slot simply
                ' yields Nothing.
                Return CType(Me.results(0),OpcionalTipoResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Follows the same pattern, with Result typed as ConceptoTipoResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposConceptoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ConceptoTipoResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConceptoTipoResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Follows the same pattern, with Result typed as FEPtoVentaResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetPtosVentaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEPtoVentaResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEPtoVentaResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Follows the same pattern, with Result typed as CbteTipoResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposCbteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As CbteTipoResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CbteTipoResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Follows the same pattern, with Result typed as DocTipoResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposDocCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DocTipoResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DocTipoResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Follows the same pattern, with Result typed as FEPaisResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposPaisesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEPaisResponse
            Get
                ' As in every class here, this check must stay ahead of the cast, or a failed call
                ' would surface as a cast or index error instead of its real cause.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEPaisResponse)
            End Get
        End Property
    End Class

End Namespace
