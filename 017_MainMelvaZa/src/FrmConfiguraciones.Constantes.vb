Imports System.Runtime.CompilerServices
Imports BaseForms

Partial Public Class FrmConfiguraciones
    Inherits FrmBase

    ''' <summary>A button of a bar: its name and its caption.</summary>
    Private NotInheritable Class Boton
        ''' <summary>
        ''' Both fields are ReadOnly and set only in the constructor, so a Boton never changes once
        ''' created.
        ''' </summary>
        Public ReadOnly Nombre As String
        Public ReadOnly Titulo As String
        Public Sub New(sNombre As String, sTitulo As String)
            Nombre = sNombre
            Titulo = sTitulo
        End Sub
    End Class

    ''' <summary>
    ''' Shared, so every instance of the form uses these same Boton objects; the first argument is
    ''' the name, the second the caption.
    ''' </summary>
    Private Shared ReadOnly BT_EXPORTAR As New Boton("EXPORTAR", "Exportar")
    Private Shared ReadOnly BT_IMPORTAR As New Boton("IMPORTAR", "Importar")
    Private Shared ReadOnly BT_SINCRONIZAR As New Boton("SINCRONIZAR", "Sincronizar")
    Private Shared ReadOnly BT_ELIMINAR_LOCAL As New Boton("ELIMINAR_LOCAL", "Eliminar local")
    Private Shared ReadOnly BTsalir As New Boton("SALIR", "Salir")
    ''' <summary>
    ''' Unlike the buttons above, these two are per-instance fields.
    ''' </summary>
    Private ReadOnly BT_IMPORTAR_confirmar As New Boton("IMPORTAR_CONFIRMAR", "Confirmar")
    Private ReadOnly BTcancelar_Importar As New Boton("IMPORTAR_CANCELAR", "Cancelar")

    ' Groups of the bars' buttons and of the grids.
    Private Const G_Agrupacion As String = "GRUPO"
    ''' <summary>
    ''' Each value begins with a digit and a dot; G_Importacion and G_ImportacionLocal share the
    ''' prefix "1." and differ only after it.
    ''' </summary>
    Private Const G_Importacion As String = "1.EXPORTAR"
    Private Const G_ImportacionLocal As String = "1.IMPORTAR"
    Private Const G_Sincronizar As String = "2.SINCRONIZAR"
    Private Const G_EliminarLocal As String = "3.ELIMINAR"

    ' Columns of the configurations of the portal (Ent.Config.ObtenerConfigPortal).
    Private Const tId As String = "id"
    ''' <summary>
    ''' tAdjunto holds "valor", the same text as Json.JsonData, so the value column and the file key
    ''' share one name.
    ''' </summary>
    Private Const tAdjunto As String = "valor"
    Private Const DP_nombre As String = "nombre"
    Private Const DP_TipoConfig As String = "grupo"
    ''' <summary>
    ''' DP_detalle holds "numgru", the group number column.
    ''' </summary>
    Private Const DP_detalle As String = "numgru"
    Private Const DP_esVIrtual As String = "esvirtual"
    Private Const DP_fecha As String = "fecha"
    Private Const DP_hora As String = "hora"
    Private Const DP_deviceId As String = "deviceid"
    Private Const DP_userConfig As String = "usuario"
    ''' <summary>
    ''' Unlike the constants around them, these two are ReadOnly instance fields.
    ''' </summary>
    Private ReadOnly DP_grupoConfig As String = "GRUPOCONFIG"
    Private ReadOnly DIA_Importar_pre As String = "IMPORTAR_PRE"

    ''' <summary>The columns of the configuration grids.</summary>
    Friend NotInheritable Class Db
        ''' <summary>
        ''' Db.tId is "numtip", not the form's own tId ("id"); inside Db the name refers to this
        ''' one.
        ''' </summary>
        Public Const tId As String = "numtip"
        ''' <summary>
        ''' Qualified with the form's name because, unqualified, tAdjunto here would refer to this
        ''' constant itself.
        ''' </summary>
        Public Const tAdjunto As String = FrmConfiguraciones.tAdjunto
        Friend NotInheritable Class Grupo
            ''' <summary>
            ''' Campo is the column's name and Titulo the header shown for it.
            ''' </summary>
            Public Const Campo As String = "grupo"
            Public Const Titulo As String = "Grupo"
        End Class
    End Class

    ''' <summary>Keys of each entry of an exported configuration file.</summary>
    Private NotInheritable Class Json
        ''' <summary>
        ''' Each entry of the file carries two keys, "tipo" and "valor".
        ''' </summary>
        Public Const JsonTable As String = "tipo"
        Public Const JsonData As String = "valor"
    End Class

    ''' <summary>Titles of the two configuration grids.</summary>
    Private NotInheritable Class Tablas
        Public Const Config As String = "Configuración del portal"
        Public Const ConfigLocal As String = "Configuración local"
    End Class

    Private NotInheritable Class Titulos
        Public Const ATENCION As String = "Atención"
        Public Const INFORMACION As String = "Información"
    End Class

    Private Const calcularTotales As String = "DETALLE"
    Private Const ACT006_guardandoDatos As String = "Consultando la configuración..."
    ''' <summary>
    ''' File dialog filters made of description and pattern pairs separated by "|"; the import
    ''' filter adds an all-files option.
    ''' </summary>
    Private Const Archivo_JSON As String = "Configuración (*.json)|*.json"
    Private Const Archivo_JSON_Import As String = "Configuración (*.json)|*.json|Todos los archivos (*.*)|*.*"
    ''' <summary>
    ''' The extension without its dot.
    ''' </summary>
    Private Const ExtensionJson As String = "json"
    Private Const errSeleccioneImportarConfig As String = "Seleccione el archivo de configuración a importar."
    Private Const jsonConvertNoDeserealizado As String = "El archivo no tiene una configuración."
    Private Const msj_configInicialesNoEncontradas As String = "No se encontraron las configuraciones del portal."

End Class

''' <summary>The columns of the configuration grids, as each grid reads them (grilla.Db).</summary>
Friend Module GrillaConfiguraciones
    ''' <summary>
    ''' Marked as an extension, so it is called on a grid as grilla.Db().
    ''' </summary>
    <Extension()>
    Friend Function Db(g As Grilla) As FrmConfiguraciones.Db
        Return Nothing
    End Function
End Module
