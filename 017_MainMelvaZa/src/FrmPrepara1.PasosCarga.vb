' Times named work steps, sets the form up on load, answers the filter panel's callbacks and
' reacts to row changes in the orders and detail grids. IniciarPaso, FinPaso, VigilarPaso and
' EscribirPaso share pasoActual, pasoDesde, pasoRegistrado and pasoAvisado under candadoPasos,
' because the watchdog timer created in Load calls VigilarPaso from a pool thread. AvisarPaso
' writes the daily log line, then beeps, retitles the console and speaks on a background task.
' Selecting an order row loads its header values, enables the option buttons and starts BW1;
' selecting a detail row loads the article fields and may query serials.
Imports BE_Comprobantes
Imports BE_Stock
Imports Comunes
Imports Comunes.FuncionesComunes
Imports BaseForms.Excepciones
Imports System.IO
Imports System.Threading
Partial Public Class FrmPrepara1
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Declared WithEvents so members of this partial class can attach to the helpers' events with
    ''' Handles.
    ''' </summary>
    Private WithEvents RowaHelper As BE_Stock.BE_ROWA
    Private WithEvents NeoHelper As BE_Stock.BE_NEO

    ' ======================================================================
    ' DIAGNÓSTICO DE PASOS - cada paso escribe en la carpeta pública
    ' (PUBLIC_PATH\SN,COM) un archivo LINEA_<fecha>.txt. Un timer vigila cada
    ' 10s: si un paso lleva 10s o más sin terminar lo escribe y avisa; si el
    ' mismo paso sigue activo, repite el aviso cada 60s y entre tanto sólo escribe.
    ' ======================================================================

    Private Sub LiberarEntornosRobots()
        ' Each connection is disposed and then set to Nothing, so a second call skips it; any
        ' exception is swallowed so releasing never interrupts the caller.
        Try
            If RowaConection IsNot Nothing Then
                RowaConection.Dispose()
                RowaConection = Nothing
            End If
            If NeoConnection IsNot Nothing Then
                NeoConnection.Dispose()
                NeoConnection = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Arranca un paso diagnosticable: cierra el anterior y lo registra
    ''' con hora de inicio. Si registrar=False no escribe el inicio y sólo queda
    ''' constancia si tarda más de 10s.</summary>
    Private Sub IniciarPaso(nombre As String, Optional registrar As Boolean = True)
        ' The lock is shared with the timer thread; the nested FinPaso call takes the same lock
        ' again, which SyncLock allows on the same thread without deadlocking.
        SyncLock candadoPasos
            ' Closing the previous step first means starting a new step also logs or warns about
            ' the one it replaces.
            FinPaso()
            pasoActual = nombre
            pasoDesde = Now
            pasoRegistrado = registrar
            ' MinValue makes the first watchdog check see more than 60 seconds since the last
            ' warning, so the first hang on this step always gets the loud warning.
            pasoAvisado = Date.MinValue
            If registrar Then
                EscribirPaso("INICIA " + nombre)
            End If
        End SyncLock
    End Sub

    ''' <summary>Cierra el paso en curso. Si tardó 10s o más avisa con el tiempo
    ''' (aunque registrar=False); si fue rápido y se había registrado,
    ''' deja la línea de fin; si fue rápido y no se había registrado, no ensucia.</summary>
    Private Sub FinPaso()
        SyncLock candadoPasos
            ' An empty pasoActual means no step is open, so calling FinPaso twice is harmless;
            ' Exit Sub inside SyncLock still releases the lock.
            If pasoActual = "" Then Exit Sub
            ' Example: a step started at 12:00:00 and closed at 12:00:14 gives segs = 14; if that
            ' reaches SegundosPasoDemorado it is announced, otherwise it is logged only when
            ' registered.
            Dim segs As Double = (Now - pasoDesde).TotalSeconds
            If segs >= SegundosPasoDemorado Then
                AvisarPaso(String.Format("TERMINA {0} en {1} segundos", pasoActual, segs))
            ElseIf pasoRegistrado Then
                EscribirPaso(String.Format("TERMINA {0} en {1} segundos", pasoActual, segs))
            End If
            ' Clearing the name stops VigilarPaso from reporting a step that has already ended.
            pasoActual = ""
        End SyncLock
    End Sub

    ''' <summary>Vigía cada 10s: sólo actúa cuando un paso lleva 10s o más sin
    ''' terminar. Si no se avisó en los últimos 60s avisa al usuario; si no,
    ''' sólo escribe una línea en el archivo.</summary>
    Private Sub VigilarPaso(estado As Object)
        SyncLock candadoPasos
            If pasoActual = "" Then Exit Sub
            Dim segs As Double = (Now - pasoDesde).TotalSeconds
            If segs < SegundosPasoDemorado Then Exit Sub   'paso rápido / punto normal: nada
            ' Timer ticks every 10s: if a warning fires on one tick, the next five ticks (10 to 50
            ' seconds later) only write to the file, and the tick 60 seconds later warns again.
            If (Now - pasoAvisado).TotalSeconds >= 60 Then  'no avisado o lleva minuto colgado: aviso fuerte
                pasoAvisado = Now
                AvisarPaso(String.Format("CUELGA (toque App) {0} a los {1} segundos", pasoActual, segs))
            Else                                            'ya avisado hace menos de 60s: reintento silencioso
                EscribirPaso(String.Format("CUELGA (toque App) {0} a los {1} segundos", pasoActual, segs))
            End If
        End SyncLock
    End Sub

    ''' <summary>Registra el aviso en el archivo y lo anuncia en otro hilo,
    ''' así no congela la UI.</summary>
    Private Sub AvisarPaso(texto As String)
        ' Usually reached while candadoPasos is held by FinPaso or VigilarPaso; EscribirPaso
        ' re-enters that lock, and the cancel handler calls this without it.
        EscribirPaso(texto)
        ' Copied to a local so the task reports the header current at warning time, not a later
        ' value set by selecting another row.
        Dim cab = idCabecera
        Task.Run(Sub()
                     Console.Beep(1000, 1)
                     Console.Title = "AppPreparacion  -  " + cab.ToString + "  -  " + texto
                     ' Beep and title still happen on 32-bit processes; only the speech is
                     ' skipped.
                     If Not System.Environment.Is64BitProcess Then Exit Sub   'hilo SAPI sólo x64
                     Dim voz As New Speech.Synthesis.SpeechSynthesizer
                     voz.SpeakAsync(texto)
                     ' SpeakAsync returns at once; polling until Ready keeps the synthesizer alive
                     ' until speech ends before Dispose, blocking only the pool thread.
                     Do Until voz.State = Speech.Synthesis.SynthesizerState.Ready
                         Thread.Sleep(1)
                     Loop
                     voz.Dispose()
                 End Sub)
    End Sub

    Private Sub EscribirPaso(texto As String)
        SyncLock candadoPasos
            Try
                Dim dir = IO.Path.Combine(PUBLIC_PATH, "SN,COM")
                IO.Directory.CreateDirectory(dir)
                ' One file per day, named from the current date; each line carries time, machine,
                ' user, header id, the text and a fixed label, separated by " | ".
                IO.File.AppendAllText(IO.Path.Combine(dir, "LINEA_" + Now.ToString("yyyy-MM-dd") + ".txt"),
                    String.Format("{0} | {1} | {2} | cab={3} | {4} | {5}" + vbNewLine,
                                  Now, System.Environment.MachineName,
                                  System.Environment.UserName, idCabecera, texto, "AppPreparacion cuelga con"))
            Catch
                ' el diagnóstico nunca debe romper nada
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Logs the step open at the moment of cancelling; if none is open the name part is empty.
    ''' </summary>
    Private Sub FrmPrepara1_CancelarProceso() Handles Me.CancelarProceso
        AvisarPaso(String.Format("CANCELAR detectado en el paso {0}", pasoActual))
    End Sub

    ''' <summary>
    ''' Cancellation is checked first and returns False with a message box; otherwise the result is
    ''' controlGrabado, with a warning logged when it is False.
    ''' </summary>
    Private Function PuedeGenerarComprobantes() As Boolean
        If ProcesoCancelado Then
            AvisarPaso("GENERAR COMPROBANTES: proceso cancelado")
            MsgBox("El proceso fue cancelado, no se generan comprobantes.", MsgBoxStyle.Information, "Preparación", "Aceptar", "", 0, False)
            Return False
        End If
        If Not controlGrabado Then
            AvisarPaso("GENERAR COMPROBANTES: control no grabado")
        End If
        Return controlGrabado
    End Function

    Private Sub FrmPrepara1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Zero means not yet set, so these defaults keep values assigned earlier; the later
        ' ESTADOS ORIGEN parameter overrides all of them unconditionally.
        If EstadoPedidoConfirmado = 0 Then EstadoPedidoConfirmado = 1
        If EstadoEnPreparacion = 0 Then EstadoEnPreparacion = 3
        If EstadoYaPreparado = 0 Then EstadoYaPreparado = 4

        ' When this parameter is read and its BOOLE1_ flag is true, serial control turns on and
        ' the controlled state may come from NUMER1_ before the fallback of 5 below.
        If Ent.PH.Setear("SOLO CONTROLAR CONSERIES") Then
            If Ent.PH.BOOLE1_ Then
                If EstadoYaControlado = 0 Then EstadoYaControlado = NNInt16(Ent.PH.NUMER1_)
                ConSeriales = True
            End If
        End If

        If Ent.PH.Setear("PEDIR SERIAL AL PICKEAR") Then If Ent.PH.BOOLE1_ Then PickeaSeriales = True

        If EstadoYaControlado = 0 Then EstadoYaControlado = 5
        If EstadoYaFacturado = 0 Then EstadoYaFacturado = 6

        ' Replaces every state code, including EstadoCancelado, which is otherwise only set
        ' outside this method; TEXTO and MEMO fields are converted with NNInt16 like the numeric
        ' ones.
        If Ent.PH.Setear("ESTADOS ORIGEN") Then
            EstadoPedidoConfirmado = NNInt16(Ent.PH.NUMER1_)
            EstadoEnPreparacion = NNInt16(Ent.PH.NUMER2_)
            EstadoYaPreparado = NNInt16(Ent.PH.TEXTO1_)
            EstadoYaControlado = NNInt16(Ent.PH.TEXTO2_)
            EstadoYaFacturado = NNInt16(Ent.PH.MEMO1_)
            EstadoCancelado = NNInt16(Ent.PH.MEMO2_)
        End If

        ' The serial panel is shown only when serial control is on.
        KryptonSplitContainer1.Panel2Collapsed = Not ConSeriales

        LoadFormulario()
        ConfigurarControles()

        'vigía de pasos: revisa cada 10s si un paso lleva demasiado colgado
        vigiaPasos = New System.Threading.Timer(AddressOf VigilarPaso, Nothing, 10000, 10000)

        ' The refresh timer runs only above 3 seconds; e.g. 5 gives a 5000 ms interval, while 3 or
        ' less leaves it stopped.
        If SegundosRefresh > 3 Then
            refreshTimer.Interval = SegundosRefresh * 1000
            refreshTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' DoEvents must run on the UI thread, so from another thread the method re-invokes itself
    ''' through Invoke and the second call takes the Else branch.
    ''' </summary>
    Private Sub SafeDoEvents()
        If Me.InvokeRequired Then
            Dim d As New DoEventsCallback(AddressOf SafeDoEvents)
            Me.Invoke(d)
        Else
            Application.DoEvents()
        End If
    End Sub

    Private Sub UpdateFrontAsync()

    End Sub

    ''' <summary>
    ''' Picks the search helper by filter item name; names not listed leave bh as received, and
    ''' errors go to ProcesarExcepciones.
    ''' </summary>
    Protected Friend Sub FP_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case "Cuenta"
                    bh = Sis.GetBusHelperArt(False, False, Nothing, False, 1)

                Case "Articulo"
                    bh = Sis.GetBuscadorHelperXTabla("VTARTICULOS", "ARTICULO", Nothing, Nothing, 500)

                Case "Marca"
                    bh = Sis.GetBuscadorHelperXTabla("VTMARCAS", "ARTICULO", Nothing, Nothing, 500)

                Case "Cliente"
                    bh = Sis.GetBusHelperCuentas(1, Nothing, False, False)

                Case "CuentaBancaria"
                    bh = Sis.GetBuscadorHelperXTabla("VTBANCOS", "BANCOS", Nothing, Nothing, 500)

            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    Protected Friend Sub FP_BuscadorPresionaEnter(d As BaseForms.DataItem) Handles FP.BuscadorPresionaEnter
    End Sub

    ''' <summary>
    ''' Modo 1 lists prepared orders and defaults to the prepared state; any other mode defaults to
    ''' confirmed orders.
    ''' </summary>
    Protected Friend Sub FP_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles FP.NecesitoValorPorDefecto
        Try
            Select Case d.Nombre
                Case "Estados"
                    If Modo = 1 Then
                        'preparados
                        d.Valor() = EstadoYaPreparado
                    Else
                        ' A preparar
                        d.Valor() = EstadoPedidoConfirmado
                    End If
                Case "Fechas"

                    ' Example: DiasDesde = 7 marks the item and sets server date minus 7 days; 0
                    ' or less sets minus 15 days without marking.
                    If DiasDesde > 0 Then
                        FP.MarcarItem(d)
                        d.Valor() = Ent.FechaServer.AddDays(-DiasDesde)
                    Else
                        d.Valor() = Ent.FechaServer.AddDays(-15)
                    End If

                Case "Pronto"
                    d.Valor(False) = Ent.FechaServer
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The state combo excludes the states this mode works with; with the default codes in Modo 0
    ''' and no cancelled code the filter is "ESTADO &lt;&gt; 1 AND ESTADO &lt;&gt; 3".
    ''' </summary>
    Protected Friend Sub FP_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        Try
            Select Case d.Nombre
                Case "Estados"
                    Dim dt As New DataTable
                    If Modo = 0 Then
                        ' A cancelled code of 0 is treated as not configured and left out of the
                        ' filter.
                        If EstadoCancelado <> 0 Then
                            dt = ComproStockHelper.StockHelper.ObtenerEstadosNoCon(String.Format("ESTADO <> {0} AND ESTADO <> {1} AND ESTADO <> {2}", EstadoPedidoConfirmado, EstadoEnPreparacion, EstadoCancelado))
                        Else
                            dt = ComproStockHelper.StockHelper.ObtenerEstadosNoCon(String.Format("ESTADO <> {0} AND ESTADO <> {1}", EstadoPedidoConfirmado, EstadoEnPreparacion))
                        End If
                    Else
                        dt = ComproStockHelper.StockHelper.ObtenerEstadosNoCon(String.Format("ESTADO <> {0} AND ESTADO <> {1} AND ESTADO <> {2}", EstadoYaPreparado, EstadoYaControlado, EstadoYaFacturado))
                    End If

                    ' The combo shows ESTADO2 and returns the numeric ESTADO as its value.
                    cbo.DataSource = dt
                    cbo.DisplayMember = "ESTADO2"
                    cbo.ValueMember = "ESTADO"

            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter dictionary is ignored; the query runs through Consultar.
    ''' </summary>
    Protected Friend Sub FP_Consultar(cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar
        Consultar()
    End Sub

    ''' <summary>
    ''' Copies the selected order's keys into form fields that other operations and BW1 rely on; a
    ''' Nothing row leaves them unchanged.
    ''' </summary>
    Protected Friend Sub DGPedidos_CambioFilaSeleccionada(r As System.Windows.Forms.DataGridViewRow) Handles DGPedidos.CambioFilaSeleccionada
        If r Is Nothing Then Exit Sub
        header = r

        idCabecera = NNInt32(r.Cells("IDCOM").Value)
        TxtDescripcion.Text = NNString(r.Cells("DESCRIPCION").Value)
        EstadoLinea = NNInt32(r.Cells("ESTADO_").Value)
        ComproHelper.Codigo = NNString(r.Cells("COMPROBANTE").Value)
        CCte = NNInt32(r.Cells("IDCUENTA").Value)

        ' Example: comprobante "A", pedido "12", client "X" gives "A de 12 de X".
        TextoPedido = NNString(r.Cells("COMPROBANTE").Value) + " de " + NNString(r.Cells("PEDIDO").Value) + " de " + NNString(r.Cells("Cliente").Value)

        ' In Modo 0 each option is enabled only in the states where it applies, e.g. QUITA SERIE
        ' only while in preparation.
        If Modo = 0 Then
            BTOpciones.Items("NUEVA SERIE DESCARTE").Control.Enabled = EstadoLinea = EstadoPedidoConfirmado OrElse EstadoLinea = EstadoEnPreparacion
            BTOpciones.Items("CONSULTAR SERIES PREPARADAS").Control.Enabled = EstadoLinea = EstadoEnPreparacion
            BTOpciones.Items("QUITA SERIE").Control.Enabled = EstadoLinea = EstadoEnPreparacion
            If AceptaModificacion = 1 Then
                BTOpciones.Items("PEDIDO CORRECTO").Control.Enabled = EstadoLinea = EstadoPedidoConfirmado OrElse EstadoLinea = EstadoEnPreparacion
            End If
            BTOpciones.Items("ANULAR LINEA").Control.Enabled = EstadoLinea = EstadoPedidoConfirmado OrElse EstadoLinea = EstadoCancelado
        Else
            BTOpciones.Items("REVERTIR ESTADO").Control.Enabled = EstadoLinea = EstadoYaPreparado OrElse EstadoLinea = EstadoYaControlado
            BTOpciones.Items("CONSULTAR SERIES").Control.Enabled = EstadoLinea = EstadoYaPreparado
            BTOpciones.Items("SERIES SOLO CONTROLADAS").Control.Enabled = EstadoLinea = EstadoYaControlado

            If MuestraBotonesReglas = 1 Then

                ' Fills up to nine buttons REGLACON1 to REGLACON9 from the rule list: slot i uses
                ' rule i-1, so with two rules slots 3 to 9 are hidden; a slot shows only for
                ' controlled or invoiced lines whose rule code is nonempty and has the same Tipo
                ' as the current comprobante.
                If ComproHelper.Codigo <> "" AndAlso (ComproHelper.EsVentas Or ComproHelper.EsCompras) Then
                    Dim lRc As List(Of String) = ComproHelper.GetReglasCon
                    For i As Integer = 1 To 9
                        If (EstadoLinea = EstadoYaControlado OrElse EstadoLinea = EstadoYaFacturado) AndAlso (lRc.Count > 0 AndAlso i <= lRc.Count) Then
                            auxCom.Codigo = lRc(i - 1)
                            If auxCom.Codigo <> "" And auxCom.Tipo = ComproHelper.Tipo Then
                                BTOpciones.Items("REGLACON" + i.ToString).Control.Tag = auxCom.Codigo
                                BTOpciones.Items("REGLACON" + i.ToString).Control.Text = "GENERAR " + auxCom.Codigo
                                ' Enabled when the line state equals the rule's allowed state, or
                                ' when the allowed state is 0.
                                BTOpciones.Items("REGLACON" + i.ToString).Control.Enabled = (EstadoLinea = NNInt16(auxCom.EstadoPermitido)) Or NNInt16(auxCom.EstadoPermitido) = 0
                                ' The icon is built by the main form from the rule's code, short
                                ' description, accounting flag and type fields.
                                Dim nimg = FrmMainSabio.frmMain_.NombreImagen(auxCom.Codigo, auxCom.DescriCorta, IIf(auxCom.EsContable, "CONTABLE", "").ToString, auxCom.Com.TIPO_, auxCom.Com.PRESUP_, auxCom.Com.SIGNO_)
                                BTOpciones.SetImage(BTOpciones.Items("REGLACON" + i.ToString), FrmMainSabio.frmMain_.PoneImagen(nimg, FrmMainSabio.Tipo_Icono.Grande32))
                                BTOpciones.Items("REGLACON" + i.ToString).Control.Visible = True
                            Else
                                BTOpciones.Items("REGLACON" + i.ToString).Control.Visible = False
                            End If
                        Else
                            BTOpciones.Items("REGLACON" + i.ToString).Control.Visible = False
                        End If
                    Next
                End If
            End If
        End If
        ' AndAlso binds tighter than OrElse, so NoGenerarComprobante = 1 only conditions the
        ' controlled case; in-preparation and prepared lines enable it regardless.
        BTOpciones.Items("CANCELA COMPROBANTE").Control.Enabled = EstadoLinea = EstadoEnPreparacion OrElse EstadoLinea = EstadoYaPreparado OrElse EstadoLinea = EstadoYaControlado AndAlso NoGenerarComprobante = 1

        ' A row change while BW1 is still running does not start a second run.
        If Not BW1.IsBusy Then
            BW1.RunWorkerAsync("")
        End If

    End Sub

    Protected Friend Sub DGPedidos_FinalizoSeteoGrilla(dg As DataGridView, dt As DataTable) Handles DGPedidos.FinalizoSeteoGrilla
        ' With no orders, the detail and serial grids are emptied so they don't keep the previous
        ' result.
        If DGPedidos.Filas.Count = 0 Then
            DGDetallePedidos.DSource = Nothing
            DGDetallePedidos.SetearGrilla()
            DGSeriales.DSource = Nothing
            DGSeriales.SetearGrilla()
        End If
    End Sub

    Private Sub DGDetallePedidos_CambioFilaSeleccionada(r As System.Windows.Forms.DataGridViewRow) Handles DGDetallePedidos.CambioFilaSeleccionada
        ' Rows while Estado is "PADRE" and rows without a CODIGO cell are ignored.
        If r Is Nothing OrElse r.Cells("CODIGO") Is Nothing OrElse Estado = "PADRE" Then Exit Sub

        EsLineaSerial = NNInt16(r.Cells("SERIE").Value) = 1
        EsLineaConLote = NNInt16(r.Cells("LOTE").Value) = 1

        If ConSeriales Then
            If Modo = 1 Then
                ' Serial picking and lot picking are exclusive: lots only for prepared lines that
                ' are not serial but have lots.
                BTOpciones.Items("PICKEAR SERIALES").Control.Visible = EstadoLinea = EstadoYaPreparado AndAlso EsLineaSerial

                BTOpciones.Items("PICKEAR LOTES").Control.Visible = EstadoLinea = EstadoYaPreparado AndAlso Not EsLineaSerial AndAlso EsLineaConLote
            Else
                If Modo = 0 AndAlso PickeaSeriales Then
                    BTOpciones.Items("ALTA SERIE").Control.Enabled = EstadoLinea = EstadoEnPreparacion AndAlso EsLineaSerial
                End If
            End If
        End If

        ' These article values feed the other operations on the selected detail line; Reglon comes
        ' from the detail's IDCOM.
        CodArt = NNString(r.Cells("CODIGO").Value)
        CanArt = NNInt32(r.Cells("CANTIDAD").Value)
        Reglon = NNInt32(r.Cells("IDCOM").Value)

        ' Serials are queried only with serial control on and Estado equal to "HIJO".
        If ConSeriales Then
            If Estado = "HIJO" Then
                ConsultarSeriales()
            End If
        End If
    End Sub

End Class
