' Carries the outcome of four asynchronous web service operations to the handlers of their
' completion events. Each class passes the exception, the cancellation flag and the caller's state
' to AsyncCompletedEventArgs and keeps the object array it was given. Reading Result first checks
' the stored error and cancellation state, then casts the array's first element to that
' operation's response type. Handlers should therefore catch exceptions around Result rather than
' assume it always returns.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSFEXv1
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetLast_IDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array may hold more than one value, but Result reads only index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can create these args; the base class keeps the
        ''' exception, the cancelled flag and userState, which RaiseExceptionIfNecessary inspects
        ''' later.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As FEXResponse_LastID
            Get
                ' Throws InvalidOperationException if the call was cancelled, or a
                ' TargetInvocationException wrapping the stored exception if it failed, so a
                ' failed call never reaches the cast.
                Me.RaiseExceptionIfNecessary
                ' A mismatched element type raises InvalidCastException; a Nothing element returns
                ' Nothing.
                Return CType(Me.results(0),FEXResponse_LastID)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_PtoVentaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Works like FEXGetLast_IDCompletedEventArgs; only the response type differs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As FEXResponse_PtoVenta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEXResponse_PtoVenta)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXCheck_PermisoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As FEXResponse_CheckPermiso
            Get
                ' The check comes before the cast so that a failed call surfaces as its own
                ' exception and not as a cast or index fault.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEXResponse_CheckPermiso)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_OpcionalesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As FEXResponse_Opc
            Get
                Me.RaiseExceptionIfNecessary
                ' An empty results array would make this index throw IndexOutOfRangeException.
                Return CType(Me.results(0),FEXResponse_Opc)
            End Get
        End Property
    End Class
    
End Namespace
