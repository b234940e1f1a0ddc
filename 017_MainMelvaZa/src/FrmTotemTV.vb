' Runs a full-screen waiting-room display for one zone. On load it maximizes the form, shows the
' logo and zone name, starts the timers and runs a first query. Each refresh goes through
' Consultar, which builds two filter dictionaries, stops TimerTV and starts BW1 with
' ConsultaTotem. RunAsyncProcess then fills dtVisitas and dtPacientes, and EndAsyncProcess binds
' both grids. For each row not yet seen, it flashes the row red, plays a chime, may speak the call
' aloud, and passes the row Id to MarcarVistoEnTV. TimerTV is off from the start of a query until
' its results have been shown.
Imports System.Speech.Synthesis
Imports BaseForms
Imports Krypton.Toolkit
Imports Krypton.Navigator
Imports BE_Ventas
Imports Comunes

Public Class frmTotemTV

    ''' <summary>
    ''' Public so the caller can set it before the form loads; Me_Load converts it to milliseconds
    ''' for TimerAlertas.
    ''' </summary>
    Public segundosTimerAlertas As Integer = 1
    ''' <summary>
    ''' Refresh period in seconds; the default of 5 gives a TimerTV interval of 5000 ms.
    ''' </summary>
    Public SegundosTimerTV As Integer = 5
    ''' <summary>
    ''' Zone shown on this screen; it is the Zona_ filter in both query dictionaries and the number
    ''' looked up for the title.
    ''' </summary>
    Public nroZonaTV As Integer = 1
    Dim VtasHelper As BEVentas
    ''' <summary>
    ''' Filled by the worker in RunAsyncProcess and read later on the form side by EndAsyncProcess
    ''' and MostrarAlertaVisita.
    ''' </summary>
    Dim dtVisitas, dtPacientes As DataTable
    ''' <summary>
    ''' Rebuilt by Consultar before each worker run, so RunAsyncProcess always reads the filters of
    ''' the current refresh.
    ''' </summary>
    Dim diccionarioDGTurnos, diccionarioDGPacientes As Dictionary(Of String, Object)


    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Created before any query can start, because RunAsyncProcess calls ObtenerVisitas and
        ' EndAsyncProcess calls MarcarVistoEnTV on it.
        VtasHelper = New BEVentas(Ent)
        ConfigPantallaTV()
        TimerTV.Interval = SegundosTimerTV * 1000
        TimerTV.Start()

        TimerAlertas.Interval = segundosTimerAlertas * 1000
        TimerAlertas.Start()

        ' Zone 0 skips the immediate first query; TimerTV, started above, still calls Consultar on
        ' its first tick.
        If Not nroZonaTV = 0 Then
            ' consultar zona si corresponde a zona
            Consultar()
        End If

    End Sub
    Private Sub ConfigPantallaTV()
        Me.WindowState = FormWindowState.Maximized
        Me.St1.Visible = False
        Me.navConsultorios.NavigatorMode = NavigatorMode.OutlookFull
        Me.navTurnos.NavigatorMode = NavigatorMode.OutlookFull
        imgLogo.Image = FuncionesFront.ByteToImage(Ent.Logo)

        ' The zone number is assigned and Validar is called before NOMBRE_ is read for the title
        ' text.
        Dim zona As New ZONAS_TV(Ent) With {.NUMERO_ = nroZonaTV}
        zona.Validar()
        txtZona.StateCommon.Content.Font = New Font("Microsoft Sans Serif", 45, FontStyle.Bold)
        txtZona.Text = zona.NOMBRE_
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Stores the worker and its event args on Ent before any progress is reported.
        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, eLenguajes.Consultando)

        ' The argument is the value Consultar passed to RunWorkerAsync, so only a ConsultaTotem
        ' request runs the two queries.
        Select Case e.Argument.ToString
            Case eLlamadasThreading.ConsultaTotem
                ' Consulta
                dtVisitas = VtasHelper.ObtenerVisitas(diccionarioDGTurnos, False)
                ' Same call as above; only the dictionary differs, and it selects attended visits
                ' instead of waiting ones.
                dtPacientes = VtasHelper.ObtenerVisitas(diccionarioDGPacientes, False)

        End Select

    End Sub
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)

        ' Runs after the worker finishes. The ConsultaTotem branch restarts TimerTV at its end,
        ' even when Cancelado is true.
        Select Case CurrentAsyncProcess
            ' * ----------------------------------------------------------------------------------------- *
            ' * Consulta Totem
            ' * ----------------------------------------------------------------------------------------- * 
            Case eLlamadasThreading.ConsultaTotem
                With DGTurnos
                    .PH = Ent.PH
                    ' DefaultView.ToTable copies the rows in view order, so the grid receives the
                    ' visits sorted ascending by FechaHora.
                    dtVisitas.DefaultView.Sort = eLenguajes.FechaHora
                    .DSource = dtVisitas.DefaultView.ToTable
                    .Items.Clear()

                    ' Only Descripcion stays visible. TurnoId, MensajeTV, Visto and Id are hidden
                    ' but still readable from the cells in the loop below.
                    .Items.Add(eLenguajes.TurnoId, eLenguajes.SinTitulo, 0, eLenguajes.SinTitulo, Nothing).Oculto = True
                    .Items.Add(eLenguajes.Descripcion, eLenguajes.SinTitulo, 3, eLenguajes.SinTitulo, Nothing)
                    .Items.Add(eLenguajes.MensajeTV, eLenguajes.SinTitulo, 0, eLenguajes.SinTitulo, Nothing).Oculto = True
                    .Items.Add(eLenguajes.Visto, eLenguajes.SinTitulo, 0, eLenguajes.SinTitulo, Nothing).Oculto = True
                    .Items.Add(eLenguajes.Id, eLenguajes.SinTitulo, 0, eLenguajes.SinTitulo, Nothing).Oculto = True

                    .Tipo = TiposDeGrillas.Simple


                    .SetearGrilla()

                    .TomarFoco(False)

                    .DG.StateCommon.DataCell.Content.Font = New Drawing.Font("Microsoft Sans Serif", 60, FontStyle.Bold)
                    .DG.ColumnHeadersVisible = False
                    .MostrarBuscador = False
                    .DG.AutoResizeRows()


                    ' -- RESALTADO --------------------------------------- 
                    Dim styleResaltar As New DataGridViewCellStyle
                    styleResaltar.SelectionBackColor = Color.Red
                    styleResaltar.SelectionForeColor = Color.White
                    styleResaltar.BackColor = Color.Red
                    styleResaltar.ForeColor = Color.White
                    ' The highlight font is 25 points larger than the data font set above, so 60
                    ' becomes 85.
                    styleResaltar.Font = New Font(Me.DGTurnos.DG.StateCommon.DataCell.Content.Font.FontFamily, Me.DGTurnos.DG.StateCommon.DataCell.Content.Font.Size + 25, FontStyle.Bold)

                    For Each fila As DataGridViewRow In .DG.Rows
                        fila.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next

                    ' -- SIN RESALTAR -------------------------------- 
                    Dim style As DataGridViewCellStyle = .DG.DefaultCellStyle
                    style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    ' recorrer en orden inverso (para que queden arriba las quemás recientes cuando recorremos)
                    ' recorriendo grilla fuente con las visitas del día, y actualizando la otra grilla usada en la pantalla secundaria de la sala de espera


                    For I As Integer = .DG.Rows.Count - 1 To 0 Step -1
                        Dim fila As DataGridViewRow = .DG.Rows(I)
                        fila.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ' A Visto of 0 marks an unseen visit: the row is highlighted, repainted by
                        ' DoEvents, and held red while the chime plays to completion.
                        If NNInt32(fila.Cells(eLenguajes.Visto).Value) = 0 Then
                            fila.DefaultCellStyle.ApplyStyle(styleResaltar)
                            .DG.AutoResizeRows()
                            Application.DoEvents()
                            My.Computer.Audio.Play(My.Resources.ding_dong, AudioPlayMode.WaitToComplete)
                            ' The hidden Id column supplies the key passed to MarcarVistoEnTV once
                            ' the announcement is done.
                            VtasHelper.MarcarVistoEnTV(NNInt32(fila.Cells(eLenguajes.Id).Value))
                        End If

                        ' Runs for every row, seen or not, so only one row is red while its
                        ' announcement plays.
                        fila.DefaultCellStyle.ApplyStyle(style)
                        .DG.AutoResizeRows()
                        Application.DoEvents()
                    Next

                    ' After the loop, the highlight is re-applied to the currently selected row
                    ' when the grid has any rows.
                    If .DG.Rows.Count > 0 Then .DG.SelectedRows(0).DefaultCellStyle.ApplyStyle(styleResaltar)

                    .DG.AutoResizeRows()
                    Application.DoEvents()

                End With

                With DGMedico

                    .PH = Ent.PH
                    dtPacientes.DefaultView.Sort = eLenguajes.FechaHora
                    .DSource = dtPacientes.DefaultView.ToTable
                    .Items.Clear()

                    ' The patient name is the only visible column; Visto, Consultorio, Mensaje and
                    ' Id are read from the hidden cells.
                    .Items.Add(eLenguajes.Paciente, eLenguajes.SinTitulo, 15, eLenguajes.SinTitulo, Nothing)
                    .Items.Add(eLenguajes.Visto, eLenguajes.SinTitulo, 0, eLenguajes.SinTitulo, Nothing).Oculto = True
                    .Items.Add(eLenguajes.Consultorio, eLenguajes.SinTitulo, 0, eLenguajes.SinTitulo, Nothing).Oculto = True
                    .Items.Add(eLenguajes.Mensaje, eLenguajes.SinTitulo, 0, eLenguajes.SinTitulo, Nothing).Oculto = True
                    .Items.Add(eLenguajes.Id, eLenguajes.SinTitulo, 0, eLenguajes.SinTitulo, Nothing).Oculto = True

                    .Tipo = TiposDeGrillas.Simple

                    .SetearGrilla()

                    .DG.StateCommon.DataCell.Content.Font = New Drawing.Font("Microsoft Sans Serif", 30, FontStyle.Bold)
                    .DG.ColumnHeadersVisible = False
                    .MostrarBuscador = False

                    .DG.AutoResizeRows()


                    ' -- RESALTADO --------------------------------------- 
                    Dim styleResaltar As New DataGridViewCellStyle
                    styleResaltar.SelectionBackColor = Color.Red
                    styleResaltar.SelectionForeColor = Color.White
                    styleResaltar.BackColor = Color.Red
                    styleResaltar.ForeColor = Color.White
                    ' This grid uses smaller fonts than the turns grid: 30-point data and a
                    ' 45-point highlight, with wrapping so long names fit.
                    styleResaltar.Font = New Font(Me.DGMedico.DG.StateCommon.DataCell.Content.Font.FontFamily, Me.DGMedico.DG.StateCommon.DataCell.Content.Font.Size + 15, FontStyle.Bold)
                    styleResaltar.Alignment = DataGridViewContentAlignment.MiddleCenter
                    styleResaltar.WrapMode = DataGridViewTriState.True

                    For Each fila As DataGridViewRow In .DG.Rows
                        fila.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        fila.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    Next

                    ' -- SIN RESALTAR -------------------------------- 
                    Dim style As DataGridViewCellStyle = .DG.DefaultCellStyle
                    style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    style.WrapMode = DataGridViewTriState.True

                    ' A new synthesizer is created on every refresh and disposed after its calls.
                    Dim synthesizer As New SpeechSynthesizer()
                    synthesizer.Rate = -1 ' (-10 is the slowest, 10 is the fastest.  The default is 0.)
                    synthesizer.Volume = 100 ' Between 0 and 100

                    ' SinTitulo stands for "no voice found". If no voice matches, Voice keeps this
                    ' value and the speech below is skipped.
                    Dim Voice As String = eLenguajes.SinTitulo
                    For Each voz In synthesizer.GetInstalledVoices()
                        ' Takes the first installed voice whose lower-cased culture name equals
                        ' esAR and whose gender is female.
                        If voz.VoiceInfo.Culture.Name.ToLower = eLenguajes.esAR And voz.VoiceInfo.Gender = VoiceGender.Female Then
                            Voice = voz.VoiceInfo.Name
                            synthesizer.SelectVoice(Voice)
                            Exit For
                        End If
                    Next

                    ' recorrer en orden inverso (para que queden arriba las quemás recientes cuando recorremos)
                    ' recorriendo grilla fuente con las visitas del día, y actualizando la otra grilla usada en la pantalla secundaria de la sala de espera
                    For I As Integer = .DG.Rows.Count - 1 To 0 Step -1
                        Dim fila As DataGridViewRow = .DG.Rows(I)
                        fila.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ' Same unseen-row handling as the turns grid, with an optional spoken call
                        ' added after the chime.
                        If NNInt32(fila.Cells(eLenguajes.Visto).Value) = 0 Then
                            fila.DefaultCellStyle.ApplyStyle(styleResaltar)
                            .DG.AutoResizeRows()
                            Application.DoEvents()
                            My.Computer.Audio.Play(My.Resources.ding_dong, AudioPlayMode.WaitToComplete)
                            If Voice <> eLenguajes.SinTitulo Then

                                ' Calls SpeakAsync() on the synthesizer object
                                Dim prompt = synthesizer.SpeakAsync(NNString(fila.Cells(eLenguajes.Consultorio).Value) + eLenguajes.siguiente + NNString(fila.Cells(eLenguajes.Mensaje).Value))

                                ' Polls once a second until the prompt completes, so the loop
                                ' blocks here while speech plays.
                                Do
                                    Threading.Thread.Sleep(1000)
                                Loop While Not prompt.IsCompleted

                                ' The same call is spoken a second time, after an extra one-second
                                ' pause, before the row is marked as seen.
                                prompt = synthesizer.SpeakAsync(NNString(fila.Cells(eLenguajes.Consultorio).Value) + eLenguajes.siguiente + NNString(fila.Cells(eLenguajes.Mensaje).Value))
                                Threading.Thread.Sleep(1000)
                                Do
                                    Threading.Thread.Sleep(1000)
                                Loop While Not prompt.IsCompleted
                            End If


                            VtasHelper.MarcarVistoEnTV(NNInt32(fila.Cells(eLenguajes.Id).Value))
                        End If

                        fila.DefaultCellStyle.ApplyStyle(style)
                        .DG.AutoResizeRows()
                        Application.DoEvents()
                    Next
                    ' Disposed after every row has been processed, so each refresh uses its own
                    ' synthesizer.
                    synthesizer.Dispose()

                    If .DG.Rows.Count > 0 Then .DG.SelectedRows(0).DefaultCellStyle.ApplyStyle(styleResaltar)

                    .DG.AutoResizeRows()
                    Application.DoEvents()

                End With

                ' Restarting here re-enables the periodic refresh only after both grids have
                ' finished their announcements.
                TimerTV.Start()
        End Select

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Sub Consultar()

        ' -- HORA FIDEDIGNA ------------------------------
        lblHora.Text = Ent2.HoraServer.Hours.ToString("00") + ":" + Ent2.HoraServer.Minutes.ToString("00")

        ' -- ACTUALIZAR CONTROLES ------------------------------
        Const totalDias = 0
        ' With totalDias at 0, FechaDesde and FechaHasta are the same server date, so only today's
        ' visits are requested.
        Dim fechaDesdeDG As Date = Ent.FechaServer.AddDays(totalDias)
        Dim fechaHastaDG As Date = Ent.FechaServer
        ' GetHashCode on an Int32-based enum returns its numeric value, which goes into the
        ' Estados_ filter.
        Dim estadoEspera = BEVentas.EEstados_Visitas.Esperando.GetHashCode
        Dim estadoAtendido = BEVentas.EEstados_Visitas.Atendido.GetHashCode

        ' -- LLENAR GRILLA INFERIOR IZQUIERDA -------------------------------------- 
        diccionarioDGTurnos = New Dictionary(Of String, Object) From {
                {eLenguajes.FechaDesde, fechaDesdeDG},
                {eLenguajes.FechaHasta, fechaHastaDG},
                {eGridsFieldsName.Estados_, estadoEspera},
                {eGridsFieldsName.Zona_, nroZonaTV}
                     }

        ' -- LLENAR GRILLA INFERIOR DERECHA -------------------------------------- 
        diccionarioDGPacientes = New Dictionary(Of String, Object) From {
                {eLenguajes.FechaDesde, fechaDesdeDG},
                {eLenguajes.FechaHasta, fechaHastaDG},
                {eGridsFieldsName.Estados_, estadoAtendido},
                {eGridsFieldsName.Zona_, nroZonaTV}
                     }

        If Not diccionarioDGTurnos.ContainsKey(eLenguajes.FechaDesde) Then
            FrmBase.MsgBox(eLenguajes.ERRORTurnoEnvio, MsgBoxStyle.Information, eLenguajes.Atencion, MsgBoxStyle.OkOnly, eLenguajes.SinTitulo, 0, False)
            Exit Sub
        End If


        ' -- LLAMAR THREAD -----------------------------------
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        DGTurnos.Reset()


        ' When the worker is still busy, this refresh is skipped and TimerTV keeps running.
        ' Otherwise the timer is stopped until EndAsyncProcess restarts it.
        If Not BW1.IsBusy Then
            TimerTV.Stop()
            BW1.RunWorkerAsync(eLlamadasThreading.ConsultaTotem)
        End If

    End Sub

    Private Sub TimerTV_Tick(sender As Object, e As EventArgs) Handles TimerTV.Tick
        ' Checks the worker first, so a tick during a running query does not call Consultar.
        If Not BW1.IsBusy Then
            Consultar()
        End If
    End Sub
    ''' <summary>
    ''' Shows each row from dtVisitas selected by the Visto expression on the message page in large
    ''' type. Each message gets a chime plus a two-second pause before the next one. It then returns
    ''' to the turns page.
    ''' </summary>
    Public Sub MostrarAlertaVisita()

        For Each fila As DataRow In dtVisitas.Select(eLenguajes.Visto)

            navTurnos.SelectedPage = PagMensajeTurno

            txtAlertaTurno.Text = NNString(fila(eLenguajes.MensajeTV))
            txtAlertaTurno.StateCommon.Content.Font = New Drawing.Font("Microsoft Sans Serif", 60, FontStyle.Bold)
            ' Repaints the message before the blocking chime and sleep, so the text is visible
            ' while the chime plays.
            Application.DoEvents()

            ' audio
            My.Computer.Audio.Play(My.Resources.ding_dong, AudioPlayMode.WaitToComplete)
            Threading.Thread.Sleep(2000)

        Next

        ' Runs after the loop, so the turns page comes back even when no rows match.
        navTurnos.SelectedPage = PagTurnos

    End Sub
End Class
