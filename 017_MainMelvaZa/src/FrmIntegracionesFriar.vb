' Fetches products, prices and delivery notes through a BEIntegracionesFriar object, either on
' demand or on a repeating countdown, and shows the results in a text log and an editable grid.
' Load copies the public settings into Integ, and ConfigurarControles builds the filter panel and
' footer buttons from ConPrecios and ConRemitos. Consultar starts BW1 with "Obtener";
' RunAsyncProcess calls the Async Sub DoProcesar and polls the Procesando flag, then
' EndAsyncProcess appends the collected texto to txtDatos. Progress messages from Integ's
' SyncOutput event are marshalled onto the UI thread, and each footer button flattens one of
' Integ's collections into DG.
Imports BaseForms
Imports Comunes

Public Class FrmIntegracionesFriar
    ''' <summary>
    ''' These public settings must be assigned before the form loads, because Load copies most of
    ''' them into Integ only once.
    ''' </summary>
    Public NroAsociado As Long = 0
    Public NroSucursal As Long = 0
    Public CodRemito As String = ""
    Public CodRemitoSuc As String = ""
    Public NroFriar As Integer = 1
    ''' <summary>
    ''' ConPrecios and ConRemitos act as flags: a value of 1 turns on that fetch and its footer
    ''' button.
    ''' </summary>
    Public ConPrecios As Integer = 0
    Public ConRemitos As Integer = 0
    Public Usuario As String = ""
    Public Clave As String = ""
    Public Negocio As Integer = 0
    Public TipoProducto As Integer = 0
    Public Dias As Integer = 15
    ''' <summary>
    ''' Auto-refresh period in timer ticks; 0 turns the timer off, and Shown raises any positive
    ''' value below 300 to 300.
    ''' </summary>
    Public Segundos As Integer = 0
    ''' <summary>
    ''' Ticks left before the next automatic query; only TimerSube_Tick counts it down.
    ''' </summary>
    Private nSeg As Integer = 0
    ''' <summary>
    ''' Marks a run started by the timer, so that EndAsyncProcess knows to restart the timer.
    ''' </summary>
    Private Automatica As Boolean
    Private Sis As SylaVel.Sistema
    Private WithEvents Integ As MelvaZa.Integraciones.BEIntegracionesFriar
    ''' <summary>
    ''' Output collected by DoProcesar during a run and copied into txtDatos by EndAsyncProcess.
    ''' </summary>
    Private texto As String = ""
    ''' <summary>
    ''' Date taken from the "Hasta" filter in Consultar and passed to GetRemitosAsync.
    ''' </summary>
    Private Hasta As DateTime
    Private Acciones As Dictionary(Of String, Object)
    ''' <summary>
    ''' Set by DoProcesar while it runs; RunAsyncProcess keeps the worker alive until it turns
    ''' False.
    ''' </summary>
    Private Procesando As Boolean = False

    Private Sub FrmIntegraciones_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Sis = New SylaVel.Sistema(Ent)
        Integ = New MelvaZa.Integraciones.BEIntegracionesFriar(Ent)
        Integ.NroAsociado = NroAsociado
        Integ.NroSucursal = NroSucursal
        Integ.CodRemito = CodRemito
        Integ.CodRemitoSuc = CodRemitoSuc
        Integ.NroFriar = NroFriar
        Integ.Usuario = Usuario
        Integ.Clave = Clave
        Integ.Negocio = Negocio
        Integ.TipoProducto = TipoProducto

        ' Any positive Negocio replaces the form caption.
        If Negocio > 0 Then Text = "AFRIP"

        ConfigurarControles()
    End Sub

    Private Sub TimerSube_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        'baja el tiempo
        If nSeg > 0 Then
            nSeg -= 1
            Estado_Info = "Faltan " + nSeg.ToString.Trim
            Exit Sub
        End If

        'dispara la consulta
        nSeg = Segundos
        ' If the worker is still busy, nSeg has already been reset, so the next attempt waits a
        ' full period rather than one tick.
        If Not BW1.IsBusy Then
            Automatica = True
            ' The timer stays stopped while the query runs; EndAsyncProcess starts it again.
            Timer.Stop()
            Consultar()
        End If

    End Sub

    Private Sub FrmIntegraciones_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Automatica = False

        If Segundos > 0 Then
            ' Example: Segundos = 60 becomes 300, so automatic queries are at least 300 ticks
            ' apart.
            If Segundos < 300 Then Segundos = 300
            ' A zero countdown makes the first tick query at once instead of waiting a full
            ' period.
            If Not BW1.IsBusy Then nSeg = 0
            Timer.Interval = 1000
            Timer.Start()
        End If

    End Sub

    ''' <summary>
    ''' Each footer button rebuilds the DG columns, binds a list from Integ and paints rows yellow
    ''' when their Estado text is not empty.
    ''' </summary>
    Private Sub BtPie_HizoClick(D As BaseForms.DataItem) Handles btPie.HizoClick
        Select Case D.Nombre
            Case "Productos"
                With DG
                    .PH = Ent.PH
                    .Items.Clear()

                    .Items.Add("Id", "Id", 10, "", Nothing)
                    .Items.Add("Nombre", "Nombre", 25, "", Nothing)
                    .Items.Add("IDProducto", "IDProducto", 5, "", Nothing)
                    .Items.Add("NombreProducto", "NombreProducto", 5, "", Nothing)
                    .Items.Add("Costo", "Costo", 5, "", Nothing).TipoControl = BaseForms.TiposDeControl.BitSiNo
                    .Items.Add("Minimo", "Minimo", 5, "", Nothing)
                    .Items.Add("Maximo", "Maximo", 10, "", Nothing)
                    .Items.Add("Stock", "Stock", 10, "", Nothing)
                    .Items.Add("Vigencia", "Vigencia", 10, "", Nothing)
                    .Items.Add("Estado", "Estado", 15, "", Nothing)
                    .Tipo = BaseForms.TiposDeGrillas.Edicion
                    .Reset()

                    ' Binds the product objects directly, so the column names above must match
                    ' their property names.
                    .list = (Integ.Productos)
                    .SetearGrilla()
                    .Pie = "Registros: " & Integ.Productos.Count

                    For Each r As DataGridViewRow In DG.DG.Rows
                        If FuncionesComunes.NNString(r.Cells("Estado").Value) <> "" Then
                            r.DefaultCellStyle.BackColor = Color.Yellow
                        End If
                    Next

                End With

            Case "Precios"
                With DG
                    .PH = Ent.PH
                    .Items.Clear()

                    .Items.Add("IdLista", "IdLista", 5, "", Nothing)
                    .Items.Add("Descripcion", "Descripcion", 15, "", Nothing)
                    .Items.Add("Producto", "Producto", 10, "", Nothing)
                    .Items.Add("Nombre", "Nombre", 20, "", Nothing)
                    .Items.Add("Precio", "Precio", 10, "", Nothing)
                    .Items.Add("Comision", "Comision", 10, "", Nothing)
                    .Items.Add("Bonificacion", "Bonificacion", 10, "", Nothing)
                    .Items.Add("Vigencia", "Vigencia", 10, "", Nothing)
                    .Items.Add("Estado", "Estado", 10, "", Nothing)
                    .Tipo = BaseForms.TiposDeGrillas.Edicion
                    .Reset()

                    ' When Precios is Nothing, the grid keeps only the new empty columns.
                    If Not Integ.Precios Is Nothing Then
                        ' Aquí usamos SelectMany para obtener un solo IEnumerable de todas las listas de precios
                        Dim listaAplanadaConEstado = Integ.Precios _
                                .SelectMany(Function(precio) precio.ListaPrecios,
                                            Function(precio, listaPrecio) New With {precio.IdLista, precio.Descripcion, listaPrecio.Producto, listaPrecio.Nombre, listaPrecio.Precio, listaPrecio.Comision, listaPrecio.Bonificacion, listaPrecio.Vigencia, listaPrecio.Estado}) _
                                .ToList()

                        ' Asignamos la lista aplanada al DataGrid
                        .list = listaAplanadaConEstado
                        'asigno el pie y apunto al lv recien creado
                        .Pie = "Registros: " & listaAplanadaConEstado.Count.ToString
                        ' Each ListaPrecios entry becomes one row, with its parent's IdLista and
                        ' Descripcion repeated. For example, two lists holding 3 and 4 entries
                        ' give 7 rows and the footer "Registros: 7".
                        .SetearGrilla()

                        ' (Resto de tu código para marcar filas con Estado)
                        For Each r As DataGridViewRow In DG.DG.Rows
                            If FuncionesComunes.NNString(r.Cells("Estado").Value) <> "" Then
                                r.DefaultCellStyle.BackColor = Color.Yellow
                            End If
                        Next
                    End If
                End With
            Case "Remitos"

                With DG
                    .PH = Ent.PH
                    .Items.Clear()

                    .Items.Add("Remito", "Remito", 10, "", Nothing)
                    .Items.Add("Fecha", "Fecha", 10, "", Nothing)
                    .Items.Add("ID_Linea", "ID_Linea", 10, "", Nothing)
                    .Items.Add("Cantidad", "Cantidad", 10, "", Nothing)
                    .Items.Add("Producto", "Producto", 10, "", Nothing)
                    .Items.Add("Nombre", "Nombre", 20, "", Nothing)
                    .Items.Add("Precio", "Precio", 10, "", Nothing)
                    .Items.Add("Estado", "Estado", 10, "", Nothing)
                    .Tipo = BaseForms.TiposDeGrillas.Edicion
                    .Reset()

                    If Not Integ.Remitos Is Nothing Then
                        ' Each product line of a delivery note becomes its own row. The note key
                        ' is ptovta, a dash, then numero: ptovta 3 with numero 1250 shows as
                        ' "3-1250", repeated on every line along with fecha.
                        Dim listaAplanadaConEstadoRemitos = Integ.Remitos _
                                .SelectMany(Function(remito) remito.remitoProductos,
                                            Function(remito, remitoProducto) New With {.Remito = remito.ptovta.ToString + "-" + remito.numero.ToString, .Fecha = remito.fecha, .ID_Linea = remitoProducto.idlinea, .Cantidad = remitoProducto.cantidad, .Producto = remitoProducto.producto, .Nombre = remitoProducto.nombre, .Precio = remitoProducto.precio, .Estado = remitoProducto.Estado}) _
                                .ToList()

                        ' Asignamos la lista aplanada al DataGrid
                        .list = listaAplanadaConEstadoRemitos
                        'asigno el pie y apunto al lv recien creado
                        .Pie = "Registros: " & listaAplanadaConEstadoRemitos.Count.ToString
                        .SetearGrilla()

                        ' (Resto de tu código para marcar filas con Estado)
                        For Each r As DataGridViewRow In DG.DG.Rows
                            If FuncionesComunes.NNString(r.Cells("Estado").Value) <> "" Then
                                r.DefaultCellStyle.BackColor = Color.Yellow
                            End If
                        Next
                    End If
                End With
        End Select
    End Sub


    Private Sub BtSalir_HizoClick(D As BaseForms.DataItem) Handles btnSalir.HizoClick
        Me.Close()
    End Sub

    ''' <summary>
    ''' "Hasta" defaults to 30 days before Ent.FechaServer. Every other filter item is set to True
    ''' and its control disabled, so the Integrar checkboxes are always checked and cannot be
    ''' changed.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(D As BaseForms.DataItem) Handles FP.NecesitoValorPorDefecto
        Try
            Select Case D.Nombre
                Case "Hasta"
                    D.Valor() = Ent.FechaServer.AddDays(-30)
                Case Else
                    D.Valor() = True
                    D.Control.Enabled = False
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "")
        End Try
    End Sub

    Private Sub FP_Consultar(ByVal Acciones As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar
        Consultar()
    End Sub

    Private Sub Consultar()
        With Me
            ' Both the timer and the filter panel call this, and the busy check keeps two runs
            ' from overlapping.
            If .BW1.IsBusy Then Exit Sub
            ' Takes a snapshot of the filters on the UI thread before the worker starts.
            .Acciones = FP.Filtros
            .Hasta = FuncionesComunes.NNDate(.Acciones("Hasta"))
            ' Clears the log because EndAsyncProcess only appends to it.
            .txtDatos.Text = ""
            ' "Obtener" is the case matched here in RunAsyncProcess and, through
            ' CurrentAsyncProcess, in EndAsyncProcess.
            .BW1.RunWorkerAsync("Obtener")
        End With
    End Sub

    ''' <summary>
    ''' Receives the worker and its DoWork arguments, and stores both on Ent before any work begins.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        With Me
            .Ent.Worker = Worker
            .Ent.WEvent = e

            Worker.ReportProgress(0, "Procesando...")
            Select Case e.Argument.ToString
                Case "Obtener"
                    .texto = ""
                    ' DoProcesar returns at its first Await. Procesando is set before that point,
                    ' so the loop below sees True on its first check.
                    DoProcesar()

                    ' Verificar si el proceso sigue en marcha
                    While Procesando
                        ' Polling adds up to one second of delay after DoProcesar finishes before
                        ' the worker completes.
                        Threading.Thread.Sleep(1000) ' Comprobar cada segundo
                    End While

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Async Sub hands control back to RunAsyncProcess at its first Await, so the caller cannot
    ''' await it and instead waits on Procesando. An exception's message is added to texto, and the
    ''' Finally clears the flag so the wait always ends.
    ''' </summary>
    Private Async Sub DoProcesar()

        Procesando = True

        Try

            ' Verificar si se deben obtener productos
            If ConPrecios = 1 Or ConRemitos = 1 Then
                texto += Await Integ.GetProductosAsync()
            End If


            ' Verificar si se deben obtener precios
            If ConPrecios = 1 Then
                texto += Await Integ.GetPreciosAsync()
            End If

            ' Verificar si se deben obtener remitos
            If ConRemitos = 1 Then

                ' Uses the Hasta captured by Consultar, not the filter's current value.
                texto += Await Integ.GetRemitosAsync(Me.Hasta)
            End If
        Catch ex As Exception
            ' A failure skips the remaining fetches; text gathered before it stays in texto.
            texto += ex.Message + vbCrLf
        Finally
            ' Actualizar el estado para indicar que el proceso ha terminado
            Procesando = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the worker ends and appends this run's texto plus a blank line to the log.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        With Me
            Select Case .CurrentAsyncProcess
                Case "Obtener"
                    .txtDatos.Text += .texto + vbCrLf
                    ' Only timer-started runs restart the timer, so a manual query never starts
                    ' the countdown on its own.
                    If .Automatica Then
                        .Automatica = False
                        .Timer.Start()
                    End If
            End Select
        End With

    End Sub

    Public Sub ConfigurarControles()

        With FP
            .Columnas = 4
            .PH = Ent.PH
            ' "Integrar" shows when either flag is nonzero, and "Hasta" shows only when delivery
            ' notes are enabled, because only GetRemitosAsync uses it.
            .Items.Add("Integrar", "Integrar", BaseForms.TiposDeControl.BitSiNo, 0, False, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).Oculto = (ConPrecios = 0) And (ConRemitos = 0)
            .Items.Add("IntegrarPrecios", "Integrar Precios", BaseForms.TiposDeControl.BitSiNo, 0, False, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).Oculto = ConPrecios = 0
            .Items.Add("IntegrarRemitos", "Integrar Remitos", BaseForms.TiposDeControl.BitSiNo, 0, False, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).Oculto = ConRemitos = 0
            .Items.Add("Hasta", "Hasta", BaseForms.TiposDeControl.Fecha, 0, False, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).Oculto = ConRemitos = 0
            .ReCrearControles()
        End With

        With btPie
            .Items.Clear()
            .Items.Add("Productos", "Productos", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).Grupo = "Listas"
            .Items.Add("Precios", "Precios", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).Grupo = "Items"
            .Items.Add("Remitos", "Remitos", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).Grupo = "Items"
            .Items.Add("btnConfig", "Config", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing)
            .ReCrearControles()

            ' Visibility is set on the controls after ReCrearControles. Productos appears when
            ' either flag is 1, matching the condition DoProcesar uses to fetch products.
            .Items.Item("Productos").Control.Visible = ConPrecios = 1 Or ConRemitos = 1
            .Items.Item("Precios").Control.Visible = ConPrecios = 1
            .Items.Item("Remitos").Control.Visible = ConRemitos = 1
        End With

    End Sub

    ' Delegado para invocar la actualización de la etiqueta desde otro hilo
    Public Delegate Sub SetLabelTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Runs on the UI thread through Integ_SyncOutput and adds one line per message.
    ''' </summary>
    Private Sub SetLabelText(ByVal [text] As String)
        txtDatos.Text += [text] + vbCrLf

    End Sub

    Private Sub Integ_SyncOutput(msg As String, tot As Integer, avance As Integer) Handles Integ.SyncOutput
        ' Invocamos al método SetLabelText en el control
        Dim setLabelTextDelegate As New SetLabelTextCallback(AddressOf SetLabelText)
        ' Control.Invoke runs SetLabelText on txtDatos's thread and blocks the raising thread
        ' until the text is appended, so progress shows during a run and not only at the end.
        txtDatos.Invoke(setLabelTextDelegate, New Object() {[msg]})
    End Sub


End Class
