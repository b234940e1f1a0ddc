Namespace BaseForms
Partial Public Class FrmBase

    ' Separators of the form parameters, names and captions of the base form.
    Private Const GS As String = ","
    ''' <summary>
    ''' Being Private Const, these values are fixed at compile time and reachable from every partial
    ''' file of FrmBase, but not from forms that inherit it.
    ''' </summary>
    Private Const US As String = ":"
    Private Const SP1 As String = " "
    Private Const APARTIRDE As String = ""
    Private Const F_NUMERO As String = "NUMERO_"
    Private Const FRMSABIO As String = "FrmMainSabio"
    Private Const NameFrmQueryMaker As String = "FrmQueryMaker"
    Private Const NameFrmEstructuras As String = "FrmEstructuras"
    Private Const TITULO_ATENCION As String = "Atención"
    Private Const TITULO_ERROR As String = "Error"
    Private Const TITULO_SERVICIO_CORTADO As String = "Servicio cortado"
    Private Const NO_TIENE_PERMISOS As String = "No tiene permisos"
    Private Const PROCESO_CANCELADO As String = "Proceso cancelado"
    Private Const PROCESO_FINALIZADO As String = "Proceso finalizado"
    Private Const PREPARAR As String = "Preparar"
    ''' <summary>
    ''' The trailing space in this and the next message lets text be appended directly after it.
    ''' </summary>
    Private Const EXCEPCION_EN_PROCESO As String = "Excepción en proceso "
    Private Const EXCEPCION_FINALIZACION_PROCESO As String = "Excepción en finalización de proceso "
    Private Const MSG_ERROR_AL_CREAR_INSTANCIAS As String = "Error al crear instancias"
    Private Const NO_EXISTE_EXPORTACION As String = "No existe exportación"
    Private Const NO_EXISTEN_TIPOS_DE_COMPROBANTES As String = "No existen tipos de comprobantes"
    ''' <summary>
    ''' Changing a caption here changes every use of it inside FrmBase.
    ''' </summary>
    Private Const LBL_BW1_SI As String = "Si"
    Private Const LBL_BW1_NO As String = "No"

    ''' <summary>Separator between an address and its locality on one line.</summary>
    Public Const CHR_BARRA As String = " / "

    ' States of the information line of the status bar.
    Public Enum enumEstado_Info
        ''' <summary>
        ''' Disponible is pinned to 0, the default of any enum, so a field of this type that was
        ''' never assigned reads as Disponible.
        ''' </summary>
        Disponible = 0
    End Enum

End Class
End Namespace
