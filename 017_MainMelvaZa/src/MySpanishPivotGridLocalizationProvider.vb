''' <summary>
''' The Spanish texts of the pivot grid that FrmCubos sets for the whole program; a text it does not
''' translate keeps the grid's own.
''' </summary>
Public Class MySpanishPivotGridLocalizationProvider
    Inherits Telerik.WinControls.UI.PivotGridLocalizationProvider

    Public Overrides Function GetLocalizedString(id As String) As String
        Select Case id
            Case "GrandTotal" : Return "Total general"
            Case "Total" : Return "Total"
            Case "Values" : Return "Valores"
            Case "Sum" : Return "Suma"
            Case "Count" : Return "Cantidad"
            Case "Average" : Return "Promedio"
            Case "Min" : Return "Mínimo"
            Case "Max" : Return "Máximo"
            Case Else : Return MyBase.GetLocalizedString(id)
        End Select
    End Function

End Class
