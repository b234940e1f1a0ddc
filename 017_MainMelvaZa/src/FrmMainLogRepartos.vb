' Shows delivery log records (LOGREPARTOS) in a filterable grid, with a toolbar to view, add,
' modify, delete and print a detail report per record. Load builds the helpers, toolbar, grid
' columns and filter panel, then calls Consultar for the first query. Consultar copies the panel
' filters into DiccionarioFP and starts BW1; RunAsyncProcess fills dtLogReparto from those
' filters, and EndAsyncProcess binds it to the grid. FilaActual holds the row chosen in the grid
' and is shared by the button state logic, the detail forms, deletion and the report.
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports BE_Stock
Imports Krypton.Toolkit
Imports System.ComponentModel

Public Class FrmMainLogRepartos
    ''' <summary>
    ''' Set only from the grid's selection event. Nothing is the normal state before any row is
    ''' chosen, and ActualizarBotones treats it that way.
    ''' </summary>
    Public FilaActual As DataGridViewRow
    Private Sis As Sistema
    Private StockHelper As BEStock
    ''' <summary>
    ''' Written by RunAsyncProcess and read by EndAsyncProcess for the cConsultar pass.
    ''' </summary>
    Private dtLogReparto As DataTable
    Private ReadOnly dtDetalleLogReparto As DataTable
    Private LogRep As LOGREPARTOS
    ''' <summary>
    ''' Snapshot of FP.Filtros taken in Consultar before the worker starts, so the query reads this
    ''' field and not the panel.
    ''' </summary>
    Private DiccionarioFP As Dictionary(Of String, Object)
    Private Sub FrmMainLogRepartos_Load(sender As Object, e As EventArgs) Handles Me.Load
        Sis = New Sistema(Ent)
        StockHelper = New BEStock(Ent)
        LogRep = New LOGREPARTOS(Ent)

        ' The toolbar keys added here (cVer, cINS, cUPD, cDEL, cImprimir) are later looked up by
        ' ActualizarBotones through Items(key).Control. ReCrearControles must run before that
        ' lookup.
        With BT
            .Tipo = TiposDeBotoneras.Movimientos
            .Items.Clear()
            .Items.Add(cVer, "Ver", TiposDeControl.Boton_chico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cINS, cInsertar, TiposDeControl.Boton_chico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cUPD, cModificar, TiposDeControl.Boton_chico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cDEL, "Eliminar", TiposDeControl.Boton_chico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cImprimir, cDetallar, TiposDeControl.Boton_chico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        With DGLogRepartos
            .PH = Ent.PH
            .Items.Add(cNumero, cNumero, 10, "", Nothing)
            .Items.Add(cFechaEntrega, cFecha, 10, "", Nothing)
            .Items.Add(cValor, cValor, 10, "", Nothing)
            .Items.Add(cPersonal, cPersonal, 10, "", Nothing)
            .Items.Add(cEquipo, cEquipo, 20, "", Nothing)
            .Tipo = TiposDeGrillas.Consulta_con_modificaciones
        End With

        ' Items of type Entero_con_buscador get their lookup helper on demand from
        ' FP_NecesitoBuscadorHelper, keyed by the same names. The two date filters use short text
        ' controls typed as DateTime.
        With FP
            .Columnas = 2
            .PH = Ent.PH
            .Items.Add(cNumero, cNumero, TiposDeControl.Numerico_sin_deci, 0, True, Nothing, Type.GetType("System.Int64"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cPersonal, cPersonal, TiposDeControl.Entero_con_buscador, 0, True, Nothing, Type.GetType("System.Int32"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cFechaDesde, cFechaDesde, TiposDeControl.Texto_corto, 0, True, Nothing, Type.GetType("System.DateTime"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cFechaHasta, cFechaHasta, TiposDeControl.Texto_corto, 0, True, Nothing, Type.GetType("System.DateTime"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("Npapeleta", "Npapeleta", TiposDeControl.Texto_largo, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cCuenta, cCuenta, TiposDeControl.Entero_con_buscador, 0, True, Nothing, Type.GetType("System.Int32"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cEquipo, cEquipo, TiposDeControl.Entero_con_buscador, 0, True, Nothing, Type.GetType("System.Int32"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cinforme, cinforme, TiposDeControl.Entero_con_buscador, 0, True, Nothing, Type.GetType("System.Int32"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cPapeleta, cPapeleta, TiposDeControl.Entero_con_buscador, 0, True, Nothing, Type.GetType("System.Int32"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cnoperacion, cnoperacion, TiposDeControl.Entero_con_buscador, 0, True, Nothing, Type.GetType("System.Int32"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        ' Runs the first query. Its call to ActualizarBotones also disables the row buttons until
        ' a row is selected.
        Consultar()
    End Sub
#Region " FilterPanel "

    ''' <summary>
    ''' Returns the lookup helper for a filter field by its name. Cuenta and Papeleta are narrowed
    ''' by the values already chosen in related fields, which are passed through d.Parametros.
    ''' </summary>
    Private Sub FP_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case cPersonal
                bh = Sis.GetBuscadorHelperXTabla(cLOGREPARTOS, "", Nothing, "", 500, "", "")
            Case cCuenta
                Dim pn As New Dictionary(Of String, Object)
                ' Cuenta is filtered by the chosen informe only when one is present. Otherwise an
                ' empty parameter dictionary is passed, and the helper is also assigned directly
                ' to the field's control.
                If d.Parametros IsNot Nothing Then
                    If d.Parametros(cInforme) IsNot Nothing Then
                        pn.Add(cInforme, d.Parametros(cInforme).ToString)
                    End If
                End If
                bh = Sis.GetBusHelperCuentas(0, pn, False, False)
                CType(d.Control, BuscadorTextBox).BH = bh
            Case cEquipo
                bh = Sis.GetBuscadorHelperXTabla(cEQUIPOS, cNombre, Nothing, "", 500, "", "")
            Case cInforme
                bh = Sis.GetBuscadorHelperXTabla(cINFORMES, cWebNombre, Nothing, "", 500, "", "")
            Case cPapeleta
                Dim pn As New Dictionary(Of String, Object)
                ' Papeleta is filtered by informe and cuenta, each added only if set. For example,
                ' with informe 7 and no cuenta, pn holds just the informe entry "7".
                If d.Parametros IsNot Nothing Then
                    If d.Parametros(cInforme) IsNot Nothing Then
                        pn.Add(cInforme, d.Parametros(cInforme).ToString)
                    End If
                    If d.Parametros(cCuenta) IsNot Nothing Then
                        pn.Add(cCuenta, d.Parametros(cCuenta).ToString)
                    End If
                End If
                bh = Sis.GetBuscadorHelper("NPAPELETAS", pn)
                CType(d.Control, BuscadorTextBox).BH = bh
            Case cNoperacion
                bh = Sis.GetBuscadorHelperXTabla(cNOPERACIONES, cDetalle, Nothing, "", 500, "", "")

        End Select
    End Sub

    Private Sub FP_Consultar(ByVal cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar
        ' A BackgroundWorker throws if RunWorkerAsync is called while it is busy, so a filter
        ' request during a running query is ignored.
        If Not BW1.IsBusy Then Consultar()
    End Sub

#End Region

#Region " Botonera "

    Private Sub BT_HizoClick(ByVal d As BaseForms.DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case cINS
                ' New records open with Id_ 0 in Alta state. The grid is reloaded only when the
                ' dialog closes with OK.
                Dim NewFrm = New FrmDetLogRepartos With {.Parametros = Parametros, .Estado_ = EstadoForm.Alta, .Id_ = 0}
                NewFrm.ShowDialog()
                If NewFrm.DialogResult = DialogResult.OK Then Consultar()
                NewFrm.Dispose()
            Case cDEL
                If FilaActual IsNot Nothing Then
                    With FilaActual
                        ' The record is identified by the Numero cell. If LogRep.Validar returns
                        ' false, nothing happens and no message is shown.
                        LogRep.NUMERO_ = NNInt32(.Cells(cNumero).Value)
                        If LogRep.Validar Then
                            If MsgBox("¿Desea eliminar el Log Reparto " & LogRep.NUMERO_ & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, cEliminar, MSG_INFO, "", 0, False) <> MsgBoxResult.Yes Then Return
                            ' After a successful delete the grid is requeried. On failure an error
                            ' is shown and the grid keeps its current rows.
                            If StockHelper.EliminarLogReparto(LogRep) Then
                                Consultar()
                            Else
                                MsgBox("Error al eliminar el log reparto.", MsgBoxStyle.Critical, cEliminar, MSG_INFO, "", 0, False)
                                Return
                            End If
                        End If
                    End With
                End If
            Case cImprimir
                If FilaActual IsNot Nothing Then
                    ' Runs the worker with cDetallar. RunAsyncProcess has no branch for that
                    ' value, so all report work happens in EndAsyncProcess.
                    BW1.RunWorkerAsync(cDetallar)
                End If
            Case cUPD
                If FilaActual IsNot Nothing Then
                    Dim NewFrm = New FrmDetLogRepartos With {.Parametros = Parametros, .Estado_ = EstadoForm.Modificacion, .Id_ = NNInt32(FilaActual.Cells(cNumero).Value)}
                    NewFrm.ShowDialog()
                    If NewFrm.DialogResult = DialogResult.OK Then Consultar()
                    NewFrm.Dispose()
                End If
            Case cVer
                If FilaActual IsNot Nothing Then
                    ' View mode opens the same detail form in Consulta state. No reload follows
                    ' because the dialog result is not checked.
                    Dim NewFrm = New FrmDetLogRepartos With {.Parametros = Parametros, .Estado_ = EstadoForm.Consulta, .Id_ = NNInt32(FilaActual.Cells(cNumero).Value)}
                    NewFrm.ShowDialog()
                    NewFrm.Dispose()
                End If
        End Select
    End Sub

#End Region

    Private Sub BTSalir_HizoClick(ByVal d As DataItem) Handles BTSalir.HizoClick
        Me.Close()
    End Sub

#Region " Grilla de Log de Repartos "

    ''' <summary>
    ''' Keeps the selected row for the toolbar actions and refreshes which buttons are enabled.
    ''' </summary>
    Private Sub Grilla1_CambioFilaSeleccionada(ByVal r As System.Windows.Forms.DataGridViewRow) Handles DGLogRepartos.CambioFilaSeleccionada
        FilaActual = r
        ActualizarBotones()
    End Sub

