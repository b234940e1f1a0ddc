Namespace BaseForms
''' <summary>
''' Grid of Grilla: a Krypton grid where Enter can move to the next cell as Tab does, separately for a
''' read-only grid (EnterComoTABConsulta) and an editable one (EnterComoTABEdicion).
''' </summary>
Public Class CustomDataGridView
    Inherits Krypton.Toolkit.KryptonDataGridView

    Public Property EnterComoTABConsulta As Boolean
    Public Property EnterComoTABEdicion As Boolean

    Private Function EnterComoTab() As Boolean
        Return If(Me.ReadOnly, EnterComoTABConsulta, EnterComoTABEdicion)
    End Function

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        If (keyData And Keys.KeyCode) = Keys.Enter AndAlso EnterComoTab() Then
            Return Me.ProcessTabKey(keyData)
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
        If e.KeyCode = Keys.Enter AndAlso EnterComoTab() Then
            Return Me.ProcessTabKey(e.KeyData)
        End If
        Return MyBase.ProcessDataGridViewKey(e)
    End Function

End Class
End Namespace
