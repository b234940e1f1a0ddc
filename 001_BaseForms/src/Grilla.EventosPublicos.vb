' Declares the public events through which the Grilla user control, derived from UserControl,
' notifies the forms that host it.
Imports Aho_Corasick
Imports Comunes.clsUtiles
Imports ExcelLibrary
Imports System.Data.SqlClient
Imports Telerik.WinControls.UI



Namespace BaseForms
Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Each of these events uses its own named delegate type rather than a generic EventHandler, so
    ''' a handler attached with AddHandler or Handles must match that delegate's exact signature.
    ''' Renaming an event or changing its delegate changes the control's public contract for every
    ''' form that subscribes.
    ''' </summary>
    Public Event CeldaEntro As CeldaEntroEventHandler
    Public Event CeldaDejo As CeldaDejoEventHandler
    Public Event CeldaDobleClick As CeldaDobleClickEventHandler
    Public Event ValidaCelda As ValidaCeldaEventHandler
    Public Event ValidandoFila As ValidandoFilaEventHandler
    Public Event FilaValidada As FilaValidadaEventHandler
    Public Event BorrandoFila As BorrandoFilaEventHandler
    Public Event FilaBorrada As FilaBorradaEventHandler
    Public Event ValidaCeldaAntes As ValidaCeldaAntesEventHandler
    Public Event PresionoEnter As PresionoEnterEventHandler
    Public Event CambioFilaSeleccionada As CambioFilaSeleccionadaEventHandler
    Public Event DobleClick As DobleClickEventHandler
    Public Event CheckClick As CheckClickEventHandler
    Public Event BotonClick As BotonClickEventHandler
    ''' <summary>
    ''' SelectionChanged and RowPostPaint are declared here as Grilla's own events, so a form
    ''' subscribes to them on the Grilla instance itself.
    ''' </summary>
    Public Event SelectionChanged As SelectionChangedEventHandler
    Public Event CeldaValidada As CeldaValidadaEventHandler
    Public Event Ordenada As OrdenadaEventHandler
    Public Event ControlClick As ControlClickEventHandler
    Public Event FormatoDeCelda As FormatoDeCeldaEventHandler
    Public Event GroupClick As GroupClickEventHandler
    Public Event EvaluaFilaAOcultar As EvaluaFilaAOcultarEventHandler
    Public Event BotonDerecho As BotonDerechoEventHandler
    Public Event FilaAgregada As FilaAgregadaEventHandler
    Public Event RowPostPaint As RowPostPaintEventHandler

End Class
End Namespace
