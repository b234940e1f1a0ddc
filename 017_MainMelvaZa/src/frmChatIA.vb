' Runs a chat window that sends a typed question to an HTTP service and shows the replies in a
' formatted history box. The user first tests a base URL with btnConectar_Click. Only a successful
' GET enables sending, and EnviarMensajeBasicoAsync then builds its POST address from the URL kept
' in apiBaseUrl. User text, server replies and errors all reach the history through
' AgregarMensaje. It writes a bold header, then passes the body through ProcesarTextoMarkdown and
' AgregarTextoConFormato for light markdown handling. One shared HttpClient carries all requests,
' and its timeout is set when the form loads.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text.Json
Imports System.Text.RegularExpressions
Imports av = Resources.AvisosSistema

Public Class frmChatIA
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Shared by the connection test and every chat request. Its Timeout is set in frmChatIA_Load,
    ''' before any request is sent, because HttpClient rejects Timeout changes once it has started a
    ''' request.
    ''' </summary>
    Private ReadOnly httpClient As New HttpClient()
    ''' <summary>
    ''' Holds the base URL accepted by btnConectar_Click, and btnEnviar_Click refuses to send while
    ''' it is null or empty. It is assigned before the connection test runs, so it keeps the tested
    ''' URL even when that test fails.
    ''' </summary>
    Private apiBaseUrl As String = av.GeneralVacio
    Private ReadOnly modelo As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Usar el modelo configurado por defecto
        modelo = SabioIAConfig.ModeloPorDefecto
    End Sub

