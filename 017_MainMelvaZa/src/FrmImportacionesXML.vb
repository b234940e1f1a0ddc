' Lists remote XML files found by a helper, lets the user copy selected rows into a second grid,
' then downloads those files and processes them on a background worker. Consultar clears DG and
' starts BW1 with "Consultar"; RunAsyncProcess fills dtTransfers through the helper, and
' EndAsyncProcess binds it to DG. The first option button copies the selected DG rows into
' dtArchivosAImportar, which is shown in DGBusqueda. The second downloads those files and, if no
' errors were collected, runs "Procesar". The helper holds shared state (stErrores, CantidadOK,
' cantidadMal), and TipoImportacion is passed to each helper call.
Imports BaseForms
Imports System.ComponentModel
Imports BaseForms.ItemsClick
Imports BE_Comprobantes
Imports Comunes.Module5

Public Class FrmImportacionesXML
    Public TipoImportacion As String
    Private ZENRIVEXHelper As BEIntegracionesZENRIVEX
    Private dtTransfers As DataTable
    Private dtArchivosAImportar As DataTable

    Private Sub FrmImportacionesXML_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.dtArchivosAImportar = New DataTable
        ' The helper lives as long as the form, so its error text and counters carry over from one
        ' call to the next.
        Me.ZENRIVEXHelper = New BEIntegracionesZENRIVEX(Me.Ent)
        ConfigurarControles()
    End Sub

