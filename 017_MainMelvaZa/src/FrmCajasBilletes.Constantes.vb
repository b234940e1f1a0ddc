Partial Public Class FrmCajasBilletes

    ''' <summary>
    ''' Caption of the processing state, a fixed text with no placeholders to fill.
    ''' </summary>
    Private Const Estado_Procesando As String = "Billetes de caja"

End Class
