' A browse form for picking records. On load it builds the option and exit bars, a filter panel, a
' read-only totals panel and the grid, then runs a first query. Each query snapshots the filters
' on the UI thread and fills dtComprobantes on the background worker. EndAsyncProcess then binds
' that table to the grid and totals its quantity, picked and balance columns. Detail, add and
' delete work on grid rows through FrmArmadoPickingDet and StockHelper, and add and delete
' re-query afterwards.
Imports SylaVel
Imports BE_Stock
Imports Comunes.FuncionesComunes
Imports BaseForms
Imports System.ComponentModel

Public Class FrmArmadoPicking
    Inherits FrmBaseConsultas

    Dim Sis As Sistema
    ''' <summary>
    ''' Performs both the picking query and the picking deletions.
    ''' </summary>
    Dim StockHelper As BEStock
    ''' <summary>
    ''' Set by the caller before showing the form; these are only passed on to the detail form when
    ''' adding.
    ''' </summary>
    Public CodComp As String
    Public CodArea As String
    ''' <summary>
    ''' Supplies the rows for the Estado filter combo.
    ''' </summary>
    Dim Estados As PICKING_ESTADOS
    Dim dtEstadosPicking As DataTable

    ''' <summary>
    ''' Written on the worker thread in RunAsyncProcess and read on the UI thread in
    ''' EndAsyncProcess.
    ''' </summary>
    Dim dtComprobantes As DataTable
    ''' <summary>
    ''' Filter values captured in Consultar before the worker starts, so the worker never reads the
    ''' filter controls.
    ''' </summary>
    Dim diccionarioFP As Dictionary(Of String, Object)

    ''' <summary>
    ''' Running sums shown in the totals panel, recomputed from zero after each query.
    ''' </summary>
    Dim totArticulos As Double
    Dim totPickeados As Double
    Dim totSaldo As Double


    Private Sub FrmArmadoPicking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Helpers are created first because the rest of Load, including the query at its end,
        ' depends on them.
        Sis = New Sistema(Ent)
        StockHelper = New BEStock(Ent)
        Estados = New PICKING_ESTADOS(Ent)
        With Me.BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("Detalle", "Detalle", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "LightBlue"
            .Items.Add("Agregar", "Agregar", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("Eliminar", "Eliminar", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        With Me.BTGeneral
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("Salir", "Salir", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        With Me.FP
            .Columnas = 3
            .PH = Ent.PH
            .Height = 100
            ' Both date filters reject nulls, so every query carries a complete date range.
            .Items.Add("Desde", "Desde", TiposDeControl.FechaHora, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing).AceptaNulos = False
            .Items.Add("Estado", "Estado", TiposDeControl.Combo_Simple, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("Comprobante", "Comprobante", TiposDeControl.Buscador, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("Hasta", "Hasta", TiposDeControl.FechaHora, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing).AceptaNulos = False
            .Items.Add("NUMERO", "Numero", TiposDeControl.Texto_Simple, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()

            ' Defaults the range to the current month so far: on day 17, for example, it runs from
            ' day 1 at midnight through the present moment.
            FP.Items("Desde").Valor = New DateTime(Now.Year, Now.Month, 1)
            FP.Items("Hasta").Valor = Now

        End With

        With Me.DP
            .PH = Ent.PH
            .columnas = 5
            .Height = 70
            ' Totals are display-only and are filled after each query.
            .items.Add("Articulos", "Articulos", TiposDeControl.Texto_Simple, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing).SoloLectura = True
            .items.Add("PICKEADOS", "PICKEADOS", TiposDeControl.Texto_Simple, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing).SoloLectura = True
            .items.Add("Saldo", "Saldo", TiposDeControl.Texto_Simple, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing).SoloLectura = True
            .ReCrearControles()
        End With

        ' The grid columns are defined before the first query so the bound data has columns to map
        ' onto.
        ConfigurarGrilla()
        Consultar()
    End Sub

    Protected Friend Overrides Sub FP_Consultar(ByVal cp As System.Collections.Generic.Dictionary(Of String, Object))
        Consultar()
    End Sub
    ''' <summary>
    ''' Supplies the lookup for the Comprobante filter, backed by the COMPROBANTES table; any error
    ''' goes to the shared exception handler.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoBuscadorHelper(ByVal d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper)
        Try
            Select Case d.Nombre
                Case "Comprobante"
                    bh = Sis.GetBuscadorHelperXTabla("COMPROBANTES", "", Nothing, "", 500, "", "")
            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each time the Estado combo is requested, the states are re-queried into a fresh table, with
    ''' NUMINT as the value and DESCRIPCION as the text.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
        Try
            Select Case d.Nombre
                Case "Estado"
                    dtEstadosPicking = New DataTable
                    Estados.Consultar(dtEstadosPicking)
                    cbo.DataSource = dtEstadosPicking
                    cbo.ValueMember = "NUMINT"
                    cbo.DisplayMember = "DESCRIPCION"

            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The base handler runs first, then the selected row opens in detail.
    ''' </summary>
    Protected Friend Overrides Sub DG_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.DG_DoubleClick(sender, e)
        Detalle()
    End Sub

    ''' <summary>
    ''' Dispatches option-bar clicks by item name; only Detalle, Agregar and Eliminar are added as
    ''' buttons in Load.
    ''' </summary>
    Protected Friend Overrides Sub BTOpciones_HizoClick(d As BaseForms.DataItem)
        Select Case d.Nombre
            Case "Detalle"
                Detalle()
            Case "Agregar"
                Agregar()
            Case "Modificar"

            Case "Eliminar"
                Eliminar()
            Case "Imprimir"

        End Select
    End Sub

    Protected Friend Overrides Sub BTGeneral_HizoClick(d As BaseForms.DataItem)
        Select Case d.Nombre
            Case "Salir"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The string passed to RunWorkerAsync selects the job, and
    ''' "Consultar" fills dtComprobantes from the filter snapshot.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "Should be function description")

        Select Case e.Argument.ToString
            Case "Consultar"
                dtComprobantes = StockHelper.ConsultarPicking(diccionarioFP)
            Case "OrdenesOrigen"

        End Select

    End Sub

    ''' <summary>
    ''' CurrentAsyncProcess names the job that just finished. This runs after the worker completes,
    ''' so it can touch the controls.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case "Consultar"
                DG.DSource = dtComprobantes
                DG.SetearGrilla()
                DG.Pie = "Registros : " & dtComprobantes.Rows.Count
                ' Reset first so repeated queries do not add onto earlier totals.
                totArticulos = 0
                totPickeados = 0
                totSaldo = 0
                For Each row As DataRow In dtComprobantes.Rows
                    ' Example: rows with CANTIDAD 10 and 5, PICKEADO 4 and 5, and SALDO 6 and 0
                    ' give totals of 15, 9 and 6.
                    totArticulos += NNDecimal(row("CANTIDAD"))
                    totPickeados += NNDecimal(row("PICKEADO"))
                    totSaldo += NNDecimal(row("SALDO"))
                Next
                DP.items("Articulos").Valor = totArticulos
                DP.items("PICKEADOS").Valor = totPickeados
                DP.items("Saldo").Valor = totSaldo

            Case "OrdenesOrigen"
                Cursor.Current = Cursors.WaitCursor

        End Select
        ' The cursor is restored whichever job finished.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears the grid and captures the filters, then starts the worker only if it is idle. If a
    ''' query is already running, this call starts nothing new.
    ''' </summary>
    Sub Consultar()
        Cursor.Current = Cursors.WaitCursor
        DG.Reset()
        diccionarioFP = FP.Filtros
        If Not BW1.IsBusy Then
            BW1.RunWorkerAsync("Consultar")
        End If
    End Sub

    Private Sub ConfigurarGrilla()
        With Me.DG
            .PH = Ent.PH
            ' Hidden key column. Detalle reads it by name, and Eliminar reads it as the first
            ' cell, so it stays the first item.
            .Items.Add("NUMINT", "NUMINT", TiposDeControl.Texto_Simple, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
            .Items.Add("NUMERO", "Numero", 20, "", Nothing).SoloLectura = True
            .Items.Add("NUMERO_PO", "CI", 10, "", Nothing).SoloLectura = True
            .Items.Add("ANULAR", "Anular", 10, "Tiny", Nothing).SoloLectura = True
            .Items.Add("Descripcion_Estado", "Estado", 10, "", Nothing).SoloLectura = True
            .Items.Add("COMPROBANTE", "Comprobante", 10, "", Nothing).SoloLectura = True
            .Items.Add("CANTIDAD", "Articulos", 8, "", Nothing).SoloLectura = True
            .Items.Add("FECHA", "Fecha", 8, "", Nothing).SoloLectura = True
            .Items.Add("PICKEADO", "PICKs", 8, "", Nothing).SoloLectura = True
            .Items.Add("SALDO", "Saldo", 8, "", Nothing).SoloLectura = True
            ' The observation column is the only one left editable.
            .Items.Add("CM05", "Obs", 8, "", Nothing).SoloLectura = False
            .PuedeAgregar = False
            .PuedeEliminar = False
            .Tipo = TiposDeGrillas.Generica
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the report columns from scratch on each call and opens a landscape preview. The
    ''' preview's header shows the logo, the applied filters and the generation date, and its footer
    ''' shows the company and user.
    ''' </summary>
    Private Sub ConfigurarImpresion(esTotalizado As Boolean)
        With Me.FastReportes1
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("NumInt", "NumInt", 4, "", Nothing)
            .Items.Add("NUMERO_PO", "CI", 8, "Entero", Nothing)
            .Items.Add("FECHA", "Fecha Pedido", 10, "", Nothing)
            .Items.Add("CUIT", "Cuit", 10, "", Nothing)
            .Items.Add("RAZONSOCIAL", "RAZONSOCIAL", 8, "", Nothing)
            .Items.Add("DESCRIPCION", "Descripcion", 4, "", Nothing)
            .Items.Add("ORIGEN", "Origen", 8, "Small", Nothing)
            .Items.Add("RESPONSABLE", "Responsable", 10, "Small", Nothing)
            .Items.Add("FECHA_PLANIF", "Planif", 10, "Small", Nothing)
            .Items.Add("NUMERO_ENP", "NUMERO_ENP", 8, "Small", Nothing)
            .Items.Add("FECHA_ENP", "Vto Min", 10, "Small", Nothing)
            .Items.Add("FECHA_ENTREGA", "Vto Max", 10, "Small", Nothing)
            .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
            .Titulo = "Pedidos"
            .Filtros = FP.FiltrosAplicados
            .Fecha = "Generado el " & Date.Now.ToShortDateString
            .PieDePagina = Ent.Empresa.NOMBRE_ & " -   Por: " & Ent.Usuario.NOMBRE_
            .Apaisada = True
            .PreView()
        End With
    End Sub

    ''' <summary>
    ''' Needs a selected row. Its NUMINT is handed to the detail form, and the list is not
    ''' re-queried afterwards.
    ''' </summary>
    Private Sub Detalle()
        If Me.DG.FilaSeleccionada IsNot Nothing AndAlso Me.DG.FilasSeleccionadas.Count > 0 Then
            Dim ObjetoNumInt As Int32 = 0
            ObjetoNumInt = NNInt32(DG.FilaSeleccionada("NUMINT"))
            Dim frm As New FrmArmadoPickingDet
            frm.MostrarDatos(ObjetoNumInt)
        Else
            FrmBase.MsgBox("No se ha seleccionado ninguna Linea de Picking", MsgBoxStyle.Information, "Muchas Gracias", "", "", 0, False)
        End If
    End Sub

    Private Sub Agregar()
        ' The area and document codes received by this form go to the detail form. It opens
        ' modally, so the re-query runs only after it closes.
        Dim frm As New FrmArmadoPickingDet With {.CodArea = CodArea, .CodComp = CodComp}
        frm.ShowDialog()
        Consultar()
    End Sub

    Private Sub Modificar()

    End Sub

    ''' <summary>
    ''' Deletes every selected row after one confirmation. A failed deletion stops the loop, and the
    ''' list is re-queried in every case once the user confirms.
    ''' </summary>
    Private Sub Eliminar()
        Dim exito As Boolean = True
        Dim resultados As Integer = 0
        If Me.DG.FilasSeleccionadas.Count > 0 Then
            If FrmBase.MsgBox(NNString(IIf(Me.DG.FilasSeleccionadas.Count > 1, "Se eliminaran Pickings", "Se Elimina el Picking")), MsgBoxStyle.Question, "Muchas Gracias", "", "", 0, False) = MsgBoxResult.Yes Then
                For i As Integer = 0 To DG.FilasSeleccionadas.Count - 1
                    Dim fila As Windows.Forms.DataGridViewRow = DG.FilasSeleccionadas(i)
                    Dim Eo As New PICKING(Ent) With {.NUMINT_ = NNInt32(fila.Cells(0).Value)}
                    ' Validar runs before ESTADO_ is checked, so the state used for the test comes
                    ' from the validated object.
                    Eo.Validar()
                    ' A picking whose ESTADO_ is 2 needs a second, per-row confirmation. Declining
                    ' it skips the row without counting it or marking a failure.
                    If Eo.ESTADO_ <> 2 Then
                        If Not StockHelper.EliminarPicking(Eo) Then
                            exito = False
                        Else
                            ' Counts successful deletions for the final summary.
                            resultados += 1
                        End If
                    Else
                        If FrmBase.MsgBox("El Picking Consultado no es Pendiente. se elimina de todos modos? ", MsgBoxStyle.Question, "Muchas Gracias", "", "", 0, False) = MsgBoxResult.Yes Then
                            If Not StockHelper.EliminarPicking(Eo) Then
                                exito = False
                            Else
                                resultados += 1
                            End If
                        End If
                    End If

                    If Not exito Then
                        FrmBase.MsgBox("Ocurrio un error al intentar eliminar el Picking Numero : " & resultados, MsgBoxStyle.Exclamation, "Muchas Gracias", "", "", 0, False)
                        Exit For
                    End If
                Next
                ' The summary appears only when no deletion failed.
                If exito Then

                    FrmBase.MsgBox("Se eliminaron " & resultados & " Pickings", MsgBoxStyle.Information, "Muchas Gracias", "", "", 0, False)

                End If
                Consultar()
            End If
        Else
            FrmBase.MsgBox("No hay ninguna Linea de Picking Seleccionada", MsgBoxStyle.Information, "Muchas Gracias", "", "", 0, False)
        End If
    End Sub

End Class
