' A full-screen reception kiosk that takes a visitor through four pages of one navigator: welcome,
' choosing a reason, an optional ID-number keypad, and printing. Reason buttons are built at load
' from VtasHelper.ObtenerMotivos. Clicking a reason stores it with SetMotivo. If EsConDNI is true,
' the keypad opens; otherwise the visit prints at once. ImprimeVisita saves the visit and exports
' the report tied to the initial state. Two timers send idle visitors back one page, and every
' page change restarts both.
Imports BaseForms
Imports SylaVel
Imports BE_Ventas
Imports Comunes.FuncionesComunes
Imports Krypton.Toolkit
Public Class FrmTotemRecepcion
    ''' <summary>
    ''' nroEstadoInicial and nroZona are both passed to GrabarNuevaVisita. nroEstadoInicial also
    ''' picks the ESTADOS_VISITAS record whose report and port are used for printing.
    ''' </summary>
    Public nroEstadoInicial As Integer = 1
    Public nroZona As Integer = 1

    ''' <summary>
    ''' Timeouts are in seconds and are turned into milliseconds only in Load, so changing them
    ''' after load has no effect unless the timer Interval is set again.
    ''' </summary>
    Public SegundosTimerMotivo As Integer = 5
    Public SegundosTimerDNI As Integer = 7
    Private VtasHelper As BEVentas
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.WindowState = FormWindowState.Maximized
        imgLogo.Image = FuncionesFront.ByteToImage(Ent.Logo)
        imgLogo2.Image = FuncionesFront.ByteToImage(Ent.Logo)
        imgLogo3.Image = FuncionesFront.ByteToImage(Ent.Logo)

        nav.NavigatorMode = Krypton.Navigator.NavigatorMode.Group
        St1.Visible = False
        nav.SelectedPage = pagBienvenido
        ' The helper must be created before ArmoBotonesMotivos, which calls ObtenerMotivos on it.
        VtasHelper = New BE_Ventas.BEVentas(Ent)

        ArmoBotonesMotivos()
        ArmoBotonesEstaticosDNI()

        ' Both timers run from load onward; each tick handler acts only when its own page is
        ' showing.
        TimerMotivo.Interval = SegundosTimerMotivo * 1000
        TimerMotivo.Start()

        TimerDNI.Interval = SegundosTimerDNI * 1000
        TimerDNI.Start()


    End Sub
    ''' <summary>
    ''' Font size depends on screen width: below 1600 it is 25 pt, otherwise 35 pt. For example, a
    ''' width of 1366 gives 25 pt.
    ''' </summary>
    Sub ArmoBotonesEstaticosDNI()
        Dim tamanioFuente = 0
        If AnchoPantalla < 1600 Then
            tamanioFuente = 25
        Else
            tamanioFuente = 35
        End If
        btnAceptar.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btnBorrar.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btnVolverDNI.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)

        btn0.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn1.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn2.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn3.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn4.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn5.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn6.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn7.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn8.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)
        btn9.StateCommon.Content.ShortText.Font = New Font("Segoe UI", tamanioFuente, FontStyle.Bold)

    End Sub
    ''' <summary>
    ''' Adds one button per row returned by ObtenerMotivos, where column 0 is the id and column 1
    ''' the caption, placing them in tlpMotivos from row 3 down. With fewer than 6 reasons, each
    ''' button spans two columns at 35 pt. With 6 or more, they use 20 pt and wrap to column 1 once
    ''' rows 3 to 7 are filled. For 8 reasons, buttons 1 to 5 go to column 0, rows 3 to 7. Button 6
    ''' finds iRow at 8 and moves to column 1, row 3. Buttons 7 and 8 take rows 4 and 5.
    ''' </summary>
    Sub ArmoBotonesMotivos()
        Dim tabla = VtasHelper.ObtenerMotivos()

        Dim iColum = 0
        Dim iRow = 3

        For Each dr As DataRow In tabla.Rows
            Dim nuevoBoton As New KryptonButton
            With nuevoBoton
                .Name = "btn" & NNInt32(dr(0)).ToString
                .Text = NNString(dr(1))
                .Dock = DockStyle.Fill
                .MinimumSize = New System.Drawing.Size(500, 100)
                .Anchor = System.Windows.Forms.AnchorStyles.None
                ' Tag carries the reason id that HaceClick passes to SetMotivo.
                .Tag = NNInt32(dr(0))
                If tabla.Rows.Count < 6 Then
                    tlpMotivos.SetColumnSpan(nuevoBoton, 2)
                    .StateCommon.Content.ShortText.Font = New Font("Segoe UI", 35, FontStyle.Bold)
                Else
                    .StateCommon.Content.ShortText.Font = New Font("Segoe UI", 20, FontStyle.Bold)
                    If iRow = 8 Then
                        iColum = 1
                        iRow = 3
                    End If
                End If

            End With
            AddHandler nuevoBoton.Click, AddressOf HaceClick
            tlpMotivos.Controls.Add(nuevoBoton, iColum, iRow)

            iRow += 1
        Next
    End Sub
    ''' <summary>
    ''' Shared Click handler for every generated reason button; it casts sender back to read the id
    ''' from Tag.
    ''' </summary>
    Public Sub HaceClick(sender As Object, e As EventArgs)
        Dim Boton As KryptonButton = sender
        VtasHelper.SetMotivo(NNInt32(Boton.Tag))
        If VtasHelper.EsConDNI Then
            LimpiarSolapaDNI()
            nav.SelectedPage = pagDNI
        Else
            ImprimeVisita()
        End If


    End Sub

    Sub LimpiarSolapaDNI()
        TxtBoxDNI.Text = ""
        txtErrorDNI.Text = ""
    End Sub
    ''' <summary>
    ''' Shows the printing page and calls DoEvents so that page paints before the save and export
    ''' block the UI thread. The report is produced only when GrabarNuevaVisita returns True, and
    ''' the new visit is passed as ULTIMA_VISITA. Either way, after two seconds the kiosk returns to
    ''' the reason page.
    ''' </summary>
    Sub ImprimeVisita()
        nav.SelectedPage = pagImprimir
        Application.DoEvents()
        If VtasHelper.GrabarNuevaVisita(nroEstadoInicial, nroZona) Then
            Dim oParametrosIN As New Dictionary(Of String, Object)
            oParametrosIN("ULTIMA_VISITA") = VtasHelper.pUltimaVisita
            ' After Validar, the record's REPORT_ and PUERTO_ choose the report and the port given
            ' to GeneraReporteDeExportacion.
            Dim Estados As New ESTADOS_VISITAS(Ent)
            Estados.NUMERO_ = nroEstadoInicial
            Estados.Validar()
            GeneraReporteDeExportacion(Estados.REPORT_, oParametrosIN, True, Estados.PUERTO_)

        End If
        ' Sleep blocks the UI thread, so the printing page stays on screen and ignores input for
        ' this time.
        System.Threading.Thread.Sleep(2000)
        nav.SelectedPage = pagMotivo
    End Sub
    Private Sub btnIniciar_Click(sender As Object, e As EventArgs) Handles btnIniciar.Click
        nav.SelectedPage = pagMotivo

    End Sub

    Private Sub btnVolverBienvenido_Click(sender As Object, e As EventArgs) Handles btnVolverBienvenido.Click
        nav.SelectedPage = pagBienvenido

    End Sub
    Private Sub btnVolverDNI_Click(sender As Object, e As EventArgs) Handles btnVolverDNI.Click
        nav.SelectedPage = pagMotivo

    End Sub

    ''' <summary>
    ''' Empty input shows a prompt. Seven or more characters start an appointment lookup; the keypad
    ''' caps input at 8, so only 7 or 8 digits reach it. Shorter input shows the length message. For
    ''' example, "1234567" is looked up, while "123456" is rejected. Printing happens only if
    ''' GetTurnos returns at least one row.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' Every keypad press restarts the DNI timer, so the keypad does not time out while the
        ' visitor is typing.
        RestartTimerDNI()

        If TxtBoxDNI.Text = "" Then
            txtErrorDNI.Text = "Debe ingresar su DNI"
        Else
            If TxtBoxDNI.TextLength >= 7 Then
                txtErrorDNI.Text = ""
                'Busco si tiene Turnos
                Dim Tabla = VtasHelper.GetTurnos(TxtBoxDNI.Text)

                If Tabla Is Nothing OrElse Tabla.Rows.Count = 0 Then
                    txtErrorDNI.Text = "No Posee Turnos para Hoy"
                Else
                    ImprimeVisita()
                End If
            Else
                txtErrorDNI.Text = "El DNI debe tener 7 u 8 numeros"
            End If
        End If


    End Sub

    ''' <summary>
    ''' Each digit button appends its own caption while the text is under 8 characters, so a ninth
    ''' press is ignored. It also clears any error and restarts the DNI timer.
    ''' </summary>
    Private Sub btn0_Click(sender As Object, e As EventArgs) Handles btn0.Click
        RestartTimerDNI()
        txtErrorDNI.Text = ""
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn0.Values.Text
        End If

    End Sub

    Private Sub btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn1.Values.Text
        End If
    End Sub

    Private Sub btn2_Click(sender As Object, e As EventArgs) Handles btn2.Click
        RestartTimerDNI()
        txtErrorDNI.Text = ""
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn2.Values.Text
        End If

    End Sub

    Private Sub btn3_Click(sender As Object, e As EventArgs) Handles btn3.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn3.Values.Text
        End If
    End Sub

    Private Sub btn4_Click(sender As Object, e As EventArgs) Handles btn4.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn4.Values.Text
        End If
    End Sub

    Private Sub btn5_Click(sender As Object, e As EventArgs) Handles btn5.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn5.Values.Text
        End If
    End Sub

    Private Sub btn6_Click(sender As Object, e As EventArgs) Handles btn6.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn6.Values.Text
        End If
    End Sub

    Private Sub btn7_Click(sender As Object, e As EventArgs) Handles btn7.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn7.Values.Text
        End If
    End Sub

    Private Sub btn8_Click(sender As Object, e As EventArgs) Handles btn8.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn8.Values.Text
        End If
    End Sub

    Private Sub btn9_Click(sender As Object, e As EventArgs) Handles btn9.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()
        If TxtBoxDNI.TextLength < 8 Then
            TxtBoxDNI.Text &= btn9.Values.Text
        End If
    End Sub

    Private Sub btnBorrar_Click(sender As Object, e As EventArgs) Handles btnBorrar.Click
        txtErrorDNI.Text = ""
        RestartTimerDNI()

        ' The guard keeps Remove from being called with -1 on empty text, which would throw.
        If TxtBoxDNI.Text <> "" Then
            TxtBoxDNI.Text = TxtBoxDNI.Text.Remove(TxtBoxDNI.TextLength - 1)
        End If
    End Sub
    ''' <summary>
    ''' A visitor who stays idle on the reason page returns to welcome after SegundosTimerMotivo
    ''' seconds, 5 by default. Clicks on that page do not restart this timer.
    ''' </summary>
    Private Sub Timermoti_Tick(sender As Object, e As EventArgs) Handles TimerMotivo.Tick
        If nav.SelectedPage Is pagMotivo Then
            nav.SelectedPage = pagBienvenido
        End If

    End Sub

    ''' <summary>
    ''' An idle keypad returns to the reason page after SegundosTimerDNI seconds, 7 by default.
    ''' </summary>
    Private Sub Timerdni_Tick(sender As Object, e As EventArgs) Handles TimerDNI.Tick
        If nav.SelectedPage Is pagDNI Then
            nav.SelectedPage = pagMotivo
        End If

    End Sub

    Sub RestartTimerDNI()
        TimerDNI.Stop()
        TimerDNI.Start()
    End Sub
    Sub RestartTimerMotivos()
        TimerMotivo.Stop()
        TimerMotivo.Start()
    End Sub

    ''' <summary>
    ''' Restarting both timers on every page change makes each timeout count from arrival at the new
    ''' page rather than from an earlier tick.
    ''' </summary>
    Private Sub nav_SelectedPageChanged(sender As Object, e As EventArgs) Handles nav.SelectedPageChanged
        RestartTimerMotivos()
        RestartTimerDNI()
    End Sub
End Class