#Region "Eventos del Formulario"

    Private Sub frmChatIA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Configurar el cliente HTTP con timeout de la configuración
        httpClient.Timeout = TimeSpan.FromSeconds(SabioIAConfig.TimeoutSegundos)

        ' Mensaje de bienvenida
        AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, av.Sistema_SabioIA_MensajeBienvenida)

        txtMensaje.Focus()
    End Sub

    ''' <summary>
    ''' Enter sends the message, while Shift+Enter is left to the text box. Suppressing the key
    ''' press keeps the Enter itself from reaching txtMensaje.
    ''' </summary>
    Private Sub txtMensaje_KeyDown(sender As Object, e As KeyEventArgs) Handles txtMensaje.KeyDown
        If e.KeyCode = Keys.Return AndAlso Not e.Shift Then
            e.SuppressKeyPress = True
            If Not String.IsNullOrWhiteSpace(txtMensaje.Text) AndAlso btnEnviar.Enabled Then
                ' The handler is called directly, so btnEnviar.Enabled is checked here, and then
                ' the checks inside btnEnviar_Click apply.
                btnEnviar_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As EventArgs) Handles btnLimpiar.Click
        Dim resultado = MessageBox.Show(av.Sistema_SabioIA_ConfirmarLimpiarHistorial,
                                      av.Sugerir_ConfirmacionTitulo,
                                      MessageBoxButtons.YesNo,
                                      MessageBoxIcon.Question)
        ' The history is cleared only on Yes. A confirmation line is written right after Clear, so
        ' this action never leaves the history box empty.
        If resultado = DialogResult.Yes Then
            lstHistorial.Clear()
            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, av.Sistema_SabioIA_MensajeLimpioCorrectamente)
        End If
    End Sub

    ''' <summary>
    ''' Appends one message block: a bold dark-blue header built from the current time and the
    ''' sender, then the processed body, then a blank line. lstHistorial applies SelectionFont and
    ''' SelectionColor to text appended at the caret. So the caret is first moved to the end, and
    ''' each style is set just before the text it must cover.
    ''' </summary>
    Private Sub AgregarMensaje(remitente As String, mensaje As String)
        Dim timestamp As String = DateTime.Now.ToString(av.GeneralHora)

        ' Posicionar cursor al final
        lstHistorial.SelectionStart = lstHistorial.TextLength
        lstHistorial.SelectionLength = 0

        ' Agregar timestamp y remitente en azul
        Dim header As String = String.Format(av.Sistema_SabioIA_EncabezadoMensaje, timestamp, remitente)

        lstHistorial.SelectionFont = New Font(lstHistorial.Font, FontStyle.Bold)
        lstHistorial.SelectionColor = Color.DarkBlue
        lstHistorial.AppendText(header & vbNewLine)

        ' Procesar enriquecimiento de texto markdown basico
        Dim textoProcesado As String = ProcesarTextoMarkdown(mensaje)

        ' Agregar mensaje con formato
        lstHistorial.SelectionFont = lstHistorial.Font
        ' Resetting to the box's own font and to black keeps the body from inheriting the header's
        ' bold dark blue.
        lstHistorial.SelectionColor = Color.Black

        ' Procesar y aplicar formato para texto en negrita (**texto**)
        AgregarTextoConFormato(textoProcesado)

        ' Agregar línea en blanco
        lstHistorial.AppendText(vbNewLine & vbNewLine)

        ' Scroll automático al final
        lstHistorial.SelectionStart = lstHistorial.TextLength
        lstHistorial.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Walks the matches of the bold pattern from left to right. It appends the plain text between
    ''' matches normally and each match's first capture group in bold, so any marker text outside
    ''' that group is dropped. Example: in a 20-character text with one match at index 4 of length
    ''' 8, characters 0 to 3 go in plain and the group in bold. posicionActual becomes 12, and the
    ''' last 8 characters are appended plain after the loop.
    ''' </summary>
    Private Sub AgregarTextoConFormato(texto As String)
        ' Regex para encontrar texto entre asteriscos dobles (**texto**)
        Dim regex As New Regex(av.Sistema_SabioIA_PatronNegrita)
        Dim matches As MatchCollection = regex.Matches(texto)

        Dim posicionActual As Integer = 0

        For Each match As Match In matches
            ' Agregar texto antes del match si existe
            If match.Index > posicionActual Then
                ' Runs only when there is a non-empty gap between the previous position and this
                ' match.
                Dim textoNormal As String = texto.Substring(posicionActual, match.Index - posicionActual)
                lstHistorial.AppendText(textoNormal)
            End If

            ' Aplicar formato negrita al texto entre asteriscos
            lstHistorial.SelectionFont = New Font(lstHistorial.Font, FontStyle.Bold)
            lstHistorial.AppendText(match.Groups(1).Value) ' Solo el texto sin asteriscos
            ' Restoring the normal font right after the bold text keeps the next plain segment
            ' from turning bold.
            lstHistorial.SelectionFont = lstHistorial.Font ' Volver a fuente normal

            posicionActual = match.Index + match.Length
        Next

        ' Agregar el resto del texto si existe
        If posicionActual < texto.Length Then
            lstHistorial.AppendText(texto.Substring(posicionActual))
        End If
    End Sub

    ''' <summary>
    ''' Rewrites heading lines with the bold replacement text, in H3, H2, H1 order. Multiline makes
    ''' any ^ and $ anchors match at each line instead of only at the ends of the whole message. The
    ''' result goes to AgregarTextoConFormato, which bolds only what matches the bold pattern.
    ''' </summary>
    Private Function ProcesarTextoMarkdown(texto As String) As String
        ' Convertir markdown de encabezados a texto en negrita simple
        Dim textoProcesado As String = Regex.Replace(texto, av.Sistema_SabioIA_PatronEncabezadoH3, av.Sistema_SabioIA_ReemplazoNegrita, RegexOptions.Multiline)
        textoProcesado = Regex.Replace(textoProcesado, av.Sistema_SabioIA_PatronEncabezadoH2, av.Sistema_SabioIA_ReemplazoNegrita, RegexOptions.Multiline)
        textoProcesado = Regex.Replace(textoProcesado, av.Sistema_SabioIA_PatronEncabezadoH1, av.Sistema_SabioIA_ReemplazoNegrita, RegexOptions.Multiline)

        ' Convertir formato de bloques de código con indicador de lenguaje al inicio
        Dim patronFormatoLenguaje As String = av.Sistema_SabioIA_PatronBloqueCodigoLenguaje

        ' Singleline lets . cross line breaks, so a code block spanning several lines is a single
        ' match. Each match has the language-format text removed and is trimmed, and the result
        ' takes the place of the original block.
        Return Regex.Replace(textoProcesado, patronFormatoLenguaje, Function(match As Match) match.Value.Replace(av.Sistema_SabioIA_ReemplazoFormatoLenguaje, av.GeneralVacio).Trim(), RegexOptions.Singleline)
    End Function

#End Region

