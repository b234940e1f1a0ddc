' Stand-in for the AvisosSistema resource file, which the repository does not hold: the texts of the chat window.
Namespace Global.Resources

    ''' <summary>
    ''' Every member is a Shared ReadOnly property whose getter returns a fixed literal, so reading
    ''' one has no side effect and a name always gives the same text. Members holding {n} are format
    ''' strings for String.Format, and the Patron members are regular-expression patterns.
    ''' </summary>
    Friend NotInheritable Class AvisosSistema

        ''' <summary>
        ''' Sistema_SabioIA_UrlInvalida names this prefix and the one in Entorno_TipoHttps in its
        ''' message, so changing either scheme here without that text leaves the message out of
        ''' step.
        ''' </summary>
        Friend Shared ReadOnly Property Entorno_TipoHttp As String
            Get
                Return "http://"
            End Get
        End Property

        Friend Shared ReadOnly Property Entorno_TipoHttps As String
            Get
                Return "https://"
            End Get
        End Property

        ''' <summary>
        ''' Custom .NET time format: HH is the 24-hour clock, so 2:05:09 PM formats as 14:05:09. The
        ''' form hh would give 02:05:09 with no AM/PM marker.
        ''' </summary>
        Friend Shared ReadOnly Property GeneralHora As String
            Get
                Return "HH:mm:ss"
            End Get
        End Property

        Friend Shared ReadOnly Property GeneralVacio As String
            Get
                Return ""
            End Get
        End Property

        Friend Shared ReadOnly Property Media_App_ApiKey As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' A header name rather than a key value; HTTP compares header names without regard to
        ''' case.
        ''' </summary>
        Friend Shared ReadOnly Property Media_App_ApiKeyAfip As String
            Get
                Return "X-Api-Key"
            End Get
        End Property

        ''' <summary>
        ''' The MIME media type of JSON, the form a Content-Type or Accept header value takes.
        ''' </summary>
        Friend Shared ReadOnly Property Media_App_Json_Formato As String
            Get
                Return "application/json"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ConectandoServidor As String
            Get
                Return "Conectando con el servidor..."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ConfirmarLimpiarHistorial As String
            Get
                Return "¿Desea borrar la conversación?"
            End Get
        End Property

        ''' <summary>
        ''' One placeholder, so String.Format with this text and no argument throws FormatException
        ''' because nothing fills index 0.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_DetalleError As String
            Get
                Return "Detalle: {0}"
            End Get
        End Property

        ''' <summary>
        ''' Two placeholders. With 14:05:09 from GeneralHora's format as the first argument and
        ''' Sistema_SabioIA_RemitenteUsuario as the second, the result is [14:05:09] Usted: .
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_EncabezadoMensaje As String
            Get
                Return "[{0}] {1}:"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_EnviandoMensaje As String
            Get
                Return "Enviando el mensaje..."
            End Get
        End Property

        ''' <summary>
        ''' Needs two arguments. With only one, {1} has no value and String.Format throws
        ''' FormatException; arguments beyond the second are ignored.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_ErrorHttp As String
            Get
                Return "Error HTTP: {0} {1}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ErrorInterno As String
            Get
                Return "Error interno: {0}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ErrorJson As String
            Get
                Return "La respuesta no es JSON válido: {0}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ErrorJsonDetalle As String
            Get
                Return "Respuesta: {0}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ErrorProcesarMensaje As String
            Get
                Return "Error al procesar el mensaje: {0}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ErrorProcesarMensajeDefault As String
            Get
                Return "No se pudo procesar el mensaje."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ErrorRespuestaServidor As String
            Get
                Return "El servidor respondió con un error: {0}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_EstadoListo As String
            Get
                Return "Listo"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_MensajeBienvenida As String
            Get
                Return "Bienvenido. Escriba su consulta y presione Enviar."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_MensajeConectadoExitoso As String
            Get
                Return "Conectado: {0}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_MensajeError As String
            Get
                Return "Error: {0}"
            End Get
        End Property

        ''' <summary>
        ''' Has two placeholders like Sistema_SabioIA_ErrorHttp, so it also needs two format
        ''' arguments.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_MensajeErrorConexion As String
            Get
                Return "Error de conexión: {0} {1}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_MensajeLimpioCorrectamente As String
            Get
                Return "Se borró la conversación."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_MensajeProbandoConexion As String
            Get
                Return "Probando la conexión con {0}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ModeloRequerido As String
            Get
                Return "Modelo requerido"
            End Get
        End Property

        ''' <summary>
        ''' Matches three backticks plus any run of ASCII letters right after them, including none.
        ''' With Regex.Replace and Sistema_SabioIA_ReemplazoFormatoLenguaje, the text ```vbnet
        ''' becomes ``` and a bare ``` stays ```. A digit or symbol ends the run, so ```c# becomes
        ''' ```#.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_PatronBloqueCodigoLenguaje As String
            Get
                Return "```[a-zA-Z]*"
            End Get
        End Property

        ''' <summary>
        ''' ^ and $ anchor to the whole string unless RegexOptions.Multiline is passed, in which
        ''' case they anchor to each line. The single space after # means ## Title does not match,
        ''' because its second character is # rather than a space.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_PatronEncabezadoH1 As String
            Get
                Return "^# (.+)$"
            End Get
        End Property

        ''' <summary>
        ''' Needs exactly two # before the space, so both ### Title and # Title fail this pattern.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_PatronEncabezadoH2 As String
            Get
                Return "^## (.+)$"
            End Get
        End Property

        ''' <summary>
        ''' (.+) needs at least one character after the space, so a line of just ### and a space
        ''' does not match.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_PatronEncabezadoH3 As String
            Get
                Return "^### (.+)$"
            End Get
        End Property

        ''' <summary>
        ''' The lazy +? stops at the first closing pair, so **a** y **b** gives two matches, a and
        ''' b, where a greedy .+ would give one match spanning a** y **b. The dot does not cross a
        ''' line break unless RegexOptions.Singleline is set.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_PatronNegrita As String
            Get
                Return "\*\*(.+?)\*\*"
            End Get
        End Property

        ''' <summary>
        ''' Lowercase text, so a case-sensitive JSON lookup with it finds contenido but not
        ''' Contenido.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_PropiedadContenido As String
            Get
                Return "contenido"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_PropiedadError As String
            Get
                Return "error"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_PropiedadRespuesta As String
            Get
                Return "respuesta"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_PropiedadSuccess As String
            Get
                Return "success"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ReemplazoFormatoLenguaje As String
            Get
                Return "```"
            End Get
        End Property

        ''' <summary>
        ''' $1 stands for the text captured by the group in Sistema_SabioIA_PatronNegrita. In a
        ''' Regex.Replace replacement, a literal dollar sign would have to be written $$.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_ReemplazoNegrita As String
            Get
                Return "**$1**"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_RemitenteUsuario As String
            Get
                Return "Usted"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_RespuestaRecibida As String
            Get
                Return "Respuesta recibida."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_RespuestaSinContenido As String
            Get
                Return "La respuesta no tiene contenido."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_RespuestaSinFormato As String
            Get
                Return "La respuesta no tiene el formato esperado."
            End Get
        End Property

        ''' <summary>
        ''' The base address goes before /api/mensaje exactly as given. A base of X gives
        ''' X/api/mensaje, while a base ending in a slash, X/, gives X//api/mensaje.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_RutaMensajeApi As String
            Get
                Return "{0}/api/mensaje"
            End Get
        End Property

        ''' <summary>
        ''' Built the same way as Sistema_SabioIA_RutaMensajeApi, so the same trailing-slash rule
        ''' holds.
        ''' </summary>
        Friend Shared ReadOnly Property Sistema_SabioIA_RutaModeloApi As String
            Get
                Return "{0}/api/modelo"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_SeleccioneUnModelo As String
            Get
                Return "Seleccione un modelo."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ServidorDisponible As String
            Get
                Return "Servidor disponible"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ServidorNoDisponible As String
            Get
                Return "Servidor no disponible"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_SistemaNombre As String
            Get
                Return "Sabio IA"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_SistemaRemitente As String
            Get
                Return "Sistema"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_TipoApi As String
            Get
                Return "Tipo: {0}"
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_UrlInvalida As String
            Get
                Return "La dirección debe empezar con http:// o https://."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_UrlVacia As String
            Get
                Return "Ingrese la dirección del servidor."
            End Get
        End Property

        Friend Shared ReadOnly Property Sistema_SabioIA_ValidacionError As String
            Get
                Return "Dato inválido"
            End Get
        End Property

        Friend Shared ReadOnly Property Sugerir_ConfirmacionTitulo As String
            Get
                Return "Confirmación"
            End Get
        End Property

    End Class

End Namespace
