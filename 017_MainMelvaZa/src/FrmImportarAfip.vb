' Imports AFIP comprobantes from a CSV file through a form with a filter panel, a working grid, a
' percepciones dialog and a results grid. Loading the CSV, filtering it and importing the selected
' rows each run on the background worker through RunAsyncProcess, and EndAsyncProcess binds the
' produced table to a grid once the worker finishes. The user loads the file, can filter it, edits
' amounts while Diferencia is recomputed per row, records IIBB percepciones per comprobante in a
' dialog, and then imports the selection. An import is refused if any selected row has a DBNull
' Diferencia or an absolute Diferencia of 0.5 or more; smaller differences are spread over two
' amount columns first. Rows the import reports as loaded correctly are flagged in the CSV table
' and painted green.
Imports System.ComponentModel
Imports BaseForms
Imports Comunes
Imports Krypton.Navigator
Imports Krypton.Toolkit
Public Class FrmImportarAfip

    ''' <summary>
    ''' Created in Load and used for every calculation, for the CSV read, the filter, the
    ''' percepciones template and the import, so none of those can run before Load.
    ''' </summary>
    Private CConHelper As BE_Comprobantes.BEComproCon

    'Datatables
    Private dtComprobantesAfip As New DataTable
    ''' <summary>
    ''' Filled by the worker's "Consultar" step and bound to DGBusqueda when it ends, replacing the
    ''' full CSV table in the grid.
    ''' </summary>
    Private dtComprobantesFiltrados As New DataTable
    ''' <summary>
    ''' Snapshot of the selected grid rows, built on the UI thread just before the import is started
    ''' and read only by the worker.
    ''' </summary>
    Private dtComprobantesACargar As DataTable
    ''' <summary>
    ''' Percepciones entered in the dialog, keyed first by comprobante number (nroFac) and then by
    ''' concept; each entry holds the concept, TPP_Codigo and PPP_ImpMonExt. It survives between
    ''' dialogs and is passed whole to the import.
    ''' </summary>
    Dim dicPercepciones As Dictionary(Of String, Dictionary(Of String, Object))
    ''' <summary>
    ''' Per-comprobante outcome returned by the import; shown in DGResultados and scanned for
    ''' "Cargado correctamente" to highlight rows.
    ''' </summary>
    Private dtResultados As DataTable

    ' Variables
    Private ReadOnly openFileDialog As New OpenFileDialog
    ''' <summary>
    ''' Copy of FP.Filtros with the Proveedor and Tipo Comprobante entries replaced by the codes
    ''' captured when Enter was pressed in those searches.
    ''' </summary>
    Private DiccionarioFP As Dictionary(Of String, Object)
    Dim Sis As SylaVel.Sistema
    ''' <summary>
    ''' Code from the Proveedor search's selected row, set on Enter; ArmoDiccionario strips its
    ''' dashes before filtering.
    ''' </summary>
    Dim proveedor As String
    Dim tipoComprobante As Short
    ''' <summary>
    ''' Comprobante number and grid row index of the last double-clicked percepciones cell; the
    ''' dialog's Aceptar uses both to pick the dictionary key and the row that receives the total.
    ''' </summary>
    Dim nroFac As String
    Dim nroFilaPercep As Integer

    Private Sub FrmImportarAfip_Load(sender As Object, e As EventArgs) Handles Me.Load
        CConHelper = New BE_Comprobantes.BEComproCon(Ent)
        Sis = New SylaVel.Sistema(Ent)
        ConfigurarControles()
        dtComprobantesAfip.TableName = "dtComprobantesAfip"
        dtComprobantesFiltrados.TableName = "dtComprobantesFiltrados"
    End Sub

    ''' <summary>
    ''' Filtering needs a loaded CSV; an empty table with no columns means nothing has been read
    ''' yet.
    ''' </summary>
    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        If dtComprobantesAfip IsNot Nothing AndAlso dtComprobantesAfip.Columns.Count > 0 Then
            Consultar()
        Else
            MsgBox("Debe cargar el archivo csv de Afip", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef BH As Comunes.IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case "Proveedor"
                BH = Sis.GetBusHelperCuentas(2)
            Case "Tipo Comprobante"
                BH = Sis.GetBuscadorHelper("VTipoComprobante_Proveedor_BuscadorHelper")
        End Select
    End Sub

    ''' <summary>
    ''' Stores the code of the row picked in each search; the filter text alone is not used, because
    ''' ArmoDiccionario swaps it for these codes.
    ''' </summary>
    Private Sub FP_BuscadorPresionoEnter(d As DataItem) Handles FP.BuscadorPresionaEnter
        Select Case d.Nombre
            Case "Proveedor"
                proveedor = CType(d.Control, BuscadorTextBox).BH.Dr("Codigo")
            Case "Tipo Comprobante"
                tipoComprobante = CType(d.Control, BuscadorTextBox).BH.Dr("TCV_Codigo")
        End Select
    End Sub

    ''' <summary>
    ''' The Import button follows the selection, so it is off whenever no row is selected.
    ''' </summary>
    Private Sub DGBusqueda_CambioFilaSeleccionada(r As DataGridViewRow) Handles DGBusqueda.CambioFilaSeleccionada
        If DGBusqueda.Seleccionados.Count = 0 Then
            BTOpciones.Controls("BTImportar_Comprobante").Enabled = False
        Else
            BTOpciones.Controls("BTImportar_Comprobante").Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the row's Diferencia whenever one of the editable amount columns, or the
    ''' percepciones total written by the dialog, changes; RCV_ImporteTotal is read but not in the
    ''' trigger list because it is read-only.
    ''' </summary>
    Private Sub DGBusqueda_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGBusqueda.CambioCelda
        Try
            If Campo = "FCV_ImporteTotal" Or Campo = "FCV_ImpNetoGrav" Or Campo = "FCV_ImpNetoNoGrav" Or Campo = "FCV_OtrosImp" Or Campo = "FCV_ExentosAAgregar" Or Campo = "Alicuota_VA" _
                Or Campo = "FCV_ImpPercIIBBAgregadas" Then
                ' Convert.ToDecimal turns Nothing into 0 but throws on DBNull or non-numeric text.
                ' The Catch then clears Diferencia, and the import refuses rows without it.
                Dim ImporteTotal As Decimal = Convert.ToDecimal(row.Cells("FCV_ImporteTotal").Value)
                Dim ImpNetoGravado As Decimal = Convert.ToDecimal(row.Cells("FCV_ImpNetoGrav").Value)
                Dim ImpNetoNoGravado As Decimal = Convert.ToDecimal(row.Cells("FCV_ImpNetoNoGrav").Value)
                Dim ImpIvaNoInsc As Decimal = Convert.ToDecimal(row.Cells("FCV_OtrosImp").Value)
                Dim ImpIvaNoInscDesc As Decimal = Convert.ToDecimal(row.Cells("FCV_ExentosAAgregar").Value)
                Dim ImpOtrosImp As Decimal = Convert.ToDecimal(row.Cells("Alicuota_VA").Value)
                Dim ImpPercIIBBTotal As Decimal = Convert.ToDecimal(row.Cells("RCV_ImporteTotal").Value)
                Dim ImpPercIIBBUsadas As Decimal = Convert.ToDecimal(row.Cells("FCV_ImpPercIIBBAgregadas").Value)
                ' CalcularDiferenciaMontosAfip receives the amounts in this fixed order; swapping
                ' arguments would silently change which amount is checked against which.
                row.Cells("Diferencia").Value = CConHelper.CalcularDiferenciaMontosAfip(ImporteTotal, ImpNetoGravado, ImpNetoNoGravado, ImpIvaNoInsc, ImpIvaNoInscDesc, ImpOtrosImp, ImpPercIIBBTotal, ImpPercIIBBUsadas)
            End If
        Catch ex As Exception
            row.Cells("Diferencia").Value = DBNull.Value
        End Try
    End Sub

    ''' <summary>
    ''' Only a double click on the "Percep. IIBB Usadas" column of a row with a comprobante number
    ''' opens the dialog; any exception, such as a click on a header where the row index is
    ''' negative, is ignored.
    ''' </summary>
    Private Sub DGBusqueda_CeldaDobleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGBusqueda.CeldaDobleClick
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim nombreColumna As String = dgv.Columns(e.ColumnIndex).Name
            If nombreColumna = "FCV_ImpPercIIBBAgregadas" Then
                nroFac = dgv.Rows(e.RowIndex).Cells("FCV_CompNro").Value.ToString
                If Not String.IsNullOrEmpty(nroFac) Then
                    nroFilaPercep = e.RowIndex
                    MostrarDialogPercepciones()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called before each row is drawn so the green highlight follows the Cargado flag even after
    ''' the grid is rebound or scrolled.
    ''' </summary>
    Private Sub DGBusqueda_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DGBusqueda.RowPrePaint
        Dim i_row As DataGridViewRow = DirectCast(DGBusqueda.DG, DataGridView).Rows(e.RowIndex)
        PintoLinea(i_row)
    End Sub

    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre

            Case "BTCargar_CSV"
                ' Because And does not short-circuit, the file dialog opens even while the worker
                ' is busy; the CSV is only read when it is not.
                If openFileDialog.ShowDialog() = DialogResult.OK And Not BW1.IsBusy Then
                    BW1.RunWorkerAsync("CargarPercepciones")
                End If

            Case "BTImportar_Comprobante"
                ' Validates and adjusts each selected row in order; on the first rejected row the
                ' loop exits, and rows already adjusted keep their new amounts.
                For Each fila As DataGridViewRow In DGBusqueda.FilasSeleccionadas
                    If IsDBNull(fila.Cells("Diferencia").Value) Then
                        MsgBox("Hay importes inválidos en los comprobantes seleccionados", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    Dim diferencia As Double = Convert.ToDouble(fila.Cells("Diferencia").Value)
                    If diferencia <> 0 Then
                        ' A difference below 0.5 in absolute value is absorbed; for example 0.49
                        ' passes while 0.50 or -0.50 stops the import.
                        If Math.Abs(diferencia) >= 0.5 Then
                            MsgBox("La diferencia en el total es mayor a los 50 centavos", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        ' Divido alicuotas
                        Dim montoalicuota21 As Double = diferencia * 0.21
                        ' The difference is split 21% / 79%: for a difference of 0.30, 0.063 is
                        ' added to Alicuota_VA and 0.237 to FCV_ImporteTotal, so the two shares
                        ' add back to 0.30.
                        Dim montoalicuota105 As Double = diferencia * 0.79
                        fila.Cells("FCV_ImporteTotal").Value = Convert.ToDouble(fila.Cells("FCV_ImporteTotal").Value) + montoalicuota105
                        fila.Cells("Alicuota_VA").Value = Convert.ToDouble(fila.Cells("Alicuota_VA").Value) + montoalicuota21
                    End If
                Next
                ' The adjustment runs on the UI thread before the worker starts, because the
                ' selected rows' cell values are copied next and must include the adjusted amounts.
                If Not BW1.IsBusy Then
                    ' If the worker is busy, the adjusted amounts stay in the grid but nothing is
                    ' imported.
                    dtComprobantesACargar = ConvertirADataTable(DGBusqueda.Seleccionados)
                    BW1.RunWorkerAsync("Cargar Comprobantes")
                End If
        End Select
    End Sub

    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "CerrarSinGrabar"
                ' CancelAsync only requests cancellation; the form closes without waiting for the
                ' worker.
                If BW1.IsBusy Then BW1.CancelAsync()
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' On Aceptar, every dialog row is stored under the current nroFac and concept, overwriting
    ''' earlier values for the same concept, and the sum of their amounts becomes the row's "Percep.
    ''' IIBB Usadas" value.
    ''' </summary>
    Protected Friend Sub PercepcionesDialog_HizoClick(d As DataItem) Handles PercepcionesDialog.BTOpciones_HizoClick
        Select Case d.Nombre
            Case "Aceptar"
                Dim montoTotal As Decimal = 0
                ' Inicializar el diccionario si es null
                If dicPercepciones Is Nothing Then dicPercepciones = New Dictionary(Of String, Dictionary(Of String, Object))

                ' Recorrer las filas del diálogo y almacenar los datos
                For Each fila As DataGridViewRow In PercepcionesDialog.DG.Filas
                    Dim tipoPercepcion As String = fila.Cells("PPP_Concepto").Value.ToString

                    ' Asegurar que existe una clave en el diccionario para este comprobante
                    If Not dicPercepciones.ContainsKey(nroFac) Then dicPercepciones(nroFac) = New Dictionary(Of String, Object)

                    ' Almacenar los datos en el diccionario
                    Dim percepcionData As New Dictionary(Of String, Object) From {
                        {"PPP_Concepto", tipoPercepcion},
                        {"TPP_Codigo", fila.Cells("TPP_Codigo").Value},
                        {"PPP_ImpMonExt", FuncionesComunes.NNDecimal(fila.Cells("PPP_ImpMonExt").Value)}
                    }
                    ' Guardar o actualizar el dato en el diccionario
                    dicPercepciones(nroFac)(tipoPercepcion) = percepcionData
                    ' NNDecimal is used for both the stored amount and the total, so the total
                    ' matches what is kept in the dictionary.
                    montoTotal += FuncionesComunes.NNDecimal(fila.Cells("PPP_ImpMonExt").Value)
                Next
                ' Actualizar el valor total en la grilla
                DirectCast(DGBusqueda.DG, DataGridView).Rows(nroFilaPercep).Cells("FCV_ImpPercIIBBAgregadas").Value = montoTotal.ToString("N2")
                ' The dialog's "Salir" button has no case here, so closing with it keeps the
                ' previous percepciones unchanged.
                PercepcionesDialog.Cerrar()
        End Select
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and only assigns form fields; the grids are bound later in
    ''' EndAsyncProcess on the UI thread. The argument string picks the step.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Select Case e.Argument.ToString
            Case "CargarPercepciones"
                ' The path comes from the dialog shown in BTOpciones_HizoClick, which must have
                ' returned OK before this step is started.
                dtComprobantesAfip = CConHelper.LeerCsvAfip(openFileDialog.FileName)
            Case "Consultar"
                dtComprobantesFiltrados = CConHelper.FiltrarComprobantesAfip(dtComprobantesAfip, DiccionarioFP)
            Case "Cargar Comprobantes"
                ' Uses the snapshot and the percepciones dictionary; the dictionary holds entries
                ' for every comprobante edited, not only the selected ones.
                dtResultados = CConHelper.CargarComprobantesAfip(dtComprobantesACargar, dicPercepciones)
        End Select


    End Sub
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)

        ' The cases mirror the argument strings used in RunAsyncProcess, so a new step needs the
        ' same name in both places.
        Select Case CurrentAsyncProcess
            Case "CargarPercepciones"
                DGBusqueda.DSource = dtComprobantesAfip
                DGBusqueda.SetearGrilla()
                ' After a fresh CSV load, Import is enabled as soon as the grid has rows.
                BTOpciones.Controls("BTImportar_Comprobante").Enabled = If(DGBusqueda.Filas.Count > 0, True, False)
            Case "Consultar"
                DGBusqueda.DSource = dtComprobantesFiltrados
                DGBusqueda.SetearGrilla()
            Case "Cargar Comprobantes"
                DGResultados.DSource = dtResultados
                DGResultados.SetearGrilla()
                ' Resaltar las líneas correspondientes a dtResultados
                If dtResultados IsNot Nothing Then ResaltarFilasCargadasConExito(DGBusqueda, dtResultados) 'lo que salio bien toda la fila en verde
        End Select
        ' Restores the cursor for every step, including cancelled ones.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns the first grid row with that number, or Nothing. Cells with Nothing, or whose number
    ''' is not a whole Integer, are skipped.
    ''' </summary>
    Private Function BuscarFilaPorNroCompro(grid As Grilla, nroCompro As Integer) As DataGridViewRow
        Dim nroFila As Integer
        For Each fila As DataGridViewRow In grid.Filas
            If fila.Cells("FCV_CompNro").Value IsNot Nothing AndAlso Integer.TryParse(fila.Cells("FCV_CompNro").Value.ToString, nroFila) AndAlso nroFila = nroCompro Then Return fila
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' For each result whose text contains "Cargado correctamente" and whose number parses as an
    ''' Integer, finds the matching row in the full CSV table and in the grid; the grid row turns
    ''' green and the table row gets Cargado = True so PintoLinea keeps it green on repaint.
    ''' </summary>
    Private Sub ResaltarFilasCargadasConExito(grid As Grilla, resultados As DataTable)
        Dim estiloNormal As New DataGridViewCellStyle With {.BackColor = Color.LightGreen}  'resaltar linea en verde

        For Each resultadoRow As DataRow In resultados.Rows
            Dim resultado As String = resultadoRow("Resultado").ToString()
            If Not String.IsNullOrEmpty(resultado) AndAlso resultado.Contains("Cargado correctamente") Then
                Dim nroComprobante As Integer
                If Integer.TryParse(resultadoRow("FCV_CompNro").ToString, nroComprobante) Then
                    Dim nroFila As Integer
                    ' Looks in dtComprobantesAfip rather than the grid's current source; results
                    ' with no matching CSV row are neither painted nor flagged.
                    Dim dataRows As DataRow = dtComprobantesAfip.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) Integer.TryParse(r("FCV_CompNro").ToString, nroFila) AndAlso nroFila = nroComprobante)
                    If dataRows IsNot Nothing Then
                        ' Resaltar la fila en el DataGridView
                        Dim filaGrid As DataGridViewRow = BuscarFilaPorNroCompro(grid, nroComprobante)
                        If filaGrid IsNot Nothing Then filaGrid.DefaultCellStyle = estiloNormal
                        ' Marcar el comprobante como cargado en el DataTable
                        dataRows("Cargado") = True
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the dialog each time, loads the percepciones template from DtPer, then overlays any
    ''' amounts already saved for nroFac, matched by concept; concepts not in the template are not
    ''' shown.
    ''' </summary>
    Private Sub MostrarDialogPercepciones()

        PercepcionesDialog = New Dialogos
        With PercepcionesDialog
            .Titulo = "Percepciones"
            .Tipo = TiposDeDialogos.Grilla
            .TipoGrilla = TiposDeGrillas.Pyxis
            .DGPuedeAgregar = False
            .DGPuedeEliminar = False
            .Estado = EstadosPanel.Edicion
            .DPTipoCabecera = NavigatorMode.OutlookMini
            .DPColspan = 2
            .AlturaGrilla = 350
            .ItemsDG.Clear()
            .ItemsDG.Add("PPP_Concepto", "Concepto", 20, "").SoloLectura = True
            .ItemsDG.Add("TPP_Codigo", "Codigo", 60, "").SoloLectura = True
            .ItemsDG.Add("PPP_ImpMonExt", "Importe", 20, "")
            .ItemsDG.Add("Estado", "Estado", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True
            ' The template rows fix which concepts the dialog can show; saved amounts are only
            ' placed on rows whose PPP_Concepto matches.
            .Dt = CConHelper.DtPer(0, True)
            .ItemsBT.Clear()
            .ItemsBT.Add("Aceptar", "Aceptar", TiposDeControl.TextBoxBoton)
            .ItemsBT.Add("Salir", "Salir", TiposDeControl.TextBoxBoton)
        End With
        ' Cargar datos desde el diccionario si existen
        If dicPercepciones IsNot Nothing AndAlso dicPercepciones.ContainsKey(nroFac) Then
            For Each fila As DataRow In PercepcionesDialog.Dt.Rows
                Dim tipoPercepcion As String = fila("PPP_Concepto").ToString
                If dicPercepciones(nroFac).ContainsKey(tipoPercepcion) Then
                    Dim data As Dictionary(Of String, Object) = dicPercepciones(nroFac)(tipoPercepcion)
                    fila("PPP_ImpMonExt") = data("PPP_ImpMonExt")
                End If
            Next
        End If

        PercepcionesDialog.Mostrar("", 600)
    End Sub

    ''' <summary>
    ''' The filter dictionary is built on the UI thread before the worker reads it in the
    ''' "Consultar" step.
    ''' </summary>
    Sub Consultar()
        ArmoDiccionario()
        If Not BW1.IsBusy Then BW1.RunWorkerAsync("Consultar")
    End Sub

    ''' <summary>
    ''' Sets up the buttons, both grids and the filter panel; Import starts disabled until a CSV
    ''' load or a selection enables it.
    ''' </summary>
    Private Sub ConfigurarControles()

        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("BTCargar_CSV", "CargarPercepciones", TiposDeControl.TextBoxBoton).Grupo = 1
            .Items.Add("BTImportar_Comprobante", "Importar", TiposDeControl.TextBoxBoton).Grupo = 2
            .ReCrearControles()
            BTOpciones.Controls("BTImportar_Comprobante").Enabled = False
        End With

        With BTGeneral
            .PH = Ent.PH
            .ReCrearControles()
        End With

        With DGBusqueda
            .Titulo = "Comprobantes AFIP"
            .PH = Ent.PH
            .Tipo = TiposDeGrillas.Pyxis
            .PuedeAgregar = False

            .Items.Add("FCV_CompNro", "Nro Comprobante", 5, "").SoloLectura = True ' Nro Compro
            .Items.Add("FCV_CompFech", "Fecha de Cbte", 5, "").SoloLectura = True
            .Items.Add("FCV_ProveedorCodigo", "Cód Proveedor", 5, "")  'Proveedor
            .Items.Add("FCV_ProveedorNombre", "Proveedor", 3, "").SoloLectura = True  'Nombre
            .Items.Add("FCV_CompTipo", "Tipo", 2, "").SoloLectura = True 'Tipo
            .Items.Add("Tipo Comprobante", "Nbre_Provee", 3, "").Oculto = True
            .Items.Add("TCV_Codigo", "Nbre_TipoCompro", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True ' columna Ver ocultar
            .Items.Add("FCV_ContraCtaCodigo", "Nbre_ContraCta", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True ' columna Ver ocultar
            .Items.Add("Nbre_ContraCta", "Nbre_ContraCta", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True
            .Items.Add("FCV_MonedaSigno", "Nbre_Moneda", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True ' columna Ver ocultar
            .Items.Add("FCV_ImpPercCobr", "Iva No Inscrip", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True
            .Items.Add("Nbre_TipoCompro", "Nbre_TipoCompro", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True
            .Items.Add("FCV_Lote", "Lote", 12, "").SoloLectura = True
            .Items.Add("FCV_ValorCotiz", "Valor cotiz", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True ' columna Ver ocultar
            .Items.Add("CCC_Codigo", "CCC_Codigo", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "").Oculto = True ' columna Ver ocultar

            ' The amount columns listed in DGBusqueda_CambioCelda must keep these names, or
            ' Diferencia stops being recomputed.
            .Items.Add("FCV_ImporteTotal", "Otros Imp.", 7, "")
            .Items.Add("FCV_ImpNetoGrav", "Neto Gravado", 7, "")
            .Items.Add("FCV_ImpNetoNoGrav", "Neto No Gravado", 7, "")
            .Items.Add("FCV_OtrosImp", "Exento", 7, "")
            .Items.Add("FCV_ExentosAAgregar", "Iva 21", 7, "")
            .Items.Add("Alicuota_VA", "Iva 10.5", 7, "")
            .Items.Add("RCV_ImporteTotal", "Percep. IIBB", 7, "").SoloLectura = True
            .Items.Add("Diferencia", "Diferencia", 7, "").SoloLectura = True
            .Items.Add("FCV_ImpPercIIBBAgregadas", "Percep. IIBB Usadas", 7, "").SoloLectura = True
            ' Hidden flag set by ResaltarFilasCargadasConExito and read by PintoLinea.
            .Items.Add("Cargado", "Cargado", 7, "").Oculto = True
            .Items.Add("Resultado", "Resultado", 7, "").Oculto = True

        End With

        With DGResultados
            .Titulo = "Resultado"
            .PH = Ent.PH
            .Items.Add("FCV_CompNro", "Nro Comprobante", 10, "")
            .Items.Add("FCV_CompFech", "Fecha de Cbte", 10, "")
            .Items.Add("FCV_ProveedorNombre", "Cód Proveedor", 10, "")
            .Items.Add("FCV_CompTipo", "Tipo", 3, "")
            .Items.Add("FCV_Lote", "Lote", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "")
            .Items.Add("RCV_ImporteTotal", "Percep. IIBB", 10, "")
            .Items.Add("Diferencia", "Diferencia", 10, "")
            .Items.Add("Resultado", "Resultado", 30, "")
        End With


        ' The item names "Proveedor" and "Tipo Comprobante" are the keys matched in
        ' FP_NecesitoBuscadorHelper, FP_BuscadorPresionoEnter and ArmoDiccionario.
        With FP
            .PH = Ent.PH
            .Columnas = 2
            .Height = 100
            .Titulo = 0

            .Items.Add("Numero Comprobante", "NumeroComprobante", TiposDeControl.TextBox)
            .Items.Add("Proveedor", "Proveedor", TiposDeControl.TextBox).TipoControl = TiposDeControl.BuscadorTextBox
            .Items.Add("Fecha Desde", "FechaDesde", TiposDeControl.Fecha)
            .Items.Add("Tipo Comprobante", "TFC_Id", TiposDeControl.TextBox).TipoControl = TiposDeControl.BuscadorTextBox
            .ReCrearControles()

        End With


    End Sub

    ''' <summary>
    ''' Removes and re-adds each key only when the filter is present, so absent filters stay absent
    ''' and present ones carry the searched code; a provider code "12-345" becomes "12345".
    ''' </summary>
    Private Sub ArmoDiccionario()
        DiccionarioFP = FP.Filtros
        With DiccionarioFP
            If .ContainsKey("Proveedor") Then
                .Remove("Proveedor")
                .Add("Proveedor", proveedor.Replace("-", ""))
            End If
            If .ContainsKey("Tipo Comprobante") Then
                .Remove("Tipo Comprobante")
                .Add("Tipo Comprobante", tipoComprobante)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Columns are taken from the first selected row's cells and added with no type, so they use
    ''' the DataTable default of String; every selected row's cell values are then copied by column
    ''' name. An empty selection gives a table with no columns.
    ''' </summary>
    Private Function ConvertirADataTable(filasSeleccionadas As DataGridViewSelectedRowCollection) As DataTable
        Dim dt As New DataTable()

        ' Definir las columnas del DataTable basándose en las columnas del primer elemento seleccionado
        If filasSeleccionadas.Count > 0 Then
            For Each celda As DataGridViewCell In filasSeleccionadas(0).Cells
                dt.Columns.Add(celda.OwningColumn.Name)
            Next

            ' Agregar las filas seleccionadas al DataTable
            For Each fila As DataGridViewRow In filasSeleccionadas
                Dim nuevaFila As DataRow = dt.NewRow()
                For Each celda As DataGridViewCell In fila.Cells
                    nuevaFila(celda.OwningColumn.Name) = celda.Value
                Next
                dt.Rows.Add(nuevaFila)
            Next
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Compares the cell value with True, so only a Boolean True paints the row; any other value
    ''' leaves its style as it is.
    ''' </summary>
    Private Sub PintoLinea(r As DataGridViewRow)
        If r.Cells("Cargado").Value IsNot Nothing AndAlso r.Cells("Cargado").Value.Equals(True) Then

            Dim estiloNormal As New DataGridViewCellStyle With {.BackColor = Color.LightGreen}  'resaltar linea en verde
            r.DefaultCellStyle.ApplyStyle(estiloNormal)

        End If
    End Sub


End Class
