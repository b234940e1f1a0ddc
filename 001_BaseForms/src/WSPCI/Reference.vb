' Three AsyncCompletedEventArgs subclasses carry the outcome of asynchronous web service calls to
' their completion handlers. Each keeps the raw results array from its Friend constructor, so only
' code in the same assembly can create one, and hands error, cancellation and user state to the
' base class. Reading Result first throws if the call failed or was cancelled, then casts the
' array's first element to that call's return type. Handlers should therefore check Error and
' Cancelled before reading Result.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSPCI
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getPersona_v2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values the call returned; only element 0 is ever read, so a null or empty
        ''' array makes Result fail.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As personaReturn
            Get
                ' Throws, wrapping the stored exception, if the call failed, or throws if it was
                ' cancelled, so the cast below runs only for a completed call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),personaReturn)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class dummyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As dummyReturn
            Get
                ' The same guard as in the other classes, so a dummyReturn is returned only after
                ' it passes.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),dummyReturn)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getPersonaList_v2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As personaListReturn
            Get
                Me.RaiseExceptionIfNecessary
                ' CType fails if element 0 holds an object of another type, while a Nothing
                ' element comes back as Nothing.
                Return CType(Me.results(0),personaListReturn)
            End Get
        End Property
    End Class
    
End Namespace