#End Region

    ''' <summary>
    ''' Ver and detail printing need any row with a non-negative index. Modify and delete also need
    ''' the Personal cell text to differ from "1.". With no row, or a row whose index is below zero,
    ''' all four buttons are disabled.
    ''' </summary>
    Private Sub ActualizarBotones()
        If FilaActual IsNot Nothing Then
            If FilaActual.Index >= 0 Then

                BT.Items(cImprimir).Control.Enabled = True
                BT.Items(cVer).Control.Enabled = True

                If NNString(FilaActual.Cells(cPersonal).Value) = "1." Then
                    BT.Items(cUPD).Control.Enabled = False
                    BT.Items(cDEL).Control.Enabled = False
                Else
                    BT.Items(cUPD).Control.Enabled = True
                    BT.Items(cDEL).Control.Enabled = True
                End If
            Else
                BT.Items(cUPD).Control.Enabled = False
                BT.Items(cDEL).Control.Enabled = False
                BT.Items(cImprimir).Control.Enabled = False
                BT.Items(cVer).Control.Enabled = False
            End If
        Else
            BT.Items(cUPD).Control.Enabled = False
            BT.Items(cDEL).Control.Enabled = False
            BT.Items(cImprimir).Control.Enabled = False
            BT.Items(cVer).Control.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Disables buttons based on the current selection, clears the grid and snapshots the filters
    ''' before starting the background query. The results are bound later in EndAsyncProcess.
    ''' </summary>
    Public Sub Consultar()
        ActualizarBotones()
        DGLogRepartos.Reset()
        DiccionarioFP = FP.Filtros
        BW1.RunWorkerAsync(cConsultar)
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        ' Stores the worker and its event args on Ent before the query runs.
        Ent.Worker = Worker : Ent.WEvent = e

        Select Case e.Argument.ToString
            Case cConsultar
                dtLogReparto = StockHelper.ConsultarLogRepartos(DiccionarioFP)
        End Select
    End Sub
    ''' <summary>
    ''' Branches on CurrentAsyncProcess, which carries the same constants passed to
    ''' BW1.RunWorkerAsync.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case cConsultar
                ' Binds the new table and reconfigures the grid, then recomputes the buttons for
                ' whatever row is now selected.
                DGLogRepartos.DSource = dtLogReparto
                DGLogRepartos.SetearGrilla()
                ActualizarBotones()
            Case cDetallar
                Cursor = Cursors.WaitCursor

                ' Detail rows are fetched here, not on the worker, for the Numero of the currently
                ' selected row.
                Dim dt = StockHelper.ConsultarDetalleLogReparto(NNInt32(FilaActual.Cells(cNumero).Value))
                Dim rows = dt.AsEnumerable

                ' Rows are grouped by the Entidad column, and one report preview opens for each
                ' distinct value in turn. If the detail query returns no rows, there are no groups
                ' and no preview appears.
                Dim rowsGrouping = rows.GroupBy(Function(r) r.Field(Of String)(cEntidad))
                For Each g In rowsGrouping

                    ' Each group has at least one row, so CopyToDataTable always has data to copy.
                    ' FastReportes1 is reused for every group, with its columns cleared and
                    ' re-added each time.
                    Dim rowsHaving = g.CopyToDataTable
                    With FastReportes1
                        .PH = Ent.PH
                        .Items.Clear()
                        .Items.Add(cDetalle, "Servicio", 30, "", Nothing)
                        .Items.Add(cCuenta, cCuenta, 30, "", Nothing)
                        .Items.Add(cInforme, cInforme, 30, "", Nothing)
                        .Items.Add(cCantidad, "cant", 10, "", Nothing)
                        .dv = DirectCast(rowsHaving, Data.DataTable).DefaultView
                        .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                        .Titulo = "Log de Reparto"
                        ' The subtitle uses the second column of the group's first row.
                        .Subtitulo = "Detalle de Log de Reparto : " + g(0).Item(1).ToString
                        .Observacion = "Operacion : " + NNString(FilaActual.Cells(cOPERACION).Value)
                        .master_numero = "Log de Reparto N°:" + NNInt32(FilaActual.Cells(cNumero).Value).ToString + " - " + NNString(FilaActual.Cells(cPersonal).Value)
                        .Fecha = "Fecha de Entrega:" + NNDateTime(FilaActual.Cells(cFechaEntrega).Value).ToShortDateString
                        ' The total is the sum of the Cantidad column within this group only. For
                        ' example, rows with 2 and 3 give "Total:$5".
                        .Total = "Total:$" + rowsHaving.Compute("SUM(" + cCantidad + ")", "").ToString
                        .PieDePagina = Ent.Empresa.NOMBRE_ + " - Usuario : " + Ent.Usuario.NOMBRE_
                        .PreView()
                    End With

                Next
                ' The default cursor is restored after every preview has been shown.
                Cursor = Cursors.Default


        End Select
    End Sub

End Class
