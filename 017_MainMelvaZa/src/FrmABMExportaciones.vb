' A Windows Forms maintenance screen that lists export definitions in a grid, edits the selected
' one in a data panel, and moves them to and from JSON files. Loading builds the entity objects on
' the shared Ent, configures the panel, grid and button bars, and starts a background query. Slow
' work goes through BW1: RunAsyncProcess does the work keyed by the argument string, and
' EndAsyncProcess then updates the UI for the same key. The grid's selection keeps export.NUMERO_
' current, and the buttons that open child forms or write data all act on that number.
Imports BaseForms
Imports Comunes
Imports BaseForms.DataItem
Imports SylaVel
Imports System.Windows.Forms
Public Class FrmABMExportaciones
    Inherits BaseForms.FrmBase
    Private sis As Sistema
    ''' <summary>
    ''' Table of exportaciones loaded by the CONSULTA job, keyed on COL_NRO_EXPORTA so that rows can
    ''' be found by number during export.
    ''' </summary>
    Private moDtEsquemas As DataTable
    ''' <summary>
    ''' DataSet read from a chosen file and kept here until the BAJAR_DESDE_FILE background job
    ''' imports it.
    ''' </summary>
    Private moDsExportaciones As DataSet
    ''' <summary>
    ''' Entity for the row selected in the grid; its NUMERO_ follows the selection, and accept and
    ''' delete operate on it.
    ''' </summary>
    Private export As EXPORTACIONES
    Private archivo As DETEXPORTACIONES
    Private entradaExport As ENTRADAEXPORTACIONES
    Private exportHelper As BEExportaciones
    ''' <summary>
    ''' Every entity and helper is built on the same Ent, so they share its PH and the worker
    ''' context that RunAsyncProcess later assigns.
    ''' </summary>
    Private Sub FrmABMExportaciones_Load(sender As Object, e As EventArgs) Handles Me.Load
        sis = New Sistema(Ent)
        exportHelper = New BEExportaciones(Ent)
        export = New EXPORTACIONES(Ent)
        archivo = New DETEXPORTACIONES(Ent)
        entradaExport = New ENTRADAEXPORTACIONES(Ent)

        Crud1.PH = Ent.PH

        With DPExportaciones
            .AutoScroll = True
            ' Panel fields are generated from the entity's own columns. The number, state and
            ' audit-user fields are then made read-only before the controls are built.
            .items.ImportFromColumns(export.Columns)
            .items(COL_NRO_EXPORTA).SoloLectura = True
            .items(COL_ESTADO).SoloLectura = True
            .items(COL_USUALTA).SoloLectura = True
            .items(COL_USUMODIF).SoloLectura = True
            ' Controls are rebuilt only after all item settings are applied, so those settings
            ' take effect.
            .ReCrearControles()
        End With

        With DGExportaciones
            .PH = Ent.PH

            .Items.Add(COL_NRO_EXPORTA, "Nro.", 5, "", Nothing)
            ' The date columns show the matching time constant as their caption argument.
            .Items.Add(COL_FECHA_PRECARGA, COL_HORA_PRECARGA, 20, "", Nothing)
            .Items.Add(COL_FECHA_CONFIRMA, COL_HORA_CONFIRMA, 20, "", Nothing)

            .PuedeEliminar = False
        End With

        With FTB1
            .ConFiltros = False
            .ConAsistente = False
        End With

        With BTExportaciones
            .PH = Ent.PH

            ' Each action button is assigned a Grupo, which sets where it appears on the bar.
            .Items.Add(BTN_ALTA_ITEM, ENT_ENTRADAEXPORTACIONES, TiposDeControl.BOTONPICHON, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "Entradas"
            .Items.Add(BTN_ALTA, ENT_ARCHIVOEXPORTACIONES, TiposDeControl.BOTONPICHON, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "Archivos"
            .Items.Add(BTN_EXPORTAR_EXPORTACION, "Exportar", TiposDeControl.BOTONPICHON, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "Exportación"
            .Items.Add(BTN_CARGAR_DESDE_FILE, "Desde File", TiposDeControl.BOTONPICHON, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = TituloGrupoCopiarDesde
            .Items.Add(BTN_DISEÑO_EXPORTACION, "Diseño", TiposDeControl.BOTONPICHON, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = TituloGrupoHerramientas

            .ReCrearControles()
        End With

        With BTSalir
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(BTN_SALIR, "Salir", TiposDeControl.BOTONPICHON, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        ' The form starts in query mode, so BTSalir closes without asking until an add or edit
        ' begins.
        Crud1.CambiarEstado(ESTADO_CRUD_CONSULTA)

        AsegurarReportesDeSistema()
        Consultar()
    End Sub

    ''' <summary>
    ''' Runs whenever the grid selection changes. While a background job is running it does not
    ''' touch export.NUMERO_, and it writes the number only when it differs from the current one.
    ''' </summary>
    Private Sub DGExportaciones_CambioFilaSeleccionada(poDr As DataGridViewRow) Handles DGExportaciones.CambioFilaSeleccionada
        If Not poDr Is Nothing And Not BW1.IsBusy Then
            If export.NUMERO_ <> NNInt32(poDr.Cells(COL_NRO_EXPORTA).Value) Then
                export.NUMERO_ = NNInt32(poDr.Cells(COL_NRO_EXPORTA).Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the panel row into export and saves it according to the CRUD state. Add and modify
    ''' save synchronously and then re-query. In line-by-line state the delete runs on the worker,
    ''' and EndAsyncProcess does the re-query. Nothing happens if the panel reports errors.
    ''' </summary>
    Private Sub BTAceptar_HizoClick(d As DataItem) Handles BTAceptar.HizoClick
        Select Case d.Nombre
            Case BTN_ACEPTAR
                If Not DPExportaciones.HayErrores() Then
                    export.SetProperty(DPExportaciones.items.GetRow)
                    If Crud1.Estado = ESTADO_CRUD_ALTA Then
                        export.Agregar()
                        Consultar()
                        Crud1.CambiarEstado(ESTADO_CRUD_CONSULTA)
                    End If
                    If Crud1.Estado = ESTADO_CRUD_MODIFICACION Then
                        export.Modificar()
                        Consultar()
                        Crud1.CambiarEstado(ESTADO_CRUD_CONSULTA)
                    End If
                    If Crud1.Estado = ESTADO_LINEA_A_LINEA Then
                        BW1.RunWorkerAsync(REFRESCAR_DESPUES_BORRAR)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Dispatches the toolbar actions. Any exception from them is shown in a critical message box
    ''' instead of propagating.
    ''' </summary>
    Private Sub BTExportaciones_HizoClick(d As DataItem) Handles BTExportaciones.HizoClick
        Try
            Select Case d.Nombre
                ' Opens the files form without blocking, for the export number tracked from the
                ' current grid row; nothing opens when the grid is empty.
                Case BTN_ALTA
                    If DGExportaciones.Filas.Count > 0 Then
                        Dim [of] As New FrmABMExportacionesArchivos
                        [of].Estado = ESTADO_CRUD_CONSULTA
                        [of].NroExport = export.NUMERO_
                        [of].Show()
                    End If
                ' The entries form is modal and is disposed once it closes.
                Case BTN_ALTA_ITEM
                    If DGExportaciones.Filas.Count > 0 Then
                        Dim f As New FrmABMExportacionesEntradas
                        f.Estado = ESTADO_CRUD_CONSULTA
                        f.NroExport = export.NUMERO_
                        f.ShowDialog()
                        f.Dispose()
                    End If
                Case BTN_EXPORTAR_EXPORTACION
                    ' Exports all selected rows into one DataSet with four tables: the headers,
                    ' their entries, their files and their outputs. The rows of all selected
                    ' exports are appended into shared tables.
                    If DGExportaciones.Filas.Count > 0 AndAlso DGExportaciones.Seleccionados.Count > 0 Then
                        Dim lds As New DataSet
                        ' Clone copies the schema, including the primary key set in CONSULTA,
                        ' without any rows.
                        Dim ldt As DataTable = moDtEsquemas.Clone
                        Dim ldtEntradas As New DataTable
                        Dim ldtArchivos As New DataTable
                        Dim ldtSalidas As New DataTable


                        For Each ldgr As DataGridViewRow In DGExportaciones.Seleccionados
                            ' Rows.Find depends on the primary key set on moDtEsquemas by the
                            ' CONSULTA job.
                            ldt.ImportRow(moDtEsquemas.Rows.Find(ldgr.Cells(COL_NRO_EXPORTA).Value))

                            Dim drEntr As DataTable = exportHelper.ConsultarEntradas(NNInt32(ldgr.Cells(COL_NRO_EXPORTA).Value))
                            If Not drEntr Is Nothing Then
                                ' Each child table takes its schema from the first non-null
                                ' result. If every query returns Nothing, the table is written
                                ' with no columns.
                                If ldtEntradas.Columns.Count = 0 Then
                                    ldtEntradas = drEntr.Clone
                                End If
                                For Each ldrEntr As DataRow In drEntr.Rows
                                    ldtEntradas.ImportRow(ldrEntr)
                                Next
                            End If

                            Dim drArchs As DataTable = exportHelper.ConsultarArchivos(NNInt32(ldgr.Cells(COL_NRO_EXPORTA).Value))
                            If Not drArchs Is Nothing Then
                                If ldtArchivos.Columns.Count = 0 Then
                                    ldtArchivos = drArchs.Clone
                                End If
                                For Each ldrArchs As DataRow In drArchs.Rows
                                    ldtArchivos.ImportRow(ldrArchs)
                                Next
                                ' Outputs are queried only for exports whose files query returned
                                ' a table.
                                Dim drSale As DataTable = exportHelper.ConsultarSalidas(NNInt32(ldgr.Cells(COL_NRO_EXPORTA).Value))
                                If Not drSale Is Nothing Then
                                    If ldtSalidas.Columns.Count = 0 Then
                                        ldtSalidas = drSale.Clone
                                    End If
                                    For Each ldrSalidas As DataRow In drSale.Rows
                                        ldtSalidas.ImportRow(ldrSalidas)
                                    Next
                                End If
                            End If

                        Next
                        ' The fixed table names identify each table inside the saved file.
                        ldt.TableName = ENT_EXPORTACIONES
                        ldtEntradas.TableName = ENT_ENTRADAEXPORTACIONES
                        ldtArchivos.TableName = ENT_ARCHIVOEXPORTACIONES
                        ldtSalidas.TableName = ENT_DETEXPORTACIONES
                        lds.Tables.Add(ldt)
                        lds.Tables.Add(ldtEntradas)
                        lds.Tables.Add(ldtArchivos)
                        lds.Tables.Add(ldtSalidas)

                        SFD1.AddExtension = True
                        ' FileName is cleared before the dialog opens, so cancelling leaves it
                        ' empty and nothing is written.
                        SFD1.FileName = String.Empty
                        SFD1.DefaultExt = TipoJson
                        SFD1.Filter = FiltroJson
                        SFD1.ShowDialog()
                        If SFD1.FileName <> String.Empty Then
                            GrabarDataSet(SFD1.FileName, lds)
                        End If
                    End If
                Case BTN_CARGAR_DESDE_FILE
                    ' The previous DataSet is dropped first, so a cancelled or unreadable file
                    ' leaves nothing to import.
                    moDsExportaciones = Nothing
                    OFD1.FileName = String.Empty
                    OFD1.AddExtension = True
                    OFD1.DefaultExt = TipoJson
                    OFD1.Filter = FiltroJson
                    OFD1.CheckFileExists = True
                    OFD1.ShowDialog()
                    If OFD1.FileName <> String.Empty Then
                        ' A Nothing result ends the action without starting the import.
                        moDsExportaciones = ObtenerDataSet(OFD1.FileName)
                        If moDsExportaciones Is Nothing Then
                            Exit Sub
                        Else
                            BW1.RunWorkerAsync(BAJAR_DESDE_FILE)
                        End If
                    End If
                ' Opens the designer for the selected export when that export passes Validar.
                Case BTN_DISEÑO_EXPORTACION
                    Dim f As New FrmDiseñador
                    ' A separate entity is built here, so the designer does not share the form's
                    ' selection-tracked export object.
                    Dim ldExport As New EXPORTACIONES(Ent)
                    If DGExportaciones.FilasSeleccionadas.Count > 0 Then
                        ldExport.NUMERO_ = NNInt32(DGExportaciones.FilaSeleccionada(COL_NRO_EXPORTA))
                        If ldExport.Validar Then
                            f.Export = ldExport
                            f.Show()
                        End If
                    End If
            End Select
        Catch ex As Exception
            ' The exception is reported to the user and not rethrown.
            MsgBox(ex.Message, MsgBoxStyle.Critical, MSG_CAPTION_ADVERTENCIA)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation only while an add or edit is in progress; in query mode the form
    ''' closes at once.
    ''' </summary>
    Private Sub BTSalir_HizoClick(d As DataItem) Handles BTSalir.HizoClick
        If Crud1.Estado <> ESTADO_CRUD_CONSULTA Then
            If MsgBox(MSG_SALIR, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MSG_CAPTION_ADVERTENCIA) = MsgBoxResult.Yes Then
                Close()
            End If
        Else
            Close()

        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The worker and its event args are handed to the shared Ent before
    ''' the requested operation starts.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e

        Select Case e.Argument.ToString
            Case REFRESCAR_DESPUES_BORRAR
                exportHelper.EliminarExportacion(export)
            Case CONSULTA
                Dim ldtEsquemas As New DataTable
                ' Loads every export, ordered by number, into a local table first. The field
                ' moDtEsquemas is swapped in only after the key is set.
                export.Consultar(ldtEsquemas, "", False, "", False, COL_NRO_EXPORTA)
                ' The single-column primary key is what lets the export action use Rows.Find by
                ' number.
                Dim pk(0) As DataColumn
                pk(0) = ldtEsquemas.Columns(COL_NRO_EXPORTA)
                ldtEsquemas.PrimaryKey = pk
                moDtEsquemas = ldtEsquemas
            Case BAJAR_DESDE_FILE
                ' Imports the DataSet read by the load-from-file action.
                exportHelper.Importar(moDsExportaciones)

        End Select
    End Sub

    ''' <summary>
    ''' Runs after the background job finishes and reacts to whichever job just ended.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            ' When the form is open as a child in modification state, it closes with OK.
            Case BORRADO_MULTIPLE
                If Estado = ESTADO_CHILD_MODIFICACION Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            ' Rebinds the grid to the freshly loaded table. Reset runs first so the old binding is
            ' cleared.
            Case CONSULTA

                DGExportaciones.Reset()
                DGExportaciones.DSource = moDtEsquemas
                DGExportaciones.SetearGrilla()
            ' After a delete, the list is refreshed and the form goes back to query mode.
            Case REFRESCAR_DESPUES_BORRAR
                Consultar()
                Crud1.CambiarEstado(ESTADO_CRUD_CONSULTA)
            ' After an import, the list is reloaded to show the imported exports.
            Case BAJAR_DESDE_FILE
                Consultar()
        End Select
    End Sub

    ''' <summary>
    ''' Every refresh goes through the worker, and the grid is bound later in EndAsyncProcess.
    ''' </summary>
    Private Sub Consultar()
        BW1.RunWorkerAsync(CONSULTA)
    End Sub

    ''' <summary>
    ''' Calls GetReporteSistema once for each of the eight export report kinds and discards the
    ''' result, so only the call's side effects matter here.
    ''' </summary>
    Private Sub AsegurarReportesDeSistema()
        Dim ldEnums() As EReportesSistema = {
                                            EReportesSistema.EXPORTACION_PRECARGA,
                                            EReportesSistema.LISTADO_EXPORTACIONES,
                                            EReportesSistema.EXPORTACION_ENTRADAS_POR_ARRIBO,
                                            EReportesSistema.EXPORTACION_ARCHIVOS_POR_FACTURA,
                                            EReportesSistema.EXPORTACION_ARCHIVOS_POR_PEDIDO,
                                            EReportesSistema.EXPORTACION_ASIGNACION_PALLETS,
                                            EReportesSistema.EXPORTACION_COMPROBANTE_PACKING,
                                            EReportesSistema.EXPORTACION_COMPROBANTE_INVOICE
                                        }
        For Each ldRep As EReportesSistema In ldEnums
            sis.GetReporteSistema(ldRep)
        Next
    End Sub
End Class