#Region "Gestión de Acciones"

    ''' <summary>
    ''' The message is trimmed, checked, cleared from the input and echoed to the history before the
    ''' request, so the user's text stays visible even if the request fails. Await resumes on the
    ''' form's UI context, so the control updates after it run on the UI thread.
    ''' </summary>
    Private Async Sub btnEnviar_Click(sender As Object, e As EventArgs) Handles btnEnviar.Click
        Dim mensaje As String = txtMensaje.Text.Trim()

        If String.IsNullOrEmpty(mensaje) Then Return
        If String.IsNullOrEmpty(apiBaseUrl) Then
            MessageBox.Show(av.Sistema_SabioIA_SeleccioneUnModelo, av.Sistema_SabioIA_ModeloRequerido, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Limpiar campo de mensaje
        txtMensaje.Text = av.GeneralVacio
        txtMensaje.Focus()

        ' Agregar mensaje del usuario al historial
        AgregarMensaje(av.Sistema_SabioIA_RemitenteUsuario, mensaje)

        ' Enviar al modelo IA usando el chat HTTP
        btnEnviar.Enabled = False
        ' Send stays disabled while the request is pending, which also blocks Enter through the
        ' Enabled check in txtMensaje_KeyDown. So neither the button nor Enter can start a second
        ' chat request meanwhile.
        lblEstado.Text = av.Sistema_SabioIA_EnviandoMensaje

        Try
            Await EnviarMensajeBasicoAsync(mensaje)
        Catch ex As Exception
            ' Most failures are already written to the history inside EnviarMensajeBasicoAsync.
            ' This catch covers anything that escapes it.
            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_ErrorProcesarMensaje, ex.Message))
        Finally
            ' Sending is re-enabled on success and on failure alike.
            btnEnviar.Enabled = True
            lblEstado.Text = av.Sistema_SabioIA_EstadoListo
        End Try
    End Sub

    ''' <summary>
    ''' Checks the URL text in order: first that it is not empty, then that it starts with one of
    ''' the two scheme prefixes. It then stores the URL and probes the model route with a GET, with
    ''' both buttons disabled during the probe. On success only send is re-enabled and connect stays
    ''' disabled. On a failing status or an exception only connect is re-enabled, so another URL can
    ''' be tried.
    ''' </summary>
    Private Async Sub btnConectar_Click(sender As Object, e As EventArgs) Handles btnConectar.Click
        Dim urlApi As String = txtUrlApi.Text.Trim()

        If String.IsNullOrEmpty(urlApi) Then
            MessageBox.Show(av.Sistema_SabioIA_UrlVacia, av.Sistema_SabioIA_ValidacionError, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUrlApi.Focus()
            Return
        End If

        If Not urlApi.StartsWith(av.Entorno_TipoHttps) AndAlso Not urlApi.StartsWith(av.Entorno_TipoHttp) Then
            MessageBox.Show(av.Sistema_SabioIA_UrlInvalida, av.Sistema_SabioIA_ValidacionError, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUrlApi.Focus()
            Return
        End If

        apiBaseUrl = urlApi
        btnConectar.Enabled = False
        btnEnviar.Enabled = False
        lblEstado.Text = av.Sistema_SabioIA_ConectandoServidor

        Try
            Dim rutaModelo As String = String.Format(av.Sistema_SabioIA_RutaModeloApi, apiBaseUrl)
            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_MensajeProbandoConexion, rutaModelo))
            ' A non-success status does not throw here and goes to the Else branch. Network errors
            ' and timeouts land in the Catch.
            Dim response = Await httpClient.GetAsync(rutaModelo)
            If response.IsSuccessStatusCode Then
                lblEstado.Text = av.Sistema_SabioIA_ServidorDisponible
                btnEnviar.Enabled = True

                ' The body is shown in the history as it is, without parsing.
                Dim resultado As String = Await response.Content.ReadAsStringAsync()

                AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, av.Sistema_SabioIA_RespuestaRecibida)
                AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_MensajeConectadoExitoso, resultado))
            Else
                lblEstado.Text = av.Sistema_SabioIA_ServidorNoDisponible
                btnConectar.Enabled = True
                Dim contenido As String = Await response.Content.ReadAsStringAsync()
                AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_MensajeErrorConexion, response.StatusCode, response.ReasonPhrase))
                AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_DetalleError, contenido))
            End If
        Catch ex As Exception
            lblEstado.Text = av.Sistema_SabioIA_ServidorNoDisponible
            btnConectar.Enabled = True
            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_MensajeError, ex.Message))
            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_TipoApi, ex.GetType().Name))
        End Try
    End Sub

#End Region

