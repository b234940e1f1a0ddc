' Measures how a Firebird connection behaves over a chosen 2, 10 or 30 minutes and turns the
' figures into a verdict and a text report. Empezar starts a background thread that first times
' five fresh connection opens. It then keeps one connection and runs repeated batches of trivial
' queries, large rows and blob reads, each timed through Cronometrar. Every counter lives in
' fields guarded by one lock object, so the half-second UI timer can poll them while the thread
' writes. A run ends when the thread posts Terminar to the UI thread, or when the timer decides
' the thread is stuck or a cancel has waited too long; Terminar then builds the report, saves it
' to a file and logs a summary.
Imports System.Text
Imports System.Threading
Imports BaseForms
Imports SylaVel
Imports FirebirdSql.Data.FirebirdClient
Imports Krypton.Toolkit
Imports BaseForms.FrmBase
Imports Comunes.Datos
Imports Comunes.FuncionesComunes
Imports Comunes.MyLogger
Imports UtilData

''' <summary>
''' Prueba de red/base de datos: abre y cierra la conexión varias veces, lee el cliente
''' a nombre del cual está trabajando el usuario, y mide el tráfico de datos monitoreando el
''' tiempo que demora traer un paquete de información que contenga un campo blob.
''' </summary>
Partial Public Class frmMedidorRed

	#Region "Propiedades"

	' Umbrales que disparan el armado del informe.
	Private Const SegundosPausa As Double = 1.0        ' Toda pausa mayor causa advertencia.
	''' <summary>
	''' Used twice: a largest pause at or above this makes the verdict "Lento", and this many
	''' seconds after a cancel the timer forces the end.
	''' </summary>
	Private Const SegundosTraba As Double = 5.0        ' Toda pausa mayor es problema serio.
	''' <summary>
	''' When nothing has moved for this long, the timer calls Terminar(True) and stops waiting for
	''' the thread.
	''' </summary>
	Private Const SegundosAbandono As Double = 30.0    ' La medición se declara colgada y el programa recupera el control.

	''' <summary>
	''' A 95th percentile round trip above this value makes the verdict "Entrecortado".
	''' </summary>
	Private Const MilisegundosIdaLenta As Double = 50.0  ' Presupone red local con Firebird.
	''' <summary>
	''' Measured in units of 1048576 bytes per second; large-row throughput below this also gives
	''' "Entrecortado".
	''' </summary>
	Private Const MegasPorSegundoMinimo As Double = 2.0
	''' <summary>
	''' Expected blob transfer rate: only the time beyond bytes / 1000000 counts as a pause, so
	''' 2000000 bytes read in 3.5 s leaves 1.5 s, which is recorded.
	''' </summary>
	Private Const BytesPorSegundoBlob As Double = 1000000.0

	''' <summary>
	''' Twenty errors stop the run; the same value also sets how many large-row queries go into each
	''' batch.
	''' </summary>
	Private Const TopeErrores As Integer = 20
	Private Const TopeDetalle As Integer = 200
	''' <summary>
	''' Width of the REPLICATE string; each large-row query adds this constant to the byte count
	''' rather than a measured size.
	''' </summary>
	Private Const BytesFilaGrande As Integer = 32000

	' Una transacción Firebird no se puede compartir entre hilos: cada hilo va por
	' su lado con su propia conexión.
	Private ReadOnly candado As New Object
	''' <summary>
	''' Set only in the constructor; when false, the connection string stays unset and Load closes
	''' the form.
	''' </summary>
	Private ReadOnly esFirebird As Boolean
	Private ReadOnly cadenaConexion As String

	''' <summary>
	''' Its identity marks the current run: Terminar sets it to Nothing and Empezar replaces it, so
	''' an older thread sees EsHiloVigente as false and stops recording.
	''' </summary>
	Private hiloMedicion As Thread
	''' <summary>
	''' Guards Terminar so it runs once per run, whichever of the thread or the timer gets there
	''' first.
	''' </summary>
	Private medicionActiva As Boolean
	Private cancelado As Boolean
	''' <summary>
	''' The timer forces the end once SegundosTraba seconds have passed since this moment and the
	''' thread still has not finished.
	''' </summary>
	Private canceladoDesde As Date
	Private inicio As Date
	Private fin As Date

	' Etapa que el hilo de medición está ejecutando ahora (vacía, fuera de una etapa).
	' Permite nombrar con precisión a la etapa que causa una traba y cuándo no avanza.
	Private etapaActual As String
	''' <summary>
	''' Refreshed at the start and end of every timed stage; the timer treats now minus this value
	''' as the time without progress.
	''' </summary>
	Private ultimoMovimiento As Date

	' Dato de acompañamiento, para identificar el movimiento estudiado.
	Private clienteVisto As String

	' Tabla de imágenes sacada de la base actual. Nothing hasta que se indague.
	Private tablaImagenes? As Boolean
	''' <summary>
	''' Key of the last image read; each batch asks only for higher keys and resets it to 0 to start
	''' over.
	''' </summary>
	Private ultimaImagen As Integer

	' Materiales de la prueba: se acumulan aparte del hilo visitante para no obligarlo a estar tomado mientas tanto.
	Private ReadOnly aperturas As New List(Of Double)
	''' <summary>
	''' Round-trip times in milliseconds, one per trivial query.
	''' </summary>
	Private ReadOnly idasYVueltas As New List(Of Double)
	Private ReadOnly detalle As New List(Of String)

	''' <summary>
	''' Totals below are written by the measuring thread inside candado and read by the timer and by
	''' the report under the same lock.
	''' </summary>
	Private fallosApertura As Integer
	Private bytesFilas As Long
	Private segundosFilas As Double
	Private cantidadImagenes As Integer
	Private bytesImagenes As Long
	Private segundosImagenes As Double
	Private pausas As Integer
	Private pausaMayor As Double
	Private errores As Integer

	#End Region

	#Region "Creación de la pantalla"

	''' <summary>
	''' Builds the layout in code: a header row with the duration list and status label, the report
	''' box filling the middle, and the button bar at the bottom. Pooling is turned off so every
	''' Open is a real connect.
	''' </summary>
	Sub New(ByVal ent As SylaVel.Entorno)

		MyBase.New

		' The database counts as Firebird only when its object is of this exact type; anything
		' else leaves cadenaConexion unset.
		esFirebird = TypeOf ent.DB Is UtilData.SQL.SQL
		If esFirebird Then
			' Sin Pooling: cada ejecución abre una conexión física nueva
			cadenaConexion = (New FbConnectionStringBuilder(ent.GetConnectionString) With {.Pooling = False}).ConnectionString
		End If

		Name = "MedidorRed"

		Text = "Medidor de red"
		StartPosition = FormStartPosition.CenterScreen
		Size = New Size(860, 600)
		MinimumSize = New Size(700, 440)

		#Region "Cabecera"

		Dim lblDuracion As New KryptonLabel With {.Text = "Duración:", .Anchor = AnchorStyles.Left}

		' The order of these items must match the duraciones array in Empezar, which is indexed by
		' SelectedIndex.
		cboMinutos.DropDownStyle = ComboBoxStyle.DropDownList
		cboMinutos.Items.AddRange({"2 minutos", "10 minutos", "30 minutos"})
		cboMinutos.SelectedIndex = 0
		cboMinutos.Width = 110
		cboMinutos.Anchor = AnchorStyles.Left

		lblEstado.LabelStyle = LabelStyle.BoldControl

		#End Region

		#Region "Informe"

		txtInforme.Dock = DockStyle.Fill
		txtInforme.Multiline = True
		txtInforme.ReadOnly = True
		txtInforme.ScrollBars = ScrollBars.Vertical
		txtInforme.StateCommon.Content.Font = New Font("Consolas", 9.5F)

		txtInforme.Text =
			"Para estudiar qué pasa con la velocidad toda vez que tarda en abrirse una pantalla o listado, " &
			"oímos muchas teorías posibles y nos echamos culpas mutuamente:" & vbCrLf & vbCrLf &
			" - Base de datos pasada, está hecha media mierda y no hacemos nada para reactivar su motor." & vbCrLf &
			" - Base culta, cuidada por su(s) programador(es), pero archi obesa." & vbCrLf &
			" - Sistema Operativo lerdo porque fue desarrollado hace muchos añitos, cuando la potencia de una computadora sólo servía para anotar tus recetas de cocina." & vbCrLf &
			" - Otro (modificar para seguir trabajando en el futuro, ponele que para conformar a los clientes que se quejan)." & vbCrLf &
			" - Sin explicación." & vbCrLf & vbCrLf &
			"Esta opción les quita un poco las manos del volante para decirles a esos problemas, indicándoles si tener razón o no con un puntaje y conceptuar, activando las alertas para que disfruten el informe gratis, calentándose más de lo que ya están actualmente. Justificados para gritar en tribunal, ahí con un veredicto ejecutado por la colaboración del MelvaZa, ojo que desparrama bardo. Como verán, acá se dosifican los experimentos de forma automática, sin dejar mensaje de abandonado ni agarrar el teléfono: mirando, pacientemente, pausa a pausa."

		#End Region

		' The item keys given here are the names Boton_HizoClick and HabilitarBoton look up.
		boton.Tipo = TiposDeBotoneras.SoloTextoCentrado
		boton.BorrarControles()
		boton.Items.Add("IdaYVuelta", "Empezar/ Continuar", TiposDeControl.Boton).Grupo = "Cancelar"
		boton.Items.Add("Cancelar", "Cancelar", TiposDeControl.Boton)
		boton.Items.Add("Portapapeles", "Portapapeles", TiposDeControl.Boton).Grupo = "Portapapeles"
		boton.ReCrearControles()
		boton.AutoSize = True
		boton.AutoSizeMode = AutoSizeMode.GrowAndShrink
		boton.Anchor = AnchorStyles.Right
		boton.BackColor = Color.Transparent

		' Nothing converts to False here, so Cancel and Clipboard start disabled until a run
		' begins or ends.
		HabilitarBoton("Cancelar", Nothing)
		HabilitarBoton("Portapapeles", Nothing)

		Dim encabezado As New TableLayoutPanel With {.Dock = DockStyle.Fill, .BackColor = Color.Transparent, .ColumnCount = 3, .RowCount = 1, .AutoSize = True}
		encabezado.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
		encabezado.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
		encabezado.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
		encabezado.Controls.Add(lblDuracion, 0, 0)
		encabezado.Controls.Add(cboMinutos, 1, 0)
		encabezado.Controls.Add(lblEstado, 2, 0)
		lblEstado.Anchor = AnchorStyles.Left

		Dim contenedor As New TableLayoutPanel With {.Dock = DockStyle.Fill, .BackColor = Color.Transparent, .ColumnCount = 1, .RowCount = 3}
		contenedor.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
		contenedor.RowStyles.Add(New RowStyle(SizeType.AutoSize))
		contenedor.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
		contenedor.RowStyles.Add(New RowStyle(SizeType.AutoSize))
		contenedor.Controls.Add(encabezado, 0, 0)
		contenedor.Controls.Add(txtInforme, 0, 1)
		contenedor.Controls.Add(boton, 0, 2)

		Panel1.Controls.Add(contenedor)

		' The status line and the hang checks in ActualizarEstado run every half second.
		timerEstado.Interval = 500

		AddHandler Load, AddressOf FrmMedidorRed_Load
		AddHandler FormClosed, AddressOf FrmMedidorRed_FormClosed
		AddHandler timerEstado.Tick, AddressOf ActualizarEstado

	End Sub

	Private Sub Boton_HizoClick(d As DataItem) Handles boton.HizoClick

		Select Case d.Nombre

			Case "IdaYVuelta"
				Empezar()

			Case "Cancelar"
				Cancelar()

			Case "Portapapeles"
				Clipboard.SetText(txtInforme.Text)

		End Select

	End Sub

	''' <summary>
	''' Looks the control up by the key it was added with in the constructor.
	''' </summary>
	Private Sub HabilitarBoton(nombre As String, habilitado As Boolean)
		boton.Controls(nombre).Enabled = habilitado
	End Sub

	Private Sub FrmMedidorRed_Load(sender As Object, e As EventArgs)

		If Not esFirebird Then
			MsgBox("Sólo corre sobre bases Firebird.", MsgBoxStyle.Information, "Medidor de red")
			Close()
		End If

	End Sub

	''' <summary>
	''' Setting cancelado makes the thread's next SigueMidiendo check fail, and stopping the timer
	''' keeps it from calling Terminar on a closed form.
	''' </summary>
	Private Sub FrmMedidorRed_FormClosed(sender As Object, e As FormClosedEventArgs)

		' Nadie queda mirando la medición si el form se cierra y terminar en cascada.
		cancelado = True
		timerEstado.Stop()

	End Sub

	#End Region

	#Region "Medición"

	''' <summary>
	''' All accumulators are reset under the lock before the new thread exists. fin and hiloMedicion
	''' are set before Start, so the thread's first SigueMidiendo check sees the new deadline and
	''' recognises itself as current. For example, index 1 gives 10 minutes and fin = inicio + 10
	''' min.
	''' </summary>
	Private Sub Empezar()

		Dim duraciones As Integer() = {2, 10, 30}
		Dim minutos As Integer

		SyncLock candado
			aperturas.Clear()
			idasYVueltas.Clear()
			detalle.Clear()
			fallosApertura = 0
			bytesFilas = 0
			segundosFilas = 0
			cantidadImagenes = 0
			bytesImagenes = 0
			segundosImagenes = 0
			pausas = 0
			pausaMayor = 0
			errores = 0
			etapaActual = Nothing
			ultimoMovimiento = Now
			clienteVisto = Nothing
			tablaImagenes = Nothing
			ultimaImagen = 0
		End SyncLock

		minutos = duraciones(cboMinutos.SelectedIndex)
		cancelado = False
		medicionActiva = True
		inicio = Now
		fin = inicio.AddMinutes(minutos)

		HabilitarBoton("IdaYVuelta", Nothing)
		cboMinutos.Enabled = False
		HabilitarBoton("Portapapeles", Nothing)
		HabilitarBoton("Cancelar", True)

		txtInforme.Text = "La prueba dura " & minutos & " minutos." & vbCrLf &
						  "Debajo se imprimirá el informe, una vez cumplido el plazo."

		timerEstado.Start()
		hiloMedicion = New Thread(AddressOf Medir) With {.IsBackground = True, .Name = "MedidorRed"}
		hiloMedicion.Start()

	End Sub

	''' <summary>
	''' Only raises the flag. A thread blocked inside a query notices it at its next check, and if
	''' it has not finished within SegundosTraba the timer ends the run with Terminar(True).
	''' </summary>
	Private Sub Cancelar()

		cancelado = True

		' El control se devuelve con tiempo para el informe, pero si el hilo queda colgado no importa.
		canceladoDesde = Now
		HabilitarBoton("Cancelar", Nothing)

	End Sub

	''' <summary>
	''' The outer loop reconnects after any failure, waiting one second first, while the inner loop
	''' reuses the same connection for batch after batch. An exception from any step, including the
	''' OperationCanceledException Cronometrar throws for a stale thread, drops the connection.
	''' </summary>
	Private Sub Medir()

		Try
			MedirAperturas()

			While SigueMidiendo()

				Try
					Using cn As New FbConnection(cadenaConexion)
						' La apertura ya se mide con su propia conexión: esta solamente se usa para medir el tráfico de datos.
						Cronometrar("IdaYVuelta", Sub() cn.Open())

						LeerClienteVisto(cn)

						While SigueMidiendo()
							MedirTanda(cn)
						End While
					End Using
				Catch ex As Exception
					AnotarError(ex)
					If SigueMidiendo() Then Thread.Sleep(1000)
				End Try

			End While
		Catch ex As Exception
			AnotarError(ex)
		End Try

		Try
			' Posts the normal end only if this thread is still the current run; if the timer
			' already abandoned it, Terminar has already run.
			If EsHiloVigente() AndAlso Not IsDisposed Then BeginInvoke(New Action(Sub() Terminar(False)))
		Catch ex As InvalidOperationException
			' El form ya se cerró mientras el hilo de medición ejecutaba la última pausa.
		End Try

	End Sub

	Private Function EsHiloVigente() As Boolean

		' Un hilo que deja de ser el de medición es uno apagado.
		Return Thread.CurrentThread Is hiloMedicion

	End Function

	''' <summary>
	''' Stops on any of four conditions: a newer run replaced this thread, a cancel, the deadline
	''' passing, or the error count reaching TopeErrores.
	''' </summary>
	Private Function SigueMidiendo() As Boolean

		SyncLock candado
			Return EsHiloVigente() AndAlso Not cancelado AndAlso Now < fin AndAlso errores < TopeErrores
		End SyncLock

	End Function

	''' <summary>
	''' Each of the five attempts uses a new, non-pooled connection, so the time recorded is a full
	''' physical connect. A failure counts both as an open failure and as an error.
	''' </summary>
	Private Sub MedirAperturas()

		For i = 1 To 5

			If Not SigueMidiendo() Then Exit For

			Try
				Using cn As New FbConnection(cadenaConexion)
					Dim milisegundos = Cronometrar("IdaYVuelta", Sub() cn.Open()) * 1000
					SyncLock candado
						aperturas.Add(milisegundos)
					End SyncLock
				End Using
			Catch ex As Exception
				SyncLock candado
					fallosApertura += 1
				End SyncLock
				AnotarError(ex)
			End Try

		Next

	End Sub

	''' <summary>
	''' A null or DBNull result becomes an empty string. If the query fails, Medir counts the error
	''' and opens a new connection a second later.
	''' </summary>
	Private Sub LeerClienteVisto(cn As FbConnection)

		Using cmd As New FbCommand("SELECT CLIEN FROM VISOR", cn)
			Dim valor As Object = Nothing
			Cronometrar("Lectura del cliente", Sub() valor = cmd.ExecuteScalar)
			SyncLock candado
				clienteVisto = Convert.ToString(valor).Trim
			End SyncLock
		End Using

	End Sub

	''' <summary>
	''' The transaction is read-only, read-committed and no-wait, so measuring neither writes nor
	''' waits on locks. If any step throws, disposal discards it without the commit.
	''' </summary>
	Private Sub MedirTanda(cn As FbConnection)

		Dim opciones As New FbTransactionOptions With
			{
				.TransactionBehavior = FbTransactionBehavior.Read Or
									   FbTransactionBehavior.NoWait Or
									   FbTransactionBehavior.ReadCommitted Or
									   FbTransactionBehavior.RecVersion
			}

		Using tx = cn.BeginTransaction(opciones)

			MedirIdasYVueltas(cn, tx)
			MedirFilasGrandes(cn, tx)
			MedirImagenes(cn, tx)

			tx.Commit()
		End Using

	End Sub

	''' <summary>
	''' Fifty queries on the one-row system table, so the time is almost all network and server
	''' round trip.
	''' </summary>
	Private Sub MedirIdasYVueltas(cn As FbConnection, tx As FbTransaction)

		Using cmd As New FbCommand("SELECT 1 FROM RDB$DATABASE", cn, tx)
			For i = 1 To 50
				If Not SigueMidiendo() Then Return
				Dim milisegundos = Cronometrar("Ida y vuelta al servidor", Sub() cmd.ExecuteScalar) * 1000
				SyncLock candado
					idasYVueltas.Add(milisegundos)
				End SyncLock
			Next
		End Using

	End Sub

	''' <summary>
	''' With 20 rows the batch counts 640000 bytes, about 0.61 MB; if they take 0.2 s in total, the
	''' report shows about 3.05 MB/s.
	''' </summary>
	Private Sub MedirFilasGrandes(cn As FbConnection, tx As FbTransaction)

		Using cmd As New FbCommand($"SELECT REPLICATE('X', {BytesFilaGrande}) FROM RDB$DATABASE", cn, tx)
			For i = 1 To TopeErrores
				If Not SigueMidiendo() Then Return
				Dim segundos = Cronometrar("Fila grande", Sub() cmd.ExecuteScalar)
				SyncLock candado
					bytesFilas += BytesFilaGrande
					segundosFilas += segundos
				End SyncLock
			Next
		End Using

	End Sub

	''' <summary>
	''' The catalog check runs only once per run. After that, each batch reads at most five rows
	''' keyed above ultimaImagen, so successive batches walk through the table.
	''' </summary>
	Private Sub MedirImagenes(cn As FbConnection, tx As FbTransaction)

		If tablaImagenes Is Nothing Then
			' TRIM is needed because relation names in the Firebird catalog are padded with
			' blanks.
			Using cmd As New FbCommand("SELECT COUNT(*) FROM RDB$RELATIONS WHERE TRIM(RDB$RELATION_NAME) = 'IMAGENES'", cn, tx)
				tablaImagenes = Convert.ToInt32(cmd.ExecuteScalar) > 0
			End Using
		End If

		If Not tablaImagenes Then Return

		Using cmd As New FbCommand("SELECT FIRST 5 NUMERO_, IMAGEN_ FROM IMAGENES WHERE NUMERO_ > @ultima", cn, tx)

			cmd.Parameters.AddWithValue("@ultima", ultimaImagen)

			Dim lector As FbDataReader = Nothing
			' Opening the reader is timed apart from each Read, so a slow query start and a slow
			' row fetch show up as separate stages.
			Cronometrar("Apertura del lector de imágenes", Sub() lector = cmd.ExecuteReader)

			Using lector
				Dim leidas = 0
				While SigueMidiendo()
					Dim hayFila As Boolean
					Cronometrar("Siguiente imagen", Sub() hayFila = lector.Read)
					If Not hayFila Then Exit While
					leidas += 1
					' The key is stored before the blob is read, so a pause message names the
					' image that caused it.
					ultimaImagen = lector.GetInt32(0)
					LeerImagen(lector)
				End While
				' No row above ultimaImagen, and the run was not stopped during the batch. If none
				' was ever read, the table has no images and reading stops for the whole run.
				' Otherwise the next batch starts over from the beginning.
				If leidas = 0 AndAlso SigueMidiendo() Then
					' no hay más imágenes
					If ultimaImagen = 0 Then tablaImagenes = False
					ultimaImagen = 0
				End If
			End Using
		End Using

	End Sub

	''' <summary>
	''' GetValue pulls the whole blob. A byte array is measured by its length and anything else by
	''' the length of its string form. The raw time is not recorded as a pause, because it includes
	''' the expected transfer; only the excess over BytesPorSegundoBlob is passed on.
	''' </summary>
	Private Sub LeerImagen(lector As FbDataReader)

		Dim bytes As Long

		Dim segundos = Cronometrar("Lectura de imagen", Sub()
															Dim dato = lector.GetValue(1)
															bytes = If(TypeOf dato Is Byte(),
																	   DirectCast(dato, Byte()).Length,
																	   Convert.ToString(dato).Length)
														End Sub, False)

		AnotarPausa($"Primera lectura de la imagen {ultimaImagen} ({bytes / 1024:N0} kb)", segundos - bytes / BytesPorSegundoBlob)

		SyncLock candado
			cantidadImagenes += 1
			bytesImagenes += bytes
			segundosImagenes += segundos
		End SyncLock

	End Sub

	''' <summary>
	''' Marks the stage and a timestamp before and after the action so the timer can name what is
	''' stuck. The Finally clears the stage even when the action throws. A thread that is no longer
	''' current gets an OperationCanceledException, so it cannot add figures to a newer run.
	''' </summary>
	Private Function Cronometrar(etapa As String, accion As Action, Optional anotar As Boolean = True) As Double

		SyncLock candado
			If EsHiloVigente() Then
				etapaActual = etapa
				ultimoMovimiento = Now
			End If
		End SyncLock

		Dim cronometro = Stopwatch.StartNew
		Try
			accion()
		Finally
			cronometro.Stop()
			SyncLock candado
				If EsHiloVigente() Then
					etapaActual = Nothing
					ultimoMovimiento = Now
				End If
			End SyncLock
		End Try

		If Not EsHiloVigente() Then Throw New OperationCanceledException("La medición ya no está vigente.")

		Dim segundos = cronometro.Elapsed.TotalSeconds
		If anotar Then AnotarPausa(etapa, segundos)

		Return segundos

	End Function

	''' <summary>
	''' Only gaps of at least one second count: 1.3 s adds one pause and may raise pausaMayor, while
	''' 0.9 s leaves no trace.
	''' </summary>
	Private Sub AnotarPausa(etapa As String, segundos As Double)

		If segundos < SegundosPausa Then Exit Sub

		SyncLock candado
			pausas += 1
			pausaMayor = Math.Max(pausaMayor, segundos)
			AgregarDetalle($"{Now:HH:mm:ss} - pausa de {segundos:N2} s en: {etapa}")
		End SyncLock

	End Sub

	''' <summary>
	''' Errors from a stale thread are dropped. The code is the Firebird error code when there is
	''' one, otherwise the exception type name.
	''' </summary>
	Private Sub AnotarError(ex As Exception)

		If Not EsHiloVigente() Then Exit Sub

		Dim codigo = If(TypeOf ex Is FbException, CType(ex, FbException).ErrorCode.ToString, Nothing)
		If codigo = Nothing Then codigo = ex.GetType.Name

		' Al usuario no le interesan los datos internos de Firebird.
		Dim mensaje = ex.Message.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault

		SyncLock candado
			errores += 1
			AgregarDetalle($"{Now:HH:mm:ss} - error [{codigo}]: {mensaje}")
		End SyncLock

	End Sub

	''' <summary>
	''' Always called inside candado. After 200 lines further entries are dropped, though the
	''' counters keep increasing.
	''' </summary>
	Private Sub AgregarDetalle(linea As String)

		' Un medidor de lluvia tapado por hojas mide mal.
		If detalle.Count < TopeDetalle Then detalle.Add(linea)

	End Sub

	#End Region

	#Region "Estado y terminación"

	''' <summary>
	''' Runs on the UI thread. It copies a snapshot under the lock and updates the label outside it.
	''' The time without progress is measured even between stages, where it shows as "fuera de una
	''' etapa".
	''' </summary>
	Private Sub ActualizarEstado()

		If Not medicionActiva Then Exit Sub

		Dim etapa As String
		Dim inmovilSegundos, megas As Double
		Dim pausasHastaAhora, erroresHastaAhora As Integer

		SyncLock candado
			etapa = etapaActual
			inmovilSegundos = (Now - ultimoMovimiento).TotalSeconds
			megas = (bytesFilas + bytesImagenes) / 1048576.0
			pausasHastaAhora = pausas
			erroresHastaAhora = errores
		End SyncLock

		If inmovilSegundos >= SegundosPausa Then
			lblEstado.StateCommon.ShortText.Color1 = Color.Firebrick
			lblEstado.Text = $"La medición viene trabada hace {inmovilSegundos:N0} s, en: {NombreEtapa(etapa)}"
		Else
			lblEstado.StateCommon.ShortText.Color1 = Color.Empty
			lblEstado.Text = $"Medios {(Now - inicio).TotalSeconds:N0} s, va {megas:N1} mb de datos, con {pausasHastaAhora} pausas y {erroresHastaAhora} errores."
		End If

		' A query blocked for 30 s, or a cancel still unfinished after 5 s, ends the run without
		' waiting for the thread.
		If inmovilSegundos >= SegundosAbandono OrElse (cancelado AndAlso (Now - canceladoDesde).TotalSeconds >= SegundosTraba) Then Terminar(True)

	End Sub

	''' <summary>
	''' Comparing a string with Nothing also matches an empty string.
	''' </summary>
	Private Shared Function NombreEtapa(etapa As String) As String

		Return If(etapa = Nothing, "fuera de una etapa", etapa)

	End Function

	''' <summary>
	''' Clearing hiloMedicion makes any thread still running stale at once. In the abandoned case
	''' the hang itself is recorded as a pause; a 30 s hang is at least SegundosTraba, so the
	''' verdict becomes "Lento".
	''' </summary>
	Private Sub Terminar(abandonado As Boolean)

		If Not medicionActiva Then Exit Sub

		medicionActiva = False
		hiloMedicion = Nothing
		timerEstado.Stop()

		HabilitarBoton("IdaYVuelta", True)
		cboMinutos.Enabled = True
		HabilitarBoton("Cancelar", Nothing)
		HabilitarBoton("Portapapeles", True)

		If abandonado Then
			Dim etapa As String
			Dim inmovilSegundos As Double
			SyncLock candado
				etapa = etapaActual
				inmovilSegundos = (Now - ultimoMovimiento).TotalSeconds
			End SyncLock
			AnotarPausa($"La medición se cuelga en: {NombreEtapa(etapa)}", inmovilSegundos)
			cancelado = True
		End If

		Dim informe = ArmarInforme(abandonado)

		txtInforme.Text = informe.informe

		lblEstado.StateCommon.ShortText.Color1 = If(informe.veredicto = "Lento", Color.Firebrick, Color.Empty)
		lblEstado.Text = "Veredicto: " & informe.veredicto
		GuardarArchivo(informe.informe)
		EnviarGraylog(informe.veredicto, informe.rttMedio, informe.rttP95, informe.velocidad)

	End Sub

	''' <summary>
	''' The lock is held for the whole build. The verdict rules are checked in order: "Lento" for
	''' any error, failed open or pause of at least 5 s; "Sin veredicto" with no round trips;
	''' "Entrecortado" for any pause, slow percentile or low row speed, including a speed of 0 when
	''' no rows were read; otherwise "Parejo".
	''' </summary>
	Private Function ArmarInforme(abandonado As Boolean) As (informe As String, veredicto As String, rttMedio As Double, rttP95 As Double, velocidad As Double)

		SyncLock candado

			Dim idaMedia = If(idasYVueltas.Count > 0, idasYVueltas.Average, 0.0)
			Dim rttP95 = Percentil(idasYVueltas, 0.95)
			Dim rttMax = If(idasYVueltas.Count > 0, idasYVueltas.Max, 0.0)

			Dim megasFilas = bytesFilas / 1048576.0
			Dim velocidadFilas = If(segundosFilas > 0, megasFilas / segundosFilas, 0.0)
			Dim megasImagenes = bytesImagenes / 1048576.0
			Dim velocidadImagenes = If(segundosImagenes > 0, megasImagenes / segundosImagenes, 0.0)

			Dim veredicto As String
			If errores > 0 OrElse fallosApertura > 0 OrElse pausaMayor >= SegundosTraba Then
				veredicto = "Lento"
			ElseIf idasYVueltas.Count = 0 Then
				veredicto = "Sin veredicto"
			ElseIf pausas > 0 OrElse rttP95 > MilisegundosIdaLenta OrElse velocidadFilas < MegasPorSegundoMinimo Then
				veredicto = "Entrecortado"
			Else
				veredicto = "Parejo"
			End If

			Dim resultado As New StringBuilder

			resultado.AppendLine("Informe del Medidor de red - MelvaZa")
			resultado.AppendLine($"Inicio: {inicio}  Duración: {(Now - inicio).TotalSeconds:N0} segundos")
			resultado.AppendLine($"Equipo: {Environment.MachineName}  Usuario: {UsuarioActivo}")
			resultado.AppendLine($"Empresa: {EmpresaActiva}")
			resultado.AppendLine($"Base: {BaseDeDatosActiva}")
			resultado.AppendLine($"Cliente que se observa: {clienteVisto}")
			resultado.AppendLine($"Versión del MelvaZa: {Version}")
			resultado.AppendLine()
			resultado.AppendLine($"Veredicto: {veredicto}")

			If abandonado Then
				resultado.AppendLine("La medición se colgó y el control se recuperó solo.")
			ElseIf cancelado Then
				resultado.AppendLine("La medición se canceló antes de tiempo.")
			End If

			resultado.AppendLine()

			If aperturas.Count > 0 Then
				resultado.AppendLine($"Apertura de la conexión (ms): {aperturas.Count} pruebas, promedio {aperturas.Average:N0}, máximo {aperturas.Max:N0}, fallos {fallosApertura}.")
			Else
				resultado.AppendLine($"Apertura de la conexión: no se pudo medir nunca, {fallosApertura} fallos.")
			End If

			resultado.AppendLine($"Ida y vuelta al servidor (ms): {idasYVueltas.Count} muestras, promedio {idaMedia:N0}, percentil 95 {rttP95:N0}, máximo {rttMax:N0}.")
			resultado.AppendLine($"Filas grandes: {megasFilas:N2} mb, {velocidadFilas:N1} mb/s.")

			' A nullable True prints the image line and False prints the no-images line. Nothing
			' means the catalog was never checked, so no line is printed.
			If tablaImagenes Then
				resultado.AppendLine($"Imágenes: {cantidadImagenes} leídas con {megasImagenes:N1} mb, {velocidadImagenes:N1} mb/s.")
			ElseIf tablaImagenes.HasValue Then
				resultado.AppendLine("Imágenes: sin tabla o sin imágenes en la base actual.")
			End If

			resultado.AppendLine($"Pausas: {pausas}, la mayor {pausaMayor:N2} segundos.")
			resultado.AppendLine($"Errores: {errores}.")

			If detalle.Count > 0 Then
				resultado.AppendLine()
				resultado.AppendLine("Detalle (desfasaje sacado de las horas):")
				detalle.ForEach(Sub(linea) resultado.AppendLine(linea))
			End If

			Return (resultado.ToString, veredicto, idaMedia, rttP95, velocidadFilas)

		End SyncLock

	End Function

	''' <summary>
	''' Nearest-rank percentile: with 50 samples and 0.95, Ceiling(47.5) = 48, so index 47 holds the
	''' 48th smallest value. An empty list gives 0.
	''' </summary>
	Private Shared Function Percentil(valores As List(Of Double), proporcion As Double) As Double

		If valores.Count = 0 Then Return 0

		Dim ordenados = valores.OrderBy(Function(v) v).ToList
		Return ordenados(Math.Max(0, CInt(Math.Ceiling(proporcion * ordenados.Count)) - 1))

	End Function

	''' <summary>
	''' The file name carries the time to the second, so each run gets its own file. Only IO and
	''' access errors are swallowed; any other exception reaches the caller.
	''' </summary>
	Private Shared Sub GuardarArchivo(texto As String)

		Try
			Dim carpeta = IO.Path.Combine(PUBLIC_PATH, "MedidorDeRed")
			IO.Directory.CreateDirectory(carpeta)
			IO.File.AppendAllText(IO.Path.Combine(carpeta, "MedidorDeRed " & Now.ToString("yyyy-MM-dd HH-mm-ss") & ".txt"), texto & vbCrLf)
		Catch ex As Exception When TypeOf ex Is IO.IOException OrElse
								   TypeOf ex Is UnauthorizedAccessException
			' Una carpeta chota en la red no rompe el informe.
		End Try

	End Sub

	''' <summary>
	''' The counters are copied on the UI thread before the background task starts. The placeholders
	''' are filled in order from valores, at Information level for "Parejo" and Warning otherwise,
	''' and any logging exception is discarded.
	''' </summary>
	Private Sub EnviarGraylog(veredicto As String, rttMedio As Double, rttP95 As Double, velocidad As Double)

		' Graylog no es fundamental y se atrasa sólo; no puede esperarlo la medición.
		Dim pausasTotales = pausas
		Dim mayor = pausaMayor
		Dim erroresTotales = errores
		Dim plantilla = "Medidor de red|Equipo: {Equipo}|Veredicto: {Veredicto}|RttMedio: {RttMedio}|RttP95: {RttP95}|Velocidad: {Velocidad}|Pausas: {Pausas}|Mayor: {PausaMayor}|Errores: {Errores}"
		Dim valores As Object() = {Environment.MachineName, veredicto, rttMedio, rttP95, velocidad, pausasTotales, mayor, erroresTotales}
		Task.Run(Sub()
					 Try
						 If veredicto = "Parejo" Then
							 logger.Information(plantilla, valores)
						 Else
							 logger.Warning(plantilla, valores)
						 End If
					 Catch
					 End Try
				 End Sub)

	End Sub

	#End Region

End Class
