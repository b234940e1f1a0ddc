Partial Class FrmDBCheck
    Inherits BaseForms.FrmBase

    ' Names of the buttons.
    Private Const btnMostrarDif As String = "MostrarDif"
    ''' <summary>
    ''' Each of these constants is the name of a button on the form and reads the same as its name.
    ''' </summary>
    Private Const btnReparar As String = "Reparar"
    Private Const btnCancelar As String = "Cancelar"
    Private Const btnSalir As String = "Salir"

    ' Marks in the scripts of the check, and texts of the messages.
    Private Const GO_TABLE As String = "CREATE TABLE "
    ''' <summary>
    ''' GO_ holds a carriage return and line feed, not the word GO.
    ''' </summary>
    Private Const GO_ As String = vbCrLf
    ''' <summary>
    ''' These texts are shown to the user as message titles, questions and results of the check.
    ''' </summary>
    Private Const MSG_HAY_DIFS As String = "Hay diferencias"
    Private Const MSG_ACTUALIZAR_BASE As String = "Actualizar base"
    Private Const MSG_REGINFO As String = "Estructura de la base"
    Private Const MSG_TITLE_CONF As String = "Confirmación"
    Private Const MSG_CORRECCION As String = "¿Desea aplicar las correcciones a la base?"
    Private Const MSG_CORRECCION_FIN As String = "Se aplicaron las correcciones."
    Private Const MSG_CORRECCION_EMPTY As String = "No hay correcciones para aplicar."
    ''' <summary>
    ''' This text ends with a line break, so anything appended after it starts on a new line, one
    ''' script after the heading.
    ''' </summary>
    Private Const MSG_CORRECCION_SQL As String = "Scripts pendientes:" & vbCrLf

End Class
