Partial Public Class FrmPreparaControl

    ''' <summary>The empty text the fields are cleared to and that messages carry when they have nothing more to say.</summary>
    Private Const NNCadena As String = ""
    Private Const NCadena As String = ""

    ''' <summary>The separator between an expiry date and a name in the readings' text.</summary>
    Private Const SepDec As String = " - "

    ''' <summary>The modes of the screen: reading with the scanner, or editing the packages by hand.</summary>
    Private NotInheritable Class Estados
        Public Const Interfaz_Usuario As String = "Interfaz"
        Public Const Edicion_Manual As String = "Manual"
    End Class

    ''' <summary>What BEStock.GrabarBultos returns when the packages were saved.</summary>
    Private NotInheritable Class DBResultados
        Public Const OK As String = "OK"
    End Class

End Class
