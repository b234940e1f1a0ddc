Partial Public Class FrmDetAsi

    ''' <summary>Captions of the messages.</summary>
    Private NotInheritable Class SabioMensajes
        Public Const Advertencia As String = "Asientos"
    End Class

End Class
