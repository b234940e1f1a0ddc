' Edits the OAuth mail settings kept in the CORREO_OAUTH parameter and runs the Gmail or Outlook
' token flow. On load the provider number is read. A background Consultar run then loads that
' provider's stored token, builds the button bar and the three data panels, and fills them.
' Choosing a provider in the combo reloads the token data and re-applies the visibility rules. The
' option buttons either save the panel values through AuthManager or start the token flow on BW1;
' a successful flow saves and closes the form, and closing early cancels any pending
' authentication.
Imports BaseForms
Imports Comunes
Imports MailUtils

Public Class FrmConfiguracionMail
    ''' <summary>
    ''' Loaded from NUMER2_ of CORREO_OAUTH. If that parameter is missing it stays 0, so no token
    ''' flow applies and no combo entry has that Numero.
    ''' </summary>
    Private svCorreo As Decimal
    ''' <summary>
    ''' True when the chosen provider is 1 or 2, the ones with a token flow. ConfigurarControles and
    ''' ConfigurarDPs use it to decide which buttons and config fields are hidden or read-only.
    ''' </summary>
    Private conToken As Boolean = False
    ''' <summary>
    ''' Token details shown in DPInfo. ConsultarDatos fills them from the TOKEN_GMAIL or
    ''' TOKEN_OUTLOOK parameter.
    ''' </summary>
    Private accessToken, refreshToken, fechaEmision, fechaExpiracion As String
    Private expiracionSegundos As Int64
    '
    Private AuthHelper As AuthManager
    '
    Private GmailAuthFactory As GmailAuthFactory
    Private GmailAuthService As GmailAuth
    ''' <summary>
    ''' Set True only after GetAccessTokenAsync finishes without an exception. EndAsyncProcess saves
    ''' only while it is True, and FormClosing cancels the service while it is False.
    ''' </summary>
    Private gmailAutenticado As Boolean = False
    '
    Private OfficeAuthService As OfficeAuth
    Private OfficeAuthFactory As OfficeAuthFactory
    ''' <summary>
    ''' Same role as gmailAutenticado, for the Outlook flow.
    ''' </summary>
    Private officeAutenticado As Boolean = False

    Private Sub FrmConfiguracionMail_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Must exist before any save or token flow; it is also handed to both auth factories.
        AuthHelper = New AuthManager(Ent)

        If (Ent.PH.Setear(PARAMETROS.CORREO_OAUTH)) Then
            svCorreo = Ent.PH.NUMER2_
        End If

        ' Only queues the load on BW1; panels are built when EndAsyncProcess sees Consultar
        ' finish.
        Consultar()
    End Sub

    Private Sub BTOpciones_HizoClick(ByVal d As BaseForms.DataItem) Handles BTOpciones.HizoClick
        Dim nombre As String = d.Nombre
        Select Case nombre
            Case PBTNS.BTNAGREGAR
                Dim correoSvc As Decimal = svCorreo
                ' Provider 1 starts the Gmail flow and 2 the Outlook flow. Any other value,
                ' including 0, 3 or 4, makes the button do nothing.
                Select Case correoSvc
                    Case 1
                        ' RunWorkerAsync throws if the worker is already running, so a second
                        ' click during a flow is ignored.
                        If Not BW1.IsBusy Then
                            BW1.RunWorkerAsync(ASINCRONICO.ObtenerTokenGmail)
                            DP.Estado = EstadosPanel.Navegando
                        End If
                    Case 2
                        If Not BW1.IsBusy Then
                            BW1.RunWorkerAsync(ASINCRONICO.ObtenerTokenOutlook)
                            DP.Estado = EstadosPanel.Navegando
                        End If
                    Case Else
                        Return
                End Select
            Case PBTNS.BTNMODIFICAR
                ' The provider panel leaves editing and DPConfig becomes editable, so the client
                ' settings can be changed and then saved with Aceptar.
                DP.Estado = EstadosPanel.Navegando
                DPConfig.Estado = EstadosPanel.Editando
            Case PBTNS.BTNELIMINAR
                ' Saves the current DPConfig values together with svCorreo, resets PH and closes,
                ' without asking for confirmation.
                Dim Parametro As PARAMETROS = CrearParametro()
                'INICIA EL PROCESO DE GUARDADO
                AuthHelper.GuardarConfiguracion(Parametro)
                Ent.PH.Reset()
                MsgBox(MENSAJES.LISTO_GUARDADO, MsgBoxStyle.Information, INFORMACION.GENERAL_TITULO, INFORMACION.GENERAL_DESCRIPCION)
                Me.Close()
        End Select
    End Sub

    Private Sub BTGeneral_HizoClick(ByVal d As BaseForms.DataItem) Handles BTGeneral.HizoClick
        Dim nombre As String = d.Nombre
        Select Case nombre
            Case PBTNS.BTNACEPTAR
                ' Yes saves the panel values and closes. No requests cancellation of a running
                ' worker and closes without saving.
                If MsgBox(MENSAJES.PREGUNTAR_GUARDAR_CAMBIOS, MsgBoxStyle.Question + MsgBoxStyle.YesNo, INFORMACION.GENERAL_TITULO, INFORMACION.GENERAL_DESCRIPCION,, 0) = vbYes Then
                    'INICIA EL PROCESO DE GUARDADO
                    Dim Parametro As PARAMETROS = CrearParametro()
                    AuthHelper.GuardarConfiguracion(Parametro)
                    'FINALIZA EL PROCESO DE GUARDADO
                    MsgBox(MENSAJES.LISTO_GUARDADO, MsgBoxStyle.Information, INFORMACION.GENERAL_TITULO, INFORMACION.GENERAL_DESCRIPCION)
                    Me.Close()
                Else
                    If BW1.IsBusy = True Then BW1.CancelAsync()
                    Me.Close()
                End If
        End Select
    End Sub

    Private Sub DP_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DP.NecesitoComboBox
        Try
            Dim nombre As String = d.Nombre
            Select Case nombre
                Case CMOAUT.SERVIDOR_OAUTH
                    ' Numero holds the provider code. Only 1 and 2 have token flows, and 3
                    ' additionally hides the Outlook-only fields in ConfigurarDPs.
                    Dim servidorOAuth As New List(Of Object) From {New With {.Nombre = "Gmail", .Numero = 1}, New With {.Nombre = "Outlook - Office 365", .Numero = 2}, New With {.Nombre = "Hotmail - Live", .Numero = 3}, New With {.Nombre = "Yahoo", .Numero = 4}}
                    cbo.DataSource = servidorOAuth
                    cbo.DisplayMember = "Nombre"
                    cbo.ValueMember = "Numero"
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DP_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles DP.NecesitoValorPorDefecto
        Try
            Dim nombre As String = d.Nombre
            Select Case nombre
                Case CMOAUT.SERVIDOR_OAUTH
                    ' Converted to Int32 so it equals the Integer Numero values of the list. With
                    ' svCorreo still 0 no entry matches.
                    DirectCast(d.Control, Krypton.Toolkit.KryptonComboBox).SelectedValue = Convert.ToInt32(svCorreo)
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DP_ComboChange(d As BaseForms.DataItem) Handles DP.ComboChange
        Try
            Dim nombre As String = d.Nombre
            Select Case nombre
                Case CMOAUT.SERVIDOR_OAUTH
                    ' For example, picking "Outlook - Office 365" gives 2, so conToken becomes
                    ' True.
                    svCorreo = CInt(DirectCast(d.Control, Krypton.Toolkit.KryptonComboBox).SelectedValue)
                    conToken = (svCorreo = 1 OrElse svCorreo = 2) 'GMAIL U OUTLOOK
                    ' Order matters: reload the provider's token first, then apply visibility,
                    ' then write the values into the panels.
                    ConsultarDatos()
                    ConfigurarDPs()
                    SetearValoresDP()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on BW1; Argument is the ASINCRONICO constant given to RunWorkerAsync.
        Select Case e.Argument.ToString
            Case ASINCRONICO.Consultar
                ConsultarDatos()
            Case ASINCRONICO.ObtenerTokenGmail
                ' Blocks the worker thread until the flow ends. ObtenerToken catches its own
                ' exceptions, so a failure only leaves the flag False.
                ObtenerToken(1).GetAwaiter().GetResult()
            Case ASINCRONICO.ObtenerTokenOutlook
                ObtenerToken(2).GetAwaiter().GetResult()
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        ' CurrentAsyncProcess tells which background run just finished.
        Select Case Me.CurrentAsyncProcess
            Case ASINCRONICO.Consultar
                ' Panels must be built first, because SetearValoresDP indexes items created in
                ' ConfigurarControles.
                ConfigurarControles()
                SetearValoresDP()
            Case ASINCRONICO.ObtenerTokenGmail
                ' Uses And, not AndAlso, so Setear runs even when authentication failed. The form
                ' saves and closes only when both sides are True; otherwise it stays open.
                Ent.PH.Reset()
                If gmailAutenticado And Ent.PH.Setear(PARAMETROS.CORREO_OAUTH) Then
                    MsgBox(MENSAJES.LISTO_CAMBIOS_EXITOSOS, MsgBoxStyle.Information, INFORMACION.GENERAL_TITULO, INFORMACION.GENERAL_DESCRIPCION)
                    AuthHelper.GuardarConfiguracion(svCorreo, Ent.PH)
                    Me.Close()
                End If
            Case ASINCRONICO.ObtenerTokenOutlook
                Ent.PH.Reset()
                If officeAutenticado And Ent.PH.Setear(PARAMETROS.CORREO_OAUTH) Then
                    MsgBox(MENSAJES.LISTO_CAMBIOS_EXITOSOS, MsgBoxStyle.Information, INFORMACION.GENERAL_TITULO, INFORMACION.GENERAL_DESCRIPCION)
                    AuthHelper.GuardarConfiguracion(svCorreo, Ent.PH)
                    Me.Close()
                End If
        End Select
        ' The cursor is restored after every kind of run.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub SetearValoresDP()
        ' This local DP hides the form's provider panel inside this method. It points first to
        ' DPInfo and then to DPConfig.
        Dim DP As BaseForms.DataPanel = Me.DPInfo
        DP.items(PARAMETROS.CORREO_OAUTH_TOKEN_ACCESO).Valor = Me.accessToken
        DP.items(PARAMETROS.CORREO_OAUTH_TOKEN_REFRESH).Valor = Me.refreshToken
        DP.items(PARAMETROS.CORREO_OAUTH_TOKEN_EMISION).Valor = Me.fechaEmision
        DP.items(PARAMETROS.CORREO_OAUTH_TOKEN_EXPORACION).Valor = Me.expiracionSegundos
        DP.items(PARAMETROS.CORREO_OAUTH_TOKEN_VEMCIMIENTO).Valor = Me.fechaExpiracion

        DP = Me.DPConfig
        ' If CORREO_OAUTH is not found, DPConfig keeps whatever values it already held.
        If Ent.PH.Setear(PARAMETROS.CORREO_OAUTH) Then
            DP.items(PARAMETROS.CORREO_OAUTH_ID_CLIENTE).Valor = Ent.PH.MEMO2_             'ID_CLIENTE
            DP.items(PARAMETROS.CORREO_OAUTH_SECRETO_CLIENTE).Valor = Ent.PH.DESCRI_    'SECRETO_CLIENTE
            DP.items(PARAMETROS.CORREO_OAUTH_OUTLOOK_TENANT_ID).Valor = Ent.PH.TEXTO2_              'OUTLOOK_TENANT_ID
            DP.items(PARAMETROS.CORREO_OAUTH_PUERTO).Valor = Ent.PH.NUMER1_             'PUERTO
            DP.items(PARAMETROS.CORREO_OAUTH_OUTLOOK_REDIRECT_URI).Valor = Ent.PH.TEXTO1_   'OUTLOOK_REDIRECT_URI
            DP.items(PARAMETROS.CORREO_OAUTH_OUTLOOK_SMTP_AUTH_RAW_VALUE).Valor = Ent.PH.MEMO1_       'OUTLOOK_SMTP_AUTH_RAW_VALUE
            ' The boolean column is shown as 1 or 0. CrearParametro writes the item value back
            ' into BOOLE1_.
            DP.items(PARAMETROS.CORREO_OAUTH_OUTLOOK_SMTP_SSL_ENABLED).Valor = If(Ent.PH.BOOLE1_, 1, 0)    'OUTLOOK_SMPT_SSL_ENABLED
        End If
        DP = Nothing
    End Sub

    Private Function CrearParametro() As PARAMETROS
        ' Mirrors SetearValoresDP column by column, so a field read from MEMO2_ is saved back to
        ' MEMO2_. NUMER2_ takes the provider currently selected.
        Dim Parametro As New PARAMETROS(Ent)
        With Parametro
            .NUMER2_ = svCorreo
            .MEMO2_ = Me.DPConfig.items(PARAMETROS.CORREO_OAUTH_ID_CLIENTE).Valor             'ID_CLIENTE
            .DESCRI_ = Me.DPConfig.items(PARAMETROS.CORREO_OAUTH_SECRETO_CLIENTE).Valor    'SECRETO_CLIENTE
            .TEXTO2_ = Me.DPConfig.items(PARAMETROS.CORREO_OAUTH_OUTLOOK_TENANT_ID).Valor              'OUTLOOK_TENANT_ID
            .NUMER1_ = Me.DPConfig.items(PARAMETROS.CORREO_OAUTH_PUERTO).Valor             'PUERTO
            .TEXTO1_ = Me.DPConfig.items(PARAMETROS.CORREO_OAUTH_OUTLOOK_REDIRECT_URI).Valor   'OUTLOOK_REDIRECT_URI
            .MEMO1_ = Me.DPConfig.items(PARAMETROS.CORREO_OAUTH_OUTLOOK_SMTP_AUTH_RAW_VALUE).Valor       'OUTLOOK_SMTP_AUTH_RAW_VALUE
            .BOOLE1_ = Me.DPConfig.items(PARAMETROS.CORREO_OAUTH_OUTLOOK_SMTP_SSL_ENABLED).Valor    'OUTLOOK_SMPT_SSL_ENABLED
        End With
        Return Parametro
    End Function

    Private Sub ConsultarDatos()
        ' For providers other than 1 or 2 this stays empty, so nothing is read and the token
        ' fields keep their previous values.
        Dim tokenOauth As String = ""
        Select Case Me.svCorreo
            Case 1 : tokenOauth = PARAMETROS.TOKEN_GMAIL
            Case 2 : tokenOauth = PARAMETROS.TOKEN_OUTLOOK
        End Select
        If String.IsNullOrEmpty(tokenOauth) = False Then
            Ent.PH.Reset()
            ' Token row layout: MEMO1_ access token, MEMO2_ refresh token, TEXTO1_ issue date,
            ' NUMER1_ lifetime in seconds, TEXTO2_ expiry date.
            If Ent.PH.Setear(tokenOauth) Then
                conToken = True
                Me.accessToken = Ent.PH.MEMO1_
                Me.refreshToken = Ent.PH.MEMO2_
                Me.fechaEmision = Ent.PH.TEXTO1_
                Me.expiracionSegundos = FuncionesComunes.NNInt64(Ent.PH.NUMER1_)
                Me.fechaExpiracion = Ent.PH.TEXTO2_
            Else
                ' With no stored token the fields are cleared, but conToken is still set True, as
                ' in the found case.
                conToken = True
                Me.accessToken = ""
                Me.refreshToken = ""
                Me.fechaEmision = Nothing
                Me.expiracionSegundos = 0
                Me.fechaExpiracion = Nothing
            End If
        End If
    End Sub

    Private Sub ConfigurarControles()
        Dim Botonera As Botonera = Me.BTOpciones
        Botonera.PH = Ent.PH
        ' The bar is rebuilt from scratch each time Consultar finishes, so repeated loads do not
        ' duplicate buttons.
        Botonera.Items.Clear()

        Botonera.Items.Add(PBTNS.BTNELIMINAR, INFORMACION.DIALOGO_GMAIL_INFO, TiposDeControl.MenuElementoSimple)
        ' MODIFICAR shows only without a token flow and AGREGAR only with one; ConfigurarDPs
        ' re-applies the same rule after a provider change.
        Botonera.Items.Add(PBTNS.BTNMODIFICAR, INFORMACION.DIALOGO_OUTLOOK_INFO, TiposDeControl.MenuElementoSimple).Oculto = conToken
        With Botonera.Items.Add(PBTNS.BTNAGREGAR, INFORMACION.SMTP_INFO, TiposDeControl.MenuElementoSimple)
            .Grupo = ARCHIVOS.ENDESARROLLO
            .Oculto = Not conToken
        End With
        Botonera.ReCrearControles()

        With Me.BTGeneral
            .PH = Ent.PH
            .ReCrearControles()
        End With

        With Me.DPConfig
            .items.Clear()
            ' These PARAMETROS keys are the same ones SetearValoresDP, CrearParametro and
            ' ConfigurarDPs index, so adding a field means updating all four places.
            .items.Add(PARAMETROS.CORREO_OAUTH_ID_CLIENTE, "CLIENT_ID", TiposDeControl.Texto,)
            .items.Add(PARAMETROS.CORREO_OAUTH_SECRETO_CLIENTE, "CLIENT_SECRET", TiposDeControl.Texto,)
            .items.Add(PARAMETROS.CORREO_OAUTH_OUTLOOK_TENANT_ID, "TENANT_ID", TiposDeControl.Texto,)
            .items.Add(PARAMETROS.CORREO_OAUTH_PUERTO, "PUERTO", TiposDeControl.Numero,)
            .items.Add(PARAMETROS.CORREO_OAUTH_OUTLOOK_REDIRECT_URI, "REDIRECT_URI", TiposDeControl.Texto,)
            .items.Add(PARAMETROS.CORREO_OAUTH_OUTLOOK_SMTP_AUTH_RAW_VALUE, "SMTP_USERNAME", TiposDeControl.Texto,)
            .items.Add(PARAMETROS.CORREO_OAUTH_OUTLOOK_SMTP_SSL_ENABLED, "SSL_ENABLED", TiposDeControl.Booleano)
        End With

        With Me.DPInfo
            .items.Clear()
            .items.Add(PARAMETROS.CORREO_OAUTH_TOKEN_ACCESO, "Token de Acceso", TiposDeControl.TextoMultilinea, )
            .items.Add(PARAMETROS.CORREO_OAUTH_TOKEN_REFRESH, "Token de Actualizacion", TiposDeControl.TextoMultilinea, )
            .items.Add(PARAMETROS.CORREO_OAUTH_TOKEN_EMISION, "Fecha Emision", TiposDeControl.Texto, )
            .items.Add(PARAMETROS.CORREO_OAUTH_TOKEN_EXPORACION, "Expiracion Segundos", TiposDeControl.Numero, )
            .items.Add(PARAMETROS.CORREO_OAUTH_TOKEN_VEMCIMIENTO, "Fecha Expiracion", TiposDeControl.Texto, )
        End With
        ' Visibility is applied here, before SetearValoresDP writes the values.
        ConfigurarDPs()

        With Me.DP
            .items.Clear()
            ' The combo's list and initial selection come from this form's NecesitoComboBox and
            ' NecesitoValorPorDefecto handlers.
            .items.Add(CMOAUT.SERVIDOR_OAUTH, "Tipo Servidor OAuth", TiposDeControl.Combo,)
            .ReCrearControles()
            .SetearValoresPorDefecto()
            .Estado = EstadosPanel.Editando
        End With
    End Sub

    Private Sub ConfigurarDPs()
        ' Example: provider 2 gives conToken True, so tenant, port, redirect URI, SMTP username
        ' and SSL are hidden. Provider 4 leaves all of them shown, and provider 3 hides them.
        Dim ocOAuth As Boolean = conToken OrElse svCorreo = 3
        With Me.DPConfig
            ' With a token flow the client ID is read-only and the client secret is hidden.
            .items(PARAMETROS.CORREO_OAUTH_ID_CLIENTE).SoloLectura = conToken
            .items(PARAMETROS.CORREO_OAUTH_SECRETO_CLIENTE).Oculto = conToken

            .items(PARAMETROS.CORREO_OAUTH_OUTLOOK_TENANT_ID).Oculto = ocOAuth
            .items(PARAMETROS.CORREO_OAUTH_PUERTO).Oculto = ocOAuth
            .items(PARAMETROS.CORREO_OAUTH_OUTLOOK_REDIRECT_URI).Oculto = ocOAuth
            .items(PARAMETROS.CORREO_OAUTH_OUTLOOK_SMTP_AUTH_RAW_VALUE).Oculto = ocOAuth
            .items(PARAMETROS.CORREO_OAUTH_OUTLOOK_SMTP_SSL_ENABLED).Oculto = ocOAuth
            .ReCrearControles()
        End With
        With Me.DPInfo
            ' Token details show only for a root user with a token flow. The refresh token is also
            ' hidden for provider 2.
            .items(PARAMETROS.CORREO_OAUTH_TOKEN_ACCESO).Oculto = Not (Ent.Usuario.ESROOT_ AndAlso conToken)
            .items(PARAMETROS.CORREO_OAUTH_TOKEN_REFRESH).Oculto = svCorreo = 2 OrElse Not (Ent.Usuario.ESROOT_ AndAlso conToken)
            .items(PARAMETROS.CORREO_OAUTH_TOKEN_EMISION).Oculto = Not (Ent.Usuario.ESROOT_ AndAlso conToken)
            .items(PARAMETROS.CORREO_OAUTH_TOKEN_EXPORACION).Oculto = Not (Ent.Usuario.ESROOT_ AndAlso conToken)
            .items(PARAMETROS.CORREO_OAUTH_TOKEN_VEMCIMIENTO).Oculto = Not (Ent.Usuario.ESROOT_ AndAlso conToken)
            .ReCrearControles()
        End With
        With Me.BTOpciones
            .Items(PBTNS.BTNAGREGAR).Oculto = Not conToken
            .Items(PBTNS.BTNMODIFICAR).Oculto = conToken
            .ReCrearControles()
        End With
    End Sub

    Sub Consultar()
        ' Skips the load if the worker is busy, because RunWorkerAsync cannot be called twice.
        If Not BW1.IsBusy Then
            BW1.RunWorkerAsync(ASINCRONICO.Consultar)
        End If
    End Sub

    Private Sub FrmConfiguracionMail_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a service whose flow has not completed is cancelled.
        If Not gmailAutenticado AndAlso GmailAuthService IsNot Nothing Then
            GmailAuthService.CancelAuthentication()
        End If
        If Not officeAutenticado AndAlso OfficeAuthService IsNot Nothing Then
            OfficeAuthService.CancelAuthentication()
        End If
    End Sub

    ''' <summary>
    ''' Each call builds a new factory and service, replacing any earlier instance held in the
    ''' fields that FormClosing checks.
    ''' </summary>
    Private Async Function ObtenerToken(ByVal servidor As Integer) As Task
        Try
            Select Case servidor
                Case 1 'GMAIL
                    GmailAuthFactory = New GmailAuthFactory(AuthHelper)
                    GmailAuthService = GmailAuthFactory.CrearGmailAuth
                    Await GmailAuthService.GetAccessTokenAsync
                    Me.gmailAutenticado = True
                Case 2 'OUTLOOK
                    OfficeAuthFactory = New OfficeAuthFactory(AuthHelper)
                    OfficeAuthService = OfficeAuthFactory.CreateOfficeAuth
                    Await OfficeAuthService.GetAccessTokenAsync
                    Me.officeAutenticado = True
                Case Else
                    MsgBox("Servidor no reconocido.", MsgBoxStyle.Critical, INFORMACION.GENERAL_TITULO, INFORMACION.GENERAL_DESCRIPCION,, 0)
            End Select
        Catch ex As Exception
            ' The flag stays False here, so EndAsyncProcess neither saves nor closes the form.
            MsgBox($"Error al obtener el token: {ex.Message}", MsgBoxStyle.Critical, INFORMACION.GENERAL_TITULO, INFORMACION.GENERAL_DESCRIPCION,, 0)
        End Try
    End Function


End Class
