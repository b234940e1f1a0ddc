''' <summary>
''' The notice window of the program, one for the whole session; the sales form takes it after
''' saving a voucher.
''' </summary>
Public NotInheritable Class PopupMessage

    Private Shared instancia_ As PopupMessage

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property GetInstance As PopupMessage
        Get
            If instancia_ Is Nothing Then instancia_ = New PopupMessage
            Return instancia_
        End Get
    End Property

End Class
