Partial Public Class FrmCanjeCheques

    Private Const CONSULTANDO As String = "Consultando cheques..."
    Private Const GRABAR As String = "GRABAR"
    ''' <summary>Parameter that starts the budget's accounting.</summary>
    Private Const INICONTPRESU As String = "INICONTPRE"
    ''' <summary>
    ''' Title used with the RTA_ messages below, which give one text per outcome of the exchange.
    ''' </summary>
    Private Const TituloMsg As String = "Canje de cheques"
    Private Const ModoMsg As String = "MelvaZa"
    Private Const RTA_CANJE_OK As String = "El canje se grabó correctamente."
    Private Const RTA_CANJE_SIN As String = "No hay cheques marcados para canjear."
    Private Const RTA_CANJE_NEXISTE As String = "El cheque no existe."
    Private Const RTA_CTATE_VAC As String = "Indique la cuenta corriente."

    ''' <summary>Names of the background work (BW1's argument).</summary>
    Private NotInheritable Class Proceso
        ''' <summary>
        ''' Value equals the member name, so Proceso.CONSULTAR and the literal "CONSULTAR" are the
        ''' same key.
        ''' </summary>
        Public Const CONSULTAR As String = "CONSULTAR"
    End Class

End Class
