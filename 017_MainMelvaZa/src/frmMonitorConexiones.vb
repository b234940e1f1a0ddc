' Lists the server's open connections through a dedicated environment and summarizes how many come
' from this machine and this process, next to the process-wide open and close counters. Load
' obtains the environment on a worker thread; Refrescar then runs the query off the UI thread, and
' Mostrar paints the grid and the three labels. A two-second timer repeats Refrescar while the
' checkbox is checked. The flags refrescando, refrescandoDesde and cerrado are shared by these
' handlers: they block overlapping queries, flag a slow one, and decide who releases the
' environment after the form closes.
Option Explicit On
Option Strict On

Imports SylaVel
Imports Comunes
Imports Krypton.Toolkit

''' <summary>
''' Monitor de conexiones del servidor.
''' Muestra las conexiones abiertas, cuántas son de este equipo y cuántas
''' de este proceso, junto con los contadores de aperturas y cierres.
''' </summary>
Public Class frmMonitorConexiones
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Una lectura de una de las conexiones del monitor se considera sin
    ''' respuesta a partir de esta cantidad de segundos. En ese caso se
    ''' resalta en rojo el estado del servidor con la antigüedad de la
    ''' consulta en vuelo.
    ''' </summary>
    Private Const SegundosSinRespuesta As Double = 5

    ''' <summary>Entorno dedicado, abierto solo mientras el monitor está visible</summary>
    Private EntMon As SylaVel.Entorno

    Private ReadOnly grid As New KryptonDataGridView
    Private ReadOnly lblServidor As New KryptonLabel
    Private ReadOnly lblProceso As New KryptonLabel
    Private ReadOnly lblModo As New KryptonLabel
    Private ReadOnly chkAuto As New KryptonCheckBox
    Private WithEvents boton As New BaseForms.Botonera
    Private ReadOnly timerRefresco As New Timer
    ''' <summary>
    ''' Captured once and compared against the process-id column of each row to pick out this
    ''' process's connections.
    ''' </summary>
    Private ReadOnly miPid As Integer = Process.GetCurrentProcess.Id

    ''' <summary>True mientras hay una consulta en vuelo (evita reentrar el Tick)</summary>
    Private refrescando As Boolean
    ''' <summary>Inicio de la consulta en vuelo, para detectar una que se cortó</summary>
    Private refrescandoDesde As Date
    ''' <summary>True si el usuario cerró el monitor</summary>
    Private cerrado As Boolean

    ''' <summary>
    ''' Builds the whole layout in code: three label rows, the grid taking the remaining height, and
    ''' a bottom row with the checkbox and the button bar.
    ''' </summary>
    Public Sub New()
        Me.Name = GetType(frmMonitorConexiones).Name
        Me.Text = My.Resources.Resources.frmMonitorConexiones_
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(1050, 600)
        Me.MinimumSize = New Size(700, 420)

        lblServidor.LabelStyle = LabelStyle.BoldControl

        chkAuto.Text = My.Resources.Resources.frmMonitorConexiones_
        chkAuto.Checked = True
        chkAuto.Anchor = AnchorStyles.Left

        grid.Dock = DockStyle.Fill
        grid.ReadOnly = True
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.RowHeadersVisible = False
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        Me.boton.Tipo = BaseForms.TiposDeBotoneras.Generica
        Me.boton.BorrarControles()
        Me.boton.Items.Add(My.Resources.Resources.frmMonitorConexiones_, My.Resources.Resources.frmMonitorConexiones_, BaseForms.TiposDeControl.Icono, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, My.Resources.Resources._1003_Close_Time, True, My.Resources.Resources._1003_Close_Time, Nothing).Grupo = My.Resources.Resources.frmMonitorConexiones_
        Me.boton.ReCrearControles()
        Me.boton.AutoSize = True
        Me.boton.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.boton.Anchor = AnchorStyles.Right
        Me.boton.BackColor = Color.Transparent

        Dim layout As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.Transparent,
            .ColumnCount = 1,
            .RowCount = 5
        }
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        layout.Controls.Add(lblServidor, 0, 0)
        layout.Controls.Add(lblProceso, 0, 1)
        layout.Controls.Add(lblModo, 0, 2)
        layout.Controls.Add(grid, 0, 3)

        Dim panelInferior As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.Transparent,
            .ColumnCount = 2,
            .RowCount = 1,
            .AutoSize = True
        }
        panelInferior.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        panelInferior.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        panelInferior.Controls.Add(chkAuto, 0, 0)
        panelInferior.Controls.Add(boton, 1, 0)
        layout.Controls.Add(panelInferior, 0, 4)

        Panel1.Controls.Add(layout)

        ' The timer is not started here; Load enables it only after the environment exists, and
        ' Refrescar exits early without one anyway.
        timerRefresco.Interval = 2000

        AddHandler Me.Load, AddressOf FrmMonitorConexiones_Load
        AddHandler Me.FormClosed, AddressOf FrmMonitorConexiones_FormClosed
        ' Unchecking stops automatic refresh; the Catch in Refrescar also unchecks it, which stops
        ' the timer through this same handler.
        AddHandler chkAuto.CheckedChanged, Sub() timerRefresco.Enabled = chkAuto.Checked
        AddHandler timerRefresco.Tick, Sub() Refrescar()
    End Sub

    ''' <summary>
    ''' While a query or the environment lookup is in flight the environment is not disposed here;
    ''' Refrescar's Finally or Load releases it once the await returns.
    ''' </summary>
    Private Sub FrmMonitorConexiones_FormClosed(sender As Object, e As FormClosedEventArgs)
        cerrado = True
        timerRefresco.Stop()
        If Not refrescando Then
            LiberarEntorno()
        End If
    End Sub

    ''' <summary>
    ''' The field is cleared first, so later Refrescar calls exit early and a second call finds
    ''' nothing to dispose; Dispose runs on a worker thread so the UI is not held.
    ''' </summary>
    Private Sub LiberarEntorno()
        Dim ent = EntMon
        EntMon = Nothing
        If ent IsNot Nothing Then Task.Run(Sub() ent.Dispose())
    End Sub

    ''' <summary>
    ''' Same path as the timer; if a query is already running, the click only updates the
    ''' elapsed-time warning.
    ''' </summary>
    Private Sub Boton_HizoClick(ByVal d As BaseForms.DataItem) Handles boton.HizoClick
        Select Case d.Nombre
            Case My.Resources.Resources.frmMonitorConexiones_
                Refrescar()
        End Select
    End Sub

    ''' <summary>Pinta la tabla recibida y actualiza los contadores</summary>
    Private Sub Mostrar(ByVal dt As DataTable)
        ' Example: 10 rows, 4 whose host matches this machine, 3 of those with this process id,
        ' gives total 10, propias 4, huerfanas 3.
        Dim total = dt.Rows.Count
        Dim propias = 0
        Dim huerfanas = 0
        For Each row As DataRow In dt.Rows
            Dim esMiEquipo = EsDeEsteEquipo(row)
            If esMiEquipo Then propias += 1
            If esMiEquipo AndAlso NNInt32(row(My.Resources.Resources.frmMonitorConexiones_)) = miPid Then huerfanas += 1
        Next

        ' Clears the red highlight Refrescar sets when a query runs long.
        lblServidor.StateCommon.ShortText.Color1 = Nothing
        lblServidor.Text = String.Format(My.Resources.Resources.frmMonitorConexiones_,
                                         total, Environment.MachineName, propias, miPid, huerfanas)

        Dim abiertasProceso = UtilData.SQL.SQL.ConexionesAbiertasProceso
        lblProceso.Text = String.Format(My.Resources.Resources.frmMonitorConexiones_,
                                        abiertasProceso,
                                        UtilData.SQL.SQL.AperturasTotales,
                                        UtilData.SQL.SQL.CierresTotales)

        If Entorno.ConexionesEfimeras Then
            ' Connections this process has on the server beyond those it counts as open, floored
            ' at zero: huerfanas 3 and abiertasProceso 1 gives 2; huerfanas 1 and abiertasProceso
            ' 3 gives 0.
            Dim guardadas = Math.Max(0, huerfanas - abiertasProceso)
            lblModo.Text = String.Format(My.Resources.Resources.frmMonitorConexiones_,
                                         UtilData.SQL.SQL.EfimeraMaxPoolSize,
                                         UtilData.SQL.SQL.EfimeraConnectionLifeTime,
                                         guardadas)
        Else
            lblModo.Text = My.Resources.Resources.frmMonitorConexiones_
        End If

        ' Binding comes before PintarFilas because the grid rows exist only after the table is
        ' bound.
        grid.DataSource = dt
        PintarFilas()
    End Sub

    ''' <summary>Indica si la fila es de una conexión de este equipo</summary>
    Private Shared Function EsDeEsteEquipo(ByVal row As DataRow) As Boolean
        ' The host value is trimmed and compared ignoring case, so padded or differently cased
        ' names still match.
        Return String.Equals(NNString(row(My.Resources.Resources.frmMonitorConexiones_)).Trim, Environment.MachineName, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Resalta las filas según su estado y las que pertenecen a este proceso</summary>
    Private Sub PintarFilas()
        ' The first match wins: a row with the state value is steel blue even if it belongs to
        ' this process. Otherwise a row is green only when both the process id and the machine
        ' match, since another machine can reuse the same id.
        For Each row As DataGridViewRow In grid.Rows
            Dim rowView = TryCast(row.DataBoundItem, DataRowView)
            If rowView Is Nothing Then Continue For
            If NNString(rowView(My.Resources.Resources.frmMonitorConexiones_)) = My.Resources.Resources.frmMonitorConexiones_ Then
                row.DefaultCellStyle.BackColor = Color.LightSteelBlue
            ElseIf NNInt32(rowView(My.Resources.Resources.frmMonitorConexiones_)) = miPid AndAlso EsDeEsteEquipo(rowView.Row) Then
                row.DefaultCellStyle.BackColor = Color.PaleGreen
            End If
        Next
    End Sub

    ''' <summary>
    ''' refrescando is raised during the lookup so that closing the form meanwhile leaves the
    ''' release to this method, and a tick or click cannot start a query.
    ''' </summary>
    Private Async Sub FrmMonitorConexiones_Load(sender As Object, e As EventArgs)
        refrescando = True
        refrescandoDesde = Now
        lblServidor.Text = My.Resources.Resources.frmMonitorConexiones_
        Try
            Dim ent = Await Task.Run(Function() SylaVel.Entorno.GetInstance(False))
            refrescando = False
            ' Without an environment there is nothing to query, so the form reports it and closes.
            If ent Is Nothing Then
                MsgBox(My.Resources.Resources.frmMonitorConexiones_, MsgBoxStyle.Critical, My.Resources.Resources.frmMonitorConexiones_, My.Resources.Resources.frmMonitorConexiones_, My.Resources.Resources._1003_Close_Time, 0, False)
                Me.Close()
                Exit Sub
            End If
            EntMon = ent
            ' Closed while awaiting: FormClosed found no environment to release, so this method
            ' disposes the one just obtained.
            If cerrado Then
                LiberarEntorno()
                Exit Sub
            End If
            ' First load is immediate; later ones follow the timer only if the checkbox is still
            ' checked.
            Refrescar()
            timerRefresco.Enabled = chkAuto.Checked
        Catch ex As Exception
            refrescando = False
            ' After the user has closed the form, a failed lookup is not reported.
            If Not cerrado Then
                MsgBox(My.Resources.Resources.frmMonitorConexiones_ & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.frmMonitorConexiones_, My.Resources.Resources.frmMonitorConexiones_, My.Resources.Resources._1003_Close_Time, 0, False)
                Me.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Called without awaiting from Load, the timer and the button, all on the UI thread;
    ''' refrescando keeps only one query in flight at a time.
    ''' </summary>
    Private Async Sub Refrescar()
        'El monitor usa su propio entorno: sin EntMon no hay con qué
        'consultar, y una vez cerrado no se consulta más.
        If EntMon Is Nothing OrElse cerrado Then Exit Sub

        'Mientras hay una consulta en vuelo no se lanza otra: pasado el
        'umbral, el estado del servidor queda marcado con la antigüedad.
        If refrescando Then
            ' With ticks every two seconds the mark first appears around the third tick: a query
            ' started 6.1 seconds ago gives 6.1 ≥ 5, so the label turns red with that age.
            Dim segundos = (Now - refrescandoDesde).TotalSeconds
            If segundos >= SegundosSinRespuesta Then
                lblServidor.StateCommon.ShortText.Color1 = Color.Firebrick
                lblServidor.Text = String.Format(My.Resources.Resources.frmMonitorConexiones_, segundos)
            End If
            Exit Sub
        End If

        refrescando = True
        refrescandoDesde = Now
        Try
            Dim dt As New DataTable
            Dim sql = My.Resources.Resources.frmMonitorConexiones_
            ' The local copy keeps the query on this environment even if LiberarEntorno clears the
            ' field while it runs.
            Dim ent = EntMon
            Await Task.Run(Sub() ent.DB.Query(sql, dt))
            ' A result that arrives after closing is discarded instead of painted on a closed
            ' form.
            If Not cerrado Then Mostrar(dt)
        Catch ex As Exception
            ' Automatic refresh is turned off so a failing query is not retried and reported every
            ' two seconds.
            If Not cerrado Then
                timerRefresco.Stop()
                chkAuto.Checked = False
                MsgBox(My.Resources.Resources.frmMonitorConexiones_ & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.frmMonitorConexiones_, My.Resources.Resources.frmMonitorConexiones_, My.Resources.Resources._1003_Close_Time, 0, False)
            End If
        Finally
            ' If the form closed mid-query, FormClosed skipped the release because of refrescando,
            ' so it happens here once the query has finished.
            refrescando = False
            If cerrado Then LiberarEntorno()
        End Try
    End Sub
End Class
