Namespace BaseForms
Partial Public Class FrmBase

    ''' <summary>
    ''' What the information line of the status bar shows when the form loads.
    ''' </summary>
    Public Enum TipoBarraDeEstado
        SiRegistrosAlCargar = 1
    End Enum

End Class
End Namespace