#Region "Lógica de Conversación"

    ''' <summary>
    ''' Posts the message as JSON with the key header and turns the reply into history entries. A
    ''' reply counts as answered only when the HTTP status is a success and the success property is
    ''' present and true. The shown text then comes from the content property nested inside the
    ''' respuesta property. Failures are written to the history instead of being rethrown.
    ''' </summary>
    Private Async Function EnviarMensajeBasicoAsync(mensaje As String) As Task
        Try
            ' The anonymous type serializes with its property name unchanged, giving a body with a
            ' single Consulta field that holds the message.
            Dim request = New With {.Consulta = mensaje}

            Dim json As String = JsonSerializer.Serialize(request)
            Dim content As New StringContent(json, System.Text.Encoding.UTF8, av.Media_App_Json_Formato)

            ' Definir encabezado
            Dim httpRequestMessage As New HttpRequestMessage(HttpMethod.Post, String.Format(av.Sistema_SabioIA_RutaMensajeApi, apiBaseUrl))
            httpRequestMessage.Content = content
            ' The header is added to this request only, not to httpClient's default headers, so
            ' the GET in btnConectar_Click goes out without it.
            httpRequestMessage.Headers.Add(av.Media_App_ApiKeyAfip, av.Media_App_ApiKey)

            ' Realizar consulta
            Dim response = Await httpClient.SendAsync(httpRequestMessage)
            If response.IsSuccessStatusCode Then

                Dim responseContent As String = Await response.Content.ReadAsStringAsync()

                Try
                    ' Procesar respuesta exitosa
                    Dim jsonResponse As JsonElement = JsonSerializer.Deserialize(Of JsonElement)(responseContent)

                    ' Verificar si la respuesta indica exito
                    Dim successValue As Boolean = False
                    Dim successElement As JsonElement
                    ' A missing success property leaves successValue False, which sends the reply
                    ' to the error branch. A success value that is not a JSON boolean makes
                    ' GetBoolean throw, and the inner Catch reports it.
                    If jsonResponse.TryGetProperty(av.Sistema_SabioIA_PropiedadSuccess, successElement) Then
                        successValue = successElement.GetBoolean()
                    End If

                    If successValue Then
                        ' Respuesta exitosa
                        Dim respuestaElement As JsonElement
                        If jsonResponse.TryGetProperty(av.Sistema_SabioIA_PropiedadRespuesta, respuestaElement) Then
                            ' Extraer contenido del mensaje
                            Dim contenidoElement As JsonElement
                            If respuestaElement.TryGetProperty(av.Sistema_SabioIA_PropiedadContenido, contenidoElement) Then
                                ' For a JSON null, GetString returns Nothing and the fallback is
                                ' shown instead. Any other non-string kind makes GetString throw,
                                ' which the inner Catch reports.
                                Dim contenidoRespuesta As String = If(contenidoElement.GetString(), av.GeneralVacio)

                                ' Mostrar respuesta formateada en el chat
                                AgregarMensaje(av.Sistema_SabioIA_SistemaNombre, contenidoRespuesta)
                            Else
                                AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, av.Sistema_SabioIA_RespuestaSinContenido)
                            End If
                        Else
                            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, av.Sistema_SabioIA_RespuestaSinFormato)
                        End If
                    Else
                        ' Respuesta con error
                        Dim errorElement As JsonElement
                        If jsonResponse.TryGetProperty(av.Sistema_SabioIA_PropiedadError, errorElement) Then
                            ' A non-string error value makes GetString throw, which also ends in
                            ' the inner Catch.
                            Dim errorMessage As String = errorElement.GetString()
                            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_ErrorRespuestaServidor, errorMessage))
                        Else
                            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, av.Sistema_SabioIA_ErrorProcesarMensajeDefault)
                        End If
                    End If
                Catch jsonEx As Exception
                    ' Error al parsear JSON
                    AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_ErrorJson, jsonEx.Message))
                    ' The raw body is shown so a reply that could not be read can still be
                    ' inspected.
                    AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_ErrorJsonDetalle, responseContent))
                End Try

            Else
                ' An HTTP error status is reported with its code, reason phrase and body instead
                ' of being thrown.
                Dim errorContent As String = Await response.Content.ReadAsStringAsync()
                AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_ErrorHttp, response.StatusCode, response.ReasonPhrase))
                AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_DetalleError, errorContent))
            End If

        Catch ex As Exception
            ' Error en comunicación
            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_MensajeError, ex.Message))
            AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_TipoApi, ex.GetType().Name))
            ' Timeouts and connection failures arrive here. HttpClient can wrap the underlying
            ' cause in an inner exception, so its message is shown when one exists.
            If ex.InnerException IsNot Nothing Then
                AgregarMensaje(av.Sistema_SabioIA_SistemaRemitente, String.Format(av.Sistema_SabioIA_ErrorInterno, ex.InnerException.Message))
            End If
        End Try
    End Function

#End Region

End Class
