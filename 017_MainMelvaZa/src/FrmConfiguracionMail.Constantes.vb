Partial Public Class FrmConfiguracionMail
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' The table class of the parameters, with the codes of the OAuth mail parameters (at most ten
    ''' characters, the length of CODIGO_) and the names of the panel fields that show them.
    ''' </summary>
    Public Class PARAMETROS
        Inherits SylaVel.PARAMETROS

        ''' <summary>
        ''' Each of these three codes is exactly ten characters, the full width of CODIGO_, so a
        ''' longer code would not fit.
        ''' </summary>
        Public Const CORREO_OAUTH As String = "CORREOAUTH"
        Public Const TOKEN_GMAIL As String = "TOKENGMAIL"
        Public Const TOKEN_OUTLOOK As String = "TOKENOUTLK"

        ''' <summary>
        ''' Names of the panel fields for the OAuth values; unlike the codes above they are not held
        ''' to ten characters, e.g. "SECRETO_CLIENTE" has fifteen.
        ''' </summary>
        Public Const CORREO_OAUTH_ID_CLIENTE As String = "ID_CLIENTE"
        Public Const CORREO_OAUTH_SECRETO_CLIENTE As String = "SECRETO_CLIENTE"
        Public Const CORREO_OAUTH_OUTLOOK_TENANT_ID As String = "TENANT_ID"
        Public Const CORREO_OAUTH_PUERTO As String = "PUERTO"
        Public Const CORREO_OAUTH_OUTLOOK_REDIRECT_URI As String = "REDIRECT_URI"
        ''' <summary>
        ''' The constant's name and its value differ: the field it names is "SMTP_USERNAME".
        ''' </summary>
        Public Const CORREO_OAUTH_OUTLOOK_SMTP_AUTH_RAW_VALUE As String = "SMTP_USERNAME"
        Public Const CORREO_OAUTH_OUTLOOK_SMTP_SSL_ENABLED As String = "SSL_ENABLED"
        ''' <summary>
        ''' The field names are the values: CORREO_OAUTH_TOKEN_EXPORACION holds "TOKEN_EXPIRACION"
        ''' and CORREO_OAUTH_TOKEN_VEMCIMIENTO holds "TOKEN_VENCIMIENTO".
        ''' </summary>
        Public Const CORREO_OAUTH_TOKEN_ACCESO As String = "TOKEN_ACCESO"
        Public Const CORREO_OAUTH_TOKEN_REFRESH As String = "TOKEN_REFRESH"
        Public Const CORREO_OAUTH_TOKEN_EMISION As String = "TOKEN_EMISION"
        Public Const CORREO_OAUTH_TOKEN_EXPORACION As String = "TOKEN_EXPIRACION"
        Public Const CORREO_OAUTH_TOKEN_VEMCIMIENTO As String = "TOKEN_VENCIMIENTO"

        ''' <summary>
        ''' Hands the environment straight to the base table class; nothing else is set up here.
        ''' </summary>
        Public Sub New(ENr As SylaVel.Entorno)
            MyBase.New(ENr)
        End Sub
    End Class

    ''' <summary>Names of the option buttons; BTNACEPTAR is the accept button of the general bar.</summary>
    Private NotInheritable Class PBTNS
        ''' <summary>
        ''' The values are the button names, and they differ from the constant names: BTNAGREGAR is
        ''' the "SolicitarToken" button and BTNELIMINAR the "Guardar" one.
        ''' </summary>
        Public Const BTNAGREGAR As String = "SolicitarToken"
        Public Const BTNMODIFICAR As String = "Modificar"
        Public Const BTNELIMINAR As String = "Guardar"
        Public Const BTNACEPTAR As String = "Aceptar"
    End Class

    ''' <summary>
    ''' Names of background steps; each value is distinct, so one step can be told from another by
    ''' its string.
    ''' </summary>
    Private NotInheritable Class ASINCRONICO
        Public Const Consultar As String = "CONSULTAR"
        Public Const ObtenerTokenGmail As String = "TOKEN_GMAIL"
        Public Const ObtenerTokenOutlook As String = "TOKEN_OUTLOOK"
    End Class

    Private NotInheritable Class CMOAUT
        Public Const SERVIDOR_OAUTH As String = "SERVIDOR_OAUTH"
    End Class

    Private NotInheritable Class ARCHIVOS
        Public Const ENDESARROLLO As String = "Token"
    End Class

    ''' <summary>
    ''' Texts shown after saving, after an account is authorized, and to ask before saving changes.
    ''' </summary>
    Private NotInheritable Class MENSAJES
        Public Const LISTO_GUARDADO As String = "La configuración se guardó."
        Public Const LISTO_CAMBIOS_EXITOSOS As String = "La cuenta quedó autorizada."
        Public Const PREGUNTAR_GUARDAR_CAMBIOS As String = "¿Desea guardar los cambios?"
    End Class

    ''' <summary>
    ''' The form's title and description, then three texts whose wording differs from their constant
    ''' names, e.g. DIALOGO_GMAIL_INFO reads "Guardar configuración".
    ''' </summary>
    Private NotInheritable Class INFORMACION
        Public Const GENERAL_TITULO As String = "Correo con OAuth"
        Public Const GENERAL_DESCRIPCION As String = "Configuración de correo"
        Public Const DIALOGO_GMAIL_INFO As String = "Guardar configuración"
        Public Const DIALOGO_OUTLOOK_INFO As String = "Modificar configuración"
        Public Const SMTP_INFO As String = "Solicitar token"
    End Class

End Class