#Region "Eventos"
    Private Sub FP_Consultar(cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar
        Consultar()
    End Sub

    Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        If DG.FilaSeleccionada IsNot Nothing Then
            Dim itemArray As Object() = DG.FilaSeleccionada.ItemArray
            ' A selected row counts as empty only when every cell is DBNull or Nothing.
            Dim esNullOVacio As Boolean = itemArray.All(Function(item) item Is DBNull.Value OrElse item Is Nothing)

            Dim esVacio As Boolean = DGBusqueda.Filas.Count = 0

            ' The panel is enabled when at least one button is usable: btOpcion1 needs a non-empty
            ' selected row, and btOpcion2 needs rows in DGBusqueda.
            BTOpciones.Enabled = Not esNullOVacio OrElse Not esVacio

            BTOpciones.Controls("btOpcion1").Enabled = Not esNullOVacio
            BTOpciones.Controls("btOpcion2").Enabled = Not esVacio
        End If
    End Sub

    Private Sub DGBusqueda_CheckClick(row As DataGridViewRow, campo As String, checked As Boolean) Handles DGBusqueda.CheckClick
        ' Writes the check state back into the bound DataRow's "Check" column.
        DGBusqueda.GetDataRow(row).Item("Check") = checked
    End Sub

    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "btOpcion1"
                ' Replaces the previous table, so rows copied earlier are discarded rather than
                ' merged.
                Me.dtArchivosAImportar = CopiarFilas(Me.DG)
                Me.DGBusqueda.DSource = Me.dtArchivosAImportar
                Me.DGBusqueda.SetearGrilla()
                BTOpciones.Controls("btOpcion2").Enabled = True
            Case "btOpcion2"
                Me.ZENRIVEXHelper.DescargarXMLsDesdeFTP(Me.dtArchivosAImportar, Me.TipoImportacion)
                ' Processing starts only when the download left stErrores empty; otherwise the
                ' collected errors are shown.
                If String.IsNullOrEmpty(Me.ZENRIVEXHelper.stErrores) Then
                    ' BackgroundWorker throws if RunWorkerAsync is called while it is busy, so a
                    ' second click during a run is ignored.
                    If Me.BW1.IsBusy = False Then
                        Me.BW1.RunWorkerAsync("Procesar")
                    End If
                Else
                    Call FrmBase.MsgBox("Hubo errores al procesar los archivos: " & ZENRIVEXHelper.stErrores,
                                        MsgBoxStyle.Critical, "Atencion",,,)
                End If
        End Select
    End Sub

    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "btSalir"
                If Me.BW1.IsBusy Then
                    ' CancelAsync only requests cancellation; the form closes without waiting for
                    ' the worker to stop.
                    Call Me.BW1.CancelAsync()
                End If
                Me.Close()
        End Select
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Me.Ent.Worker = Worker
        Me.Ent.WEvent = e

        Worker.ReportProgress(0, "Limpiando Grilla...")

        ' The argument string selects the job; EndAsyncProcess matches the same strings through
        ' CurrentAsyncProcess.
        Select Case e.Argument.ToString
            Case "Consultar"
                dtTransfers = Me.ZENRIVEXHelper.BuscarXMLSQuavivanZENRIVEX(Me.TipoImportacion)
            Case "Procesar"
                ' Processes the helper's own dtArchivosAImp table, not the form's
                ' dtArchivosAImportar.
                Me.ZENRIVEXHelper.ProcesarXMLTransfer(Me.ZENRIVEXHelper.dtArchivosAImp, Me.TipoImportacion)
        End Select

    End Sub

    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        ' Errors are reported for either job, before the job-specific result is shown.
        If String.IsNullOrEmpty(Me.ZENRIVEXHelper.stErrores) = False Then
            Call FrmBase.MsgBox("Hubo errores al procesar los archivos: " & ZENRIVEXHelper.stErrores, MsgBoxStyle.Critical, "Atencion", , ,)
        End If

        Select Case CurrentAsyncProcess
            Case "Consultar"
                DG.DSource = dtTransfers
                DG.SetearGrilla()
            Case "Procesar"
                ' cantidadMal is appended after the success count exactly as the helper provides
                ' it.
                Call FrmBase.MsgBox("Proceso Terminado. Se procesaron " & Me.ZENRIVEXHelper.CantidadOK & " archivos Exitosamente. " & Me.ZENRIVEXHelper.cantidadMal, MsgBoxStyle.Information, "Atencion", , ,)
        End Select

        Cursor.Current = Cursors.Default
    End Sub
#End Region

    Private Sub ConfigurarControles()

        With Me.BTOpciones
            .PH = Me.Ent.PH
            .Items.Clear()
            .Enabled = False

            ' Both buttons go in the "Comunes" group, and the panel stays disabled until a row
            ' selection enables it.
            .Items.Add("btOpcion1", "Descargar Archivos", TiposDeControl.Boton).Grupo = "Comunes"
            .Items.Add("btOpcion2", "Procesar Archivos", TiposDeControl.Boton).Grupo = "Comunes"

            .ReCrearControles()
        End With

        With Me.BTGeneral
            .PH = Me.Ent.PH
            .ReCrearControles()
        End With

        With Me.DG
            .Titulo = "Archivos a Importar"
            .Tipo = TiposDeGrillas.Comprobantes
            .PH = Me.Ent2.PH

            .Items.Add("Nombre_Archivo", "Nombre del Archivo", 60, "", Nothing)
            .Items.Add("str_size", "Tamaño", 40, "", Nothing)
        End With

        With Me.DGBusqueda
            .Titulo = "Resultados de la Busqueda"
            .PH = Me.Ent.PH

            .Items.Add("Nombre_Archivo", "Nombre del Archivo", TiposDeControl.TEXTO)
            .Items.Add("str_size", "Tamaño", TiposDeControl.TEXTO)
        End With

        With Me.FP
            .PH = Me.Ent.PH
            .Columnas = 1
            .Height = 110
            .Titulo = "Búsquedas"
            .ReCrearControles()
        End With
    End Sub

    Public Sub Consultar()
        ' Clears DG first, so stale results are not shown while the search runs.
        Me.DG.DSource = New DataTable
        Me.DG.SetearGrilla()

        If Me.BW1.IsBusy = False Then
            Me.BW1.RunWorkerAsync("Consultar")
        End If
    End Sub

    Private Function CopiarFilas(dg As Grilla) As DataTable
        Dim copia As DataTable = New DataTable()

        copia.Columns.Add("Nombre_Archivo")
        copia.Columns.Add("str_size")


        'por cada row que seleccionó
        For Each r As DataGridViewRow In dg.FilasSeleccionadas
            ' Cell values are added by position, so their order must match the two columns defined
            ' above.
            Dim arg = r.Cells.Cast(Of DataGridViewCell)().Select(Function(cell) cell.Value).ToArray

            copia.Rows.Add(arg)
        Next

        Return copia
    End Function

End Class
