' Lets an operator split the units of an order's detail lines into numbered packages (bultos),
' weigh each package on a scale, and, for lines with lots or serials, pick and save those items.
' On load the caller's dtDetallePedidos is narrowed to rows with REMITIDO above zero, existing
' packages are read per delivery, and each package becomes a ListaBultos entry plus a BULTO_n
' column. Scanning a code in DP, entering a quantity and choosing a package writes that quantity
' into the matching cell; CrearPieGrilla then rederives CANTIDAD, PREPARADO, the footer and row
' colours. Serial and lot data for the selected line runs through BW1, with the argument
' CONSULTAR_SERIALES, GRABAR_SERIALES or GRABAR picked up again in EndAsyncProcess. Closing sets
' EstaCerrando so grid handlers stop, then LiberarRecursos unbinds and disposes everything.
Imports System.ComponentModel
Imports BaseForms
Imports Comunes.FuncionesComunes
Public Class FrmPreparaControl
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Scale port. Any value above zero turns on the PESO field, the Editar Cantidad button, and
    ''' showing or storing a package weight when the package combo changes.
    ''' </summary>
    Public Puerto As Integer = 0
    ''' <summary>
    ''' Handed to BaseForms.Balanza together with Puerto on each reading. LiberarRecursos puts it
    ''' back to its initial 10.
    ''' </summary>
    Public Divide As Integer = 10
    ''' <summary>
    ''' A value of 1 makes PESO an editable number that Enter or validation stores as the package
    ''' weight. Any other value keeps it read-only and shows the scale status text.
    ''' </summary>
    Public EditarPeso As Integer = 0
    ''' <summary>
    ''' Text shown in the OBSERVACIONES field, both after SetearDP rebuilds the panel and when the
    ''' panel asks for a default value.
    ''' </summary>
    Public Observaciones As String
    ''' <summary>
    ''' Only used to build the window title in ConfigurarControles.
    ''' </summary>
    Public TextoPedido As String
    Private diccionarioFP As Dictionary(Of String, Object)
    Private SisHelper As SylaVel.Sistema
    ''' <summary>
    ''' Every data access in the form goes through its StockHelper: packages, lots, serials and the
    ''' final saves. It is created in LoadFormulario, so it must exist before the package query in
    ''' the Load handler.
    ''' </summary>
    Private ComproStockHelper As BE_Comprobantes.BEComproStock
    Private ComproHelper As BE_Comprobantes.BEComprobantes
    Private Sis As SylaVel.Sistema
    ''' <summary>
    ''' Flags for the line currently being worked on. Row selection and ProcesarPickeo set them from
    ''' CON_SERIE and CON_LOTE. They decide whether ConsultarSeriales queries and how DGSer is laid
    ''' out and validated.
    ''' </summary>
    Private EsLineaSerial As Boolean
    Private EsLineaConLote As Boolean
    Private cambiando_ As Boolean
    ''' <summary>
    ''' ID_REGLON of the current line, passed as the third argument of ConsultarSerialesArticulo.
    ''' </summary>
    Private idCabecera As Integer
    ''' <summary>
    ''' Article code used by the lot and serial lookups. Only a row-selection change in the detail
    ''' grid sets it.
    ''' </summary>
    Private CodArt As String
    ''' <summary>
    ''' PEDIDO of the selected line. It is the ceiling for lot quantities in DGSer_ValidaCelda and
    ''' CalcularLotes.
    ''' </summary>
    Private CanArt As Integer
    ''' <summary>
    ''' Also taken from ID_REGLON, but only on row selection; it is the fourth argument of
    ''' ConsultarSerialesArticulo.
    ''' </summary>
    Private Reglon As Integer


    ''' <summary>
    ''' Makes LiberarRecursos run its teardown once even if it is entered again.
    ''' </summary>
    Private RecursosLiberados As Boolean = False
    ''' <summary>
    ''' Set first thing in FormClosing. Every grid handler that calls CrearPieGrilla or PintoLinea
    ''' checks it, so unbinding the grids does not touch tables that are being torn down.
    ''' </summary>
    Private EstaCerrando As Boolean = False
    Private NroSer As String
    ''' <summary>
    ''' When False, DGSer is hidden, no serial query is started, and the detail grid takes both
    ''' layout columns.
    ''' </summary>
    Private ConSeriales As Boolean = False
    ''' <summary>
    ''' Scan mode. SERIAL cells then expect two-dimensional codes that AnmatHelper parses, and the
    ''' extra Pickear/Guardar/Cancelar buttons are added to BTOpciones.
    ''' </summary>
    Private PickeaSeriales As Boolean = False
    ''' <summary>
    ''' SERIAL value before the current edit. ValidarSerial skips its lookups when the new value
    ''' equals it and writes it back into the cell when the new serial is rejected.
    ''' </summary>
    Private SerialAnterior As String
    ''' <summary>
    ''' Serial or lot rows of the current line. Each CONSULTAR_SERIALES replaces it, DGSer binds to
    ''' it, and GRABAR_SERIALES sends it as it stands.
    ''' </summary>
    Public dtSeriales As DataTable
    ''' <summary>
    ''' Set by the caller before the form loads. The Load handler swaps it for a filtered copy that
    ''' gets BULTO_n and PREPARADO columns, and GRABAR sends that copy to GrabarBultos.
    ''' </summary>
    Public dtDetallePedidos As DataTable
    ''' <summary>
    ''' Holds the very table the caller supplied, not a copy. LiberarRecursos clears and disposes
    ''' it, so the caller's table is empty after the form closes.
    ''' </summary>
    Private dtDetallePedidosOriginal As DataTable
    Public CtaCte As String
    ''' <summary>
    ''' Package list. Each NUMERO matches the suffix of a BULTO_n column in dtDetallePedidos and the
    ''' grid, and the list is the data source of the BULTO_ combo. NUMERO values are expected to run
    ''' 1, 2, 3 without gaps.
    ''' </summary>
    Private ListaBultos As List(Of Bulto)
    Private AnmatHelper As JaldaVan.AnmatService
    ''' <summary>
    ''' Outcome of GRABAR_SERIALES, read by EndAsyncProcess.
    ''' </summary>
    Private GraboOK As Boolean

    'Variables para pickeo
    Private preparado As Integer = 0
    ''' <summary>
    ''' Text returned by GrabarBultos. The save counts as done only when it equals DBResultados.OK.
    ''' </summary>
    Private result As String = NNCadena

    Private Sub FrmPreparaControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each flag holds only when Setear succeeds for its code and BOOLE1_ is then true. Both
        ' flags are read before the controls are configured, because layout and buttons depend on
        ' them.
        If Me.Ent.PH.Setear(&H444) AndAlso Me.Ent.PH.BOOLE1_ Then
            ConSeriales = True
        End If
        If Me.Ent.PH.Setear(&H29E) AndAlso Me.Ent.PH.BOOLE1_ Then
            PickeaSeriales = True
        End If
        ' Creates the helpers. It must come before the GetBultos calls below, which use
        ' ComproStockHelper.
        LoadFormulario()

        'Inicializar bultos
        ListaBultos = New List(Of Bulto)
        ' Keeps a reference to the table as supplied, since the next statements replace
        ' dtDetallePedidos with a filtered copy.
        dtDetallePedidosOriginal = dtDetallePedidos

        ' Only lines with something sent (REMITIDO above zero) can be packed.
        Dim detallesConCantidadMayorASero = From x In dtDetallePedidos
                                            Where NNDecimal(x("REMITIDO")) > 0
                                            Select x

        ' CopyToDataTable needs at least one row. If no line has REMITIDO above zero it raises an
        ' exception and the rest of the load does not run.
        dtDetallePedidos = detallesConCantidadMayorASero.CopyToDataTable

        'Traer bultos de entregas a proceso
        Dim dtBultos As DataTable = Nothing
        ' One GetBultos call per distinct delivery NUMERO found in the remaining lines.
        Dim IDEntregasAProcesar As List(Of Integer) = dtDetallePedidos.AsEnumerable().Select(Function(x) NNInt32(x("NUMERO"))).Distinct().ToList()
        For Each idEntrega As Integer In IDEntregasAProcesar
            Dim dtBultosAux = ComproStockHelper.StockHelper.GetBultos(idEntrega)
            If dtBultosAux IsNot Nothing AndAlso dtBultosAux.Rows.Count > 0 Then
                ' The first non-empty result is copied, and later ones are merged into that copy,
                ' so the table returned by the helper is never changed.
                If dtBultos Is Nothing Then
                    dtBultos = dtBultosAux.Copy
                Else
                    dtBultos.Merge(dtBultosAux)
                End If
            End If
        Next

        'Compaginar bultos
        If dtBultos IsNot Nothing AndAlso dtBultos.Rows.Count > 0 Then
            ' Packages are numbered 1, 2, 3 in row order. A new one starts whenever ID_BULTO
            ' differs from the previous row's, so rows of one package must be adjacent. Example:
            ' ID_BULTO values 7, 7, 9 give packages 1, 1, 2.
            Dim orden As Integer = 0
            Dim bu As Integer = 0
            For Each dr As DataRow In dtBultos.Rows
                If bu <> NNInt32(dr("ID_BULTO")) Then
                    bu = NNInt32(dr("ID_BULTO"))
                    orden += 1

                    ' Named after its order, for example "2B". The weight comes from the first row
                    ' of that package.
                    Dim bui As New Bulto With {.NUMERO = orden, .NOMBRE = orden.ToString & "B", .PESO = NNDecimal(dr("PESO"))}
                    ListaBultos.Add(bui)

                    ' The weight also travels as the PESO extended property of the Decimal column,
                    ' which AsignarPesoBulto keeps in step later.
                    If Not dtDetallePedidos.Columns.Contains("BULTO_" & orden.ToString) Then
                        Dim cb As New DataColumn With {.ColumnName = "BULTO_" & orden.ToString, .DataType = Type.GetType("System.Decimal")}
                        cb.ExtendedProperties.Add("PESO", bui.PESO)
                        dtDetallePedidos.Columns.Add(cb)
                    End If

                End If

                ' The bulto row's PEDIDO goes into the current package column of the line with the
                ' same ID_REGLON. Bulto rows whose line was filtered out are ignored.
                Dim dra As DataRow = dtDetallePedidos.AsEnumerable.FirstOrDefault(Function(x) NNInt32(x("ID_REGLON")) = NNInt32(dr("ID_REGLON")))
                If dra IsNot Nothing Then
                    dra("BULTO_" & orden.ToString) = NNDecimal(dr("PEDIDO"))
                End If

            Next
        End If

        'Mandar bulto automáticamente si no hay bultos
        If ListaBultos.Count = 0 Then
            ' Guarantees package 1 exists, so the BULTO_ combo has an entry. Its BULTO_1 column is
            ' created later by SetearGrillaPrincipal.
            Dim bb As New Bulto With {.NUMERO = 1, .NOMBRE = "BULTO CONTENEDOR(SIN BULTOS)", .PESO = 0}
            ListaBultos.Add(bb)
        End If
        ' Builds DP, the grids and the button bars, now that ListaBultos and the BULTO_n columns
        ' are final.
        ConfigurarControles()
    End Sub
    Private Sub FrmPreparaControl_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Puts the cursor in the code field once the form is visible.
        DP.TomarFoco()
    End Sub

    Private Sub DP_KeyPress(d As BaseForms.DataItem, e As KeyPressEventArgs) Handles DP.ApretaTecla
        If e.KeyChar = ChrW(Keys.Enter) Then
            ' With a scale and an editable weight, Enter in PESO stores the typed weight on the
            ' current package and jumps back to CODIGO without scanning anything.
            If d.Nombre = "PESO" AndAlso EditarPeso = 1 Then
                If Puerto > 0 Then
                    AplicarPesoManual()
                    DP.items("CODIGO").Control.Focus()
                    Exit Sub
                End If
            End If

            If d.Nombre = "CODIGO" Then
                Try

                    If String.IsNullOrWhiteSpace(DP.items("CODIGO").ValString) Then
                        FrmBase.MsgBox("No se indicó el código del producto.", MsgBoxStyle.Information, "Atención", "Error", NNCadena, 0, False)
                        DP.TomarFoco()
                        Exit Sub
                    End If

                    ' The scanned text is matched against the SERIAL column (shown as "Linea"),
                    ' and only the first matching line counts.
                    Dim dr1 As DataRow = dtDetallePedidos.AsEnumerable.FirstOrDefault(Function(x) x("SERIAL").ToString = DP.items("CODIGO").ValString)
                    If dr1 IsNot Nothing Then
                        ' The line's REMITIDO becomes the most the quantity dialog will allow.
                        preparado = NNInt32(dr1("REMITIDO"))
                        ' Tab moves focus on within DP. A second tab is sent when the line has a
                        ' single unit.
                        SendKeys.Send("{tab}")
                        If preparado = 1 Then
                            SendKeys.Send("{tab}")
                        End If
                        MostrarDialogCantidad()

                    Else
                        ' Unknown code: the field is emptied and refocused so the next scan starts
                        ' clean.
                        FrmBase.MsgBox("No se encuenta el codigo", MsgBoxStyle.Information, "Atención", "Error", NNCadena, 0, False)
                        DP.items("CODIGO").Valor = NNCadena
                        DP.TomarFoco()
                    End If

                Catch ex As Exception
                    FrmBase.MsgBox(ex.Message & DP.items("CODIGO").ValString, MsgBoxStyle.Information, "Error", "Error", NNCadena, 0, False)
                End Try
            End If
        End If
    End Sub

    Private Sub MostrarDialogCantidad()
        Try
            ' FrmInputCantidad is capped at the line's REMITIDO. Both a Cancel result and Acepto
            ' being False count as cancelling.
            Using dlg As New FrmInputCantidad With {.CantidadMaxima = preparado}
                If dlg.ShowDialog(Me) = DialogResult.Cancel OrElse Not dlg.Acepto Then
                    'Cancelado no indica ningúna cantidad
                    preparado = 0
                    Me.DP.items("CODIGO").Valor = NNCadena
                    DP.TomarFoco()
                    Exit Sub
                End If
                ' CODIGO still holds the scanned code at this point. ProcesarPickeo finds the line
                ' again by it and only clears it afterwards.
                preparado = dlg.CantidadIngresada
                ProcesarPickeo()

            End Using
        Catch ex As Exception
            FrmBase.MsgBox("Ocurrió un error al ingresar la cantidad: " & ex.Message, MsgBoxStyle.Critical, "Error de pickeo", "Error", NNCadena, 0, False)
            DP.items("CODIGO").Valor = NNCadena
            DP.TomarFoco()
        End Try
    End Sub

    Private Sub ProcesarPickeo()
        Try
            Dim dr1 As DataRow = dtDetallePedidos.AsEnumerable.FirstOrDefault(Function(x) x("SERIAL").ToString = DP.items("CODIGO").ValString)
            If dr1 IsNot Nothing Then
                Dim cantidadMaxima As Integer = NNInt32(dr1("REMITIDO"))
                ' Second cap, against the value read again from the row. Example: REMITIDO 5 and
                ' an entry of 8 store 5.
                If preparado > cantidadMaxima Then
                    preparado = cantidadMaxima ' Limita al remitido si se excede
                End If

                EsLineaConLote = NNInt16(dr1("CON_LOTE")) = 1
                EsLineaSerial = NNInt16(dr1("CON_SERIE")) = 1
                ' The quantity replaces, rather than adds to, the selected package's cell.
                ' Scanning the same line into BULTO_2 with 3 and then 2 leaves 2. CrearPieGrilla
                ' then rederives CANTIDAD as the sum of all package cells.
                dr1("CANTIDAD") = preparado
                ' DP's BULTO_ value is the package NUMERO, because the combo's ValueMember is
                ' NUMERO, so it names an existing BULTO_n column.
                dr1("BULTO_" & DP.items("BULTO_").ValInt32.ToString) = preparado

                ' Only lot or serial lines load DGSer. Reglon is not updated here, so it still
                ' holds the last row-selection value.
                If NNInt32(dr1("CON_SERIE")) = 1 Or NNInt32(dr1("CON_LOTE")) = 1 Then
                    idCabecera = NNInt32(dr1("ID_REGLON"))
                    ConsultarSeriales()
                End If

                DGDetallePedidos.SeleccionarFila(dr1)

                'Colorear fila
                If DGDetallePedidos.DG.SelectedRows IsNot Nothing AndAlso DGDetallePedidos.DG.SelectedRows.Count > 0 AndAlso DGDetallePedidos.DG.SelectedRows(0) IsNot Nothing Then
                    ' The selected row turns green right away. CrearPieGrilla repaints every row
                    ' afterwards through PintoLinea.
                    DGDetallePedidos.DG.SelectedRows(0).DefaultCellStyle.BackColor = Color.LightGreen
                End If

                CrearPieGrilla()

                DP.items("CODIGO").Valor = NNCadena
                ' Lets pending grid and paint messages run before focus returns to the code field
                ' for the next scan.
                SafeDoEvents()
                DP.TomarFoco()
            End If
        Catch ex As Exception
            FrmBase.MsgBox("Ocurrió un error al intentar preparar el producto: " & ex.Message, MsgBoxStyle.Critical, "Error de pickeo", "Error", NNCadena, 0, False)
        End Try
    End Sub

    Private Delegate Sub DoEventsCallback()
    ''' <summary>
    ''' When called off the UI thread it calls itself again through Invoke. Application.DoEvents
    ''' then always runs on the form's own thread.
    ''' </summary>
    Private Sub SafeDoEvents()
        If Me.InvokeRequired Then
            Dim d As New DoEventsCallback(AddressOf SafeDoEvents)
            Me.Invoke(d)
        Else
            Application.DoEvents()
        End If
    End Sub

    Private Sub DP_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DP.NecesitoComboBox
        Select Case d.Nombre
            Case "BULTO_"
                ' The combo shows NOMBRE ("1B", "2B"...) and returns NUMERO, the number every
                ' BULTO_n column name is built from.
                cbo.DataSource = ListaBultos
                cbo.DisplayMember = "NOMBRE"
                cbo.ValueMember = "NUMERO"

        End Select
    End Sub

    Private Sub DP_ComboChange(d As BaseForms.DataItem) Handles DP.ComboChange
        If d.Nombre = "BULTO_" Then
            If Puerto > 0 Then
                ' Switching package shows that package's stored weight. Without a scale there is
                ' no PESO field to fill.
                MostrarPesoBultoActual()

            End If
        End If
    End Sub


    Private Sub DP_ValidarCampo(d As BaseForms.DataItem) Handles DP.ValidarCampo
        If d.Nombre = "PESO" AndAlso EditarPeso = 1 Then
            If Puerto > 0 Then
                ' Leaving the PESO field stores the weight as well, so the weight is kept even
                ' without pressing Enter.
                AplicarPesoManual()
            End If
        End If
    End Sub

    Protected Friend Sub DG_CambioFilaSeleccionada(ByVal r As DataGridViewRow) Handles DGDetallePedidos.CambioFilaSeleccionada
        ' Loads the selected line's flags, code, PEDIDO and ID_REGLON into the fields the lot and
        ' serial handlers use, then requests that line's serials.
        If r IsNot Nothing AndAlso r.Cells("CODIGO") IsNot Nothing Then
            EsLineaSerial = NNInt16(r.Cells("CON_SERIE").Value) = 1
            EsLineaConLote = NNInt16(r.Cells("CON_LOTE").Value) = 1
            idCabecera = NNInt32(r.Cells("ID_REGLON").Value)
            CodArt = NNString(r.Cells("CODIGO").Value)
            CanArt = NNInt32(r.Cells("PEDIDO").Value)
            Reglon = NNInt32(r.Cells("ID_REGLON").Value)
            ConsultarSeriales()
        End If
    End Sub

    Private Sub DGDetallePedidos_ValidaCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellValidatingEventArgs) Handles DGDetallePedidos.ValidaCelda
        If EstaCerrando Then Exit Sub
        If Campo.StartsWith("BULTO_") Then
            ' Dots are turned into commas before parsing, so "2.5" is read as 2,5.
            Dim destinoIngresado As Decimal = NNDecimal(e.FormattedValue.ToString.Replace(".", ","))
            Dim totalIngresadoEnBultos As Decimal = 0

            ' Adds up every package cell of the row, using the value being typed in place of the
            ' edited cell's stored value. Example: REMITIDO 10, BULTO_1 = 6, typing 5 in BULTO_2
            ' gives 11, so the edit is refused.
            For Each bu As Bulto In ListaBultos
                If Campo = "BULTO_" & bu.NUMERO.ToString Then
                    totalIngresadoEnBultos += destinoIngresado
                    Continue For
                End If
                totalIngresadoEnBultos += NNDecimal(row.Cells("BULTO_" & bu.NUMERO.ToString).Value)

            Next
            If totalIngresadoEnBultos > NNDecimal(row.Cells("REMITIDO").Value) Then
                FrmBase.MsgBox("No puede exceder la cantidad empactada " & totalIngresadoEnBultos.ToString & " sobre " & NNDecimal(row.Cells("REMITIDO").Value).ToString, MsgBoxStyle.Information, "Atención", "Error", NNCadena, 0, False)
                ' Cancelling keeps the cell in edit mode with the old value still stored.
                e.Cancel = True
            End If
        End If
    End Sub


    Private Sub DGDetallePedidos_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGDetallePedidos.CambioCelda
        If EstaCerrando Then Exit Sub

        ' Any committed package cell changes PREPARADO and the footer, so both are recomputed
        ' before the row is recoloured.
        CrearPieGrilla()
        PintoLinea(row)
    End Sub
    Private Sub DGDetallePedidos_FilaValidada(row As DataGridViewRow, ByRef e As DataGridViewCellEventArgs) Handles DGDetallePedidos.FilaValidada
        If EstaCerrando Then Exit Sub

        CrearPieGrilla()
        PintoLinea(row)
    End Sub

    Private Sub PintoLinea(ByVal row As DataGridViewRow)
        If EstaCerrando Then Exit Sub

        ' PREPARADO is REMITIDO minus the units already in packages, as set by CrearPieGrilla.
        ' Zero means every sent unit is packed.
        Dim parcial As Decimal = NNDecimal(row.Cells("PREPARADO").Value)
        Dim cant As Decimal = NNDecimal(row.Cells("PEDIDO").Value)

        If parcial = 0 Then
            row.DefaultCellStyle.BackColor = Color.LightGreen ' Fila completamente despachada
        Else
            Dim punt As Integer = row.Index
            ' Reads CATEGORIA from the bound DataTable at the grid row's index, which assumes the
            ' grid shows the table rows in their own order.
            If NNString((TryCast(row.DataGridView.DataSource, DataTable)).Rows(punt)("CATEGORIA")) = "PAGO ELECTRONICO" Then
                row.DefaultCellStyle.BackColor = Color.Yellow
            Else
                ' Example: PEDIDO 10, REMITIDO 10, 4 packed gives PREPARADO 6; 10 - 6 = 4 is above
                ' zero, so the row turns light grey.
                If (cant - parcial) > 0 Then
                    row.DefaultCellStyle.BackColor = Color.LightGray
                Else
                    row.DefaultCellStyle.BackColor = Color.WhiteSmoke
                End If
            End If
        End If

        ' Serial-controlled lines also get red text, on top of any background colour.
        If NNInt16(row.Cells("CON_SERIE").Value) = 1 Then
            row.DefaultCellStyle.ForeColor = Color.Red
        End If

    End Sub

    Private Sub DGSer_FilaAgregada(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DGSer.FilaAgregada
        If Not EsLineaSerial Then
            ' New rows added to DGSer for non-serial (lot) lines are tagged "LOTE" in ARTICULO,
            ' except the row at index 0.
            If e.RowIndex > 0 AndAlso DGSer.DG.Columns.Contains("ARTICULO") Then
                DGSer.DG.Rows(e.RowIndex).Cells("ARTICULO").Value = "LOTE"
            End If
        End If
    End Sub

    Protected Friend Sub DGSer_CeldaEntro(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGSer.CeldaEntro
        Select Case Campo
            Case "SERIAL"
                ' Captures the serial before the edit so ValidarSerial can detect a real change or
                ' restore it.
                SerialAnterior = NNString(row.Cells(Campo).Value)

        End Select
    End Sub

    Protected Friend Sub DGSer_CambioCelda(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGSer.CambioCelda
        Dim dr As DataRow = Nothing
        Dim articuloAnterior As Object = Nothing
        Dim loteMarcado As Boolean = False
        Try
            'Protejo el cambio de celda para que es esté números de veces disparádose el evento cuando lo paso desde el buscador
            If row.IsNewRow Then Exit Sub
            dr = CType(row.DataBoundItem, DataRowView).Row
            Select Case Campo
                Case "NRO_LOTE", "VTO_LOTE", "CANTIDAD"
                    ' For lot lines, the first edit of a lot, expiry or quantity cell tags the row
                    ' as "LOTE". It then looks the lot up by CodArt and the edited cell's text.
                    ' Exactly one match supplies deposit and expiry; anything else empties the
                    ' cell and sends Escape.
                    If EsLineaConLote AndAlso NNString(dr("ARTICULO")) <> "LOTE" Then
                        articuloAnterior = dr("ARTICULO")
                        dr("ARTICULO") = "LOTE"
                        loteMarcado = True
                        dr("ID_RENGLON") = DGDetallePedidos.FilaSeleccionada("ID_REGLON")
                        Dim dtb As DataTable = ComproStockHelper.StockHelper.ConsultarLotesArticulo(CodArt, NNString(row.Cells(Campo).Value))
                        If dtb.Rows.Count = 1 Then
                            dr("ID_DEPOSITO") = dtb.Rows(0)("ID_DEPOSITO")
                            dr("VTO_LOTE") = dtb.Rows(0)("VTO_LOTE")
                        Else
                            FrmBase.MsgBox("EL lote no existe", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                            row.Cells(Campo).Value = NNCadena
                            System.Windows.Forms.SendKeys.Send("{ esc }")
                        End If
                        dr("SERIAL") = NNCadena
                        loteMarcado = False
                    End If
                    ' CODIGO always comes from the selected detail line, so the serial row belongs
                    ' to that article.
                    dr("CODIGO") = DGDetallePedidos.FilaSeleccionada("CODIGO")
                    dr("ID_RENGLON") = CtaCte
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NNCadena, NNCadena, Nothing)
            ' If a failure happens between tagging and finishing the lookup, the row's ARTICULO
            ' goes back to its value before the tag.
            If loteMarcado AndAlso dr IsNot Nothing Then dr("ARTICULO") = articuloAnterior
        Finally
            cambiando_ = False
        End Try
    End Sub

    Private Sub DGSer_ValidaCelda(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As DataGridViewCellValidatingEventArgs) Handles DGSer.ValidaCelda
        If EstaCerrando Then Exit Sub

        Select Case Campo
            Case "CANTIDAD"
                ' Only lot lines without serials are limited here. Example: CanArt 4 and typing 5
                ' cancels the edit.
                If Not EsLineaSerial AndAlso EsLineaConLote Then
                    If EsLineaConLote AndAlso NNDecimal(e.FormattedValue.ToString.Replace(".", ",")) > CanArt Then
                        FrmBase.MsgBox("CANTIDAD NO PUEDE SER mayor " & CanArt.ToString, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                        e.Cancel = True
                    End If
                End If
        End Select
    End Sub

    Private Sub DGSer_CeldaValidada(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGSer.CeldaValidada
        If EstaCerrando Then Exit Sub

        Dim dr As DataRow = CType(row.DataBoundItem, DataRowView).Row
        Select Case Campo
            Case "VTO_LOTE"
                Dim fechaVto As Date
                ' Year 1 is excluded because it is what an unset date parses to. A date on the 1st
                ' is pushed to the month's last day, for example 01/02/2024 becomes 29/02/2024.
                If Date.TryParse(row.Cells("VTO_LOTE").Value.ToString(), fechaVto) AndAlso fechaVto.Year <> 1 AndAlso fechaVto.Day = 1 Then
                    fechaVto = New DateTime(fechaVto.Year, fechaVto.Month, Date.DaysInMonth(fechaVto.Year, fechaVto.Month))
                    row.Cells("VTO_LOTE").Value = fechaVto.ToShortDateString()
                End If

            Case "SERIAL"
                ' Scan processing only runs for serial lines in scan mode while the form is in one
                ' of the two editing states.
                If PickeaSeriales AndAlso EsLineaSerial AndAlso (Estado = Estados.Interfaz_Usuario Or Estado = Estados.Edicion_Manual) Then
                    Dim s As String = row.Cells(Campo).Value.ToString
                    If Not String.IsNullOrEmpty(s) Then
                        'Detectar medicamento por datamatrix (mas de  20 caracterres)
                        If s.Length > 20 Then
                            Dim da As JaldaVan.AnmatService.DatosCodigoDataMatrix = AnmatHelper.AnalizarCodigoDataMatrix(s)
                            If String.IsNullOrEmpty(AnmatHelper.stErrores) Then
                                row.Cells("CODIGO_ANMAT").Value = da.Gtin
                                row.Cells("DESCRIPCION").Value = da.Serie
                                row.Cells("NRO_LOTE").Value = da.Lote
                                If da.Vencimiento IsNot Nothing Then
                                    ' Vencimiento is read as two-digit year, month, day and
                                    ' rewritten with a "20" century. Example: "271231" becomes
                                    ' "2027/12/31".
                                    Dim v As String = da.Vencimiento.Substring(4, 2)
                                    Dim m As String = da.Vencimiento.Substring(2, 2)
                                    Dim a As String = da.Vencimiento.Substring(0, 2)
                                    Dim nv As String = String.Format("20{2}/{1}/{0}", v, m, a)
                                    row.Cells("VTO_LOTE").Value = nv
                                End If

                                'Poner el código de medicamento en el serial
                                row.Cells(Campo).Value = da.CodigoFormatoDataMatrix
                            Else
                                FrmBase.MsgBox(AnmatHelper.stErrores, MsgBoxStyle.Exclamation, "Atención", "Error", NNCadena, 0, False)
                            End If
                        Else
                            ' Input of 20 characters or fewer is rejected as not being a
                            ' two-dimensional code.
                            FrmBase.MsgBox("No se ha escaneado ningún código 2D", MsgBoxStyle.Exclamation, "Atención", "Error", NNCadena, 0, False)
                            row.Cells(Campo).Value = NNCadena
                            System.Windows.Forms.SendKeys.Send("{ esc }")
                        End If
                    Else
                        ' Clearing the serial empties the other cells of the row but keeps its
                        ' ARTICULO tag.
                        For Each c As DataGridViewCell In row.Cells
                            If Not c.OwningColumn.Name.Equals("ARTICULO") Then
                                c.Value = NNCadena
                            End If
                        Next
                    End If
                End If

                ' Runs for every committed SERIAL cell, in scan mode or not, after any parsing
                ' above.
                ValidarSerial(row, Campo, dr)
        End Select
    End Sub

    Private Sub ValidarSerial(ByVal row As DataGridViewRow, ByVal Campo As String, drSerial As DataRow)
        Try
            Dim Seriales As String = NNCadena
            Dim readers As String = NNCadena
            ' PrepararSerial normalises the text before any comparison or lookup. Lookups run only
            ' when the result is non-empty and differs from SerialAnterior.
            row.Cells(Campo).Value = ComproStockHelper.StockHelper.PrepararSerial(NNString(row.Cells(Campo).Value))
            Seriales = NNString(row.Cells(Campo).Value)
            If Not Seriales.Equals(NNCadena) And Not Seriales.Equals(SerialAnterior) Then

                Dim tb As DataTable = ComproStockHelper.StockHelper.ConsultarStockSerialArticulo(CodArt, Seriales, 0, 0)
                ' A single stock row for CodArt and this serial decides the case. When VENCIDO is
                ' 1, ControlarDuplicado picks the outcome: a serial already present more than once
                ' reverts with the expired message; otherwise its deposit and deposit name are
                ' stored and Tab moves on.
                If tb.Rows.Count = 1 Then
                    If NNInt32(tb.Rows(0)("VENCIDO")) = 1 Then
                        If ControlarDuplicado(Seriales) Then 'No permitit duplicados
                            FrmBase.MsgBox("SERIAL VENCIDO.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                            row.Cells(Campo).Value = SerialAnterior
                            LimpiarFila(row)
                            System.Windows.Forms.SendKeys.Send("{ esc }")
                        Else
                            'Buscar el depósito y la motivo stock
                            drSerial("ID_DEPOSITO") = tb.Rows(0)("ID_DEPOSITO")
                            drSerial("DEPOSITO") = ComproStockHelper.StockHelper.ObtenerNombreDepositoSerial(NNInt32(drSerial("ID_DEPOSITO")))
                            System.Windows.Forms.SendKeys.Send("{ tab }")
                        End If
                    Else
                        ' Not VENCIDO: with STOCKSERIAL 1 the message lists the article's balances
                        ' per deposit, otherwise it reports the serial as not found. Either way
                        ' the old serial is restored.
                        If NNInt32(tb.Rows(0)("STOCKSERIAL")) = 1 Then
                            tb = ComproStockHelper.StockHelper.ConsultarSaldoSerialArticulo(CodArt, NNInt32(drSerial("ID_DEPOSITO")))
                            For Each dr As DataRow In tb.Rows
                                ' Each balance line adds SIN_REMITIR, its VENCIMIENTO and NOMBRE
                                ' to one running text, with no separator between lines.
                                readers &= NNString(dr("SIN_REMITIR")) & ",de: " & NNString(dr("VENCIMIENTO")) & SepDec & NNString(dr("NOMBRE"))
                            Next
                            FrmBase.MsgBox("EL SERIAL YA SE ENCUENTRA EN STOCK." & readers, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                        Else
                            FrmBase.MsgBox("SERIAL NO ENCONTRADO.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                        End If
                        row.Cells(Campo).Value = SerialAnterior
                        LimpiarFila(row)
                    End If
                Else
                    ' No single stock row: the serial is searched across all articles, and any
                    ' matches are listed by code and description to show where it belongs.
                    tb = ComproStockHelper.StockHelper.ConsultarArticulosPorSerial(Seriales)
                    If tb.Rows.Count = 0 Then
                        FrmBase.MsgBox("SERIAL NO ENCONTRADO.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                        row.Cells(Campo).Value = SerialAnterior
                    Else
                        readers = NNCadena
                        For Each dr As DataRow In tb.Rows
                            readers &= NNString(dr("CODIGO")) & ",de: " & NNString(dr("DESCRIPCION"))
                        Next
                        FrmBase.MsgBox("EL SERIAL " & CodArt & " NO EXISTE " & readers, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                    End If
                    LimpiarFila(row)
                End If

            End If

            ' An empty serial releases the row's deposit, resetting it to 0.
            If Seriales.Equals(NNCadena) Then
                drSerial("ID_DEPOSITO") = 0
            End If
            Me.DGSer.Refresh()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NNCadena, NNCadena, Nothing)
        End Try
    End Sub

    'Limpiar fila
    Private Sub LimpiarFila(row As DataGridViewRow)
        ' Only in scan mode on serial lines, and unlike an empty scan, every cell is blanked,
        ' ARTICULO included.
        If PickeaSeriales AndAlso EsLineaSerial Then
            For Each c As DataGridViewCell In row.Cells
                c.Value = NNCadena
            Next
        End If
    End Sub

    Private Sub DGSer_FilaValidada(ByVal row As DataGridViewRow, ByRef e As DataGridViewCellEventArgs) Handles DGSer.FilaValidada
        If EstaCerrando Then Exit Sub

        ' For lot lines each committed row refreshes the total and footer in CalcularLotes.
        If Not EsLineaSerial AndAlso EsLineaConLote Then
            CalcularLotes()
        End If
    End Sub

    Private Sub DGSer_FilaBorrada(ByRef e As DataGridViewRowEventArgs) Handles DGSer.FilaBorrada
        ' AcceptChanges drops rows marked deleted from dtSeriales, so the next GRABAR_SERIALES no
        ' longer sees them.
        dtSeriales.AcceptChanges()
    End Sub

    Protected Friend Sub BTGeneral_HizoClick(ByVal d As BaseForms.DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "GUARDAR"
                'controlar que no tenga cantidades o que no tenga nada
                Dim dvDP As IEnumerable(Of DataRow) = From x In dtDetallePedidos
                                                      Where NNDecimal(x("PREPARADO")) <> 0

                ' Rows with PREPARADO other than zero still have units outside any package.
                ' Confirming continues the save; answering No stops it.
                If dvDP.Count > 0 Then
                    If FrmBase.MsgBox("¿Desea salir sin grabar su progreso?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atención", "Error", NNCadena, 0, False) = vbNo Then
                        Exit Sub
                    End If
                End If

                'Controlar Bultos
                Dim dvSeriales As IEnumerable(Of DataRow) = From x In dtDetallePedidos
                                                            Where NNInt16(x("CON_SERIE")) = 1

                ' For each serial line, the PEDIDO total from ConsultarIDSerialesPorLineaNoCon
                ' must equal the packed CANTIDAD. The first mismatch stops the save.
                For Each dr As DataRow In dvSeriales
                    Dim dvseri = ComproStockHelper.StockHelper.ConsultarIDSerialesPorLineaNoCon(NNInt32(dr("ID_REGLON"))).AsEnumerable()

                    Dim preparados As Decimal = dvseri.Sum(Function(x) NNDecimal(x("PEDIDO")))

                    Dim remitidos As Decimal = NNDecimal(dr("CANTIDAD"))
                    If preparados <> remitidos Then
                        FrmBase.MsgBox("LA CANTIDAD EN EL SERIAL NO COINCIDE CON LO PREPARADO " & NNString(dr("DESCRIPCION")), MsgBoxStyle.Critical, "Atención", "Error", NNCadena, 0, False)
                        Exit Sub
                    End If
                Next


                ' Asks once for every PAGO ELECTRONICO line whose CANTIDAD text is "0". Any No
                ' stops the save.
                For Each dr As DataRow In dtDetallePedidos.Rows
                    Dim deposito As String = dr("CATEGORIA").ToString
                    Dim prep As String = dr("CANTIDAD").ToString
                    If deposito = "PAGO ELECTRONICO" AndAlso prep = "0" Then
                        If FrmBase.MsgBox("EXISTEN ALGUNAS LINEAS QUE NO TIENEN REGISTRO PREPARADO. ¿ESTA SEGURO DE CERRAR?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atención", "Error", NNCadena, 0, False) = vbNo Then
                            Exit Sub
                        End If
                    End If
                Next

                ' A click while BW1 is still working is ignored without a message.
                If Not BW1.IsBusy() Then BW1.RunWorkerAsync("GRABAR")

            Case "CANCELAR"
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
        End Select
    End Sub

    Protected Friend Sub BTOpciones_HizoClick(ByVal d As BaseForms.DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "AGREGAR_BULTO"

                ' The next number is one past the highest. The new package starts with no weight.
                Dim orden As Integer = ListaBultos.Max(Function(x) x.NUMERO) + 1
                Dim bui As New Bulto With {.NUMERO = orden, .NOMBRE = orden.ToString & "B"}

                ListaBultos.Add(bui)

                ' DP is rebuilt so the combo reads ListaBultos again, and the new package is then
                ' selected.
                SetearDP()
                DP.items("BULTO_").Valor(True) = orden
                ' Rebuilding the grid adds the BULTO_n column, and CrearPieGrilla recomputes
                ' totals.
                SetearGrillaPrincipal()

            Case "BORRAR_BULTO"
                ' At least one package always remains. The column removed is BULTO_(new highest +
                ' 1), which is the dropped package's column as long as numbers run without gaps.
                ' Its quantities go back into PREPARADO on the next recompute.
                If ListaBultos.Count > 1 Then
                    ListaBultos.RemoveAt(ListaBultos.Count - 1)
                    Dim lastBulto As Integer = ListaBultos.Max(Function(x) x.NUMERO)
                    SetearDP()
                    DP.items("BULTO_").Valor(True) = lastBulto
                    dtDetallePedidos.Columns.Remove(dtDetallePedidos.Columns("BULTO_" & (lastBulto + 1).ToString))
                    SetearGrillaPrincipal()
                End If
            Case "EDITAR_CANTIDAD"
                TomaPeso()
            Case "Pickear_Lote_Serial"
                ' Entering serial picking needs the PREPARAR_AJUSTAR_PESO permission. It moves the
                ' form into Interfaz_Usuario, locking package entry.
                If Not Ent.UH.TienePermiso("PREPARAR_AJUSTAR_PESO") Then
                    FrmBase.SinPermiso("editar los pesos")
                    Exit Sub
                End If

                'Conmutar el estado de la edición manual
                AlternarEdicionManual(Estados.Interfaz_Usuario)
            Case "GUARDAR"
                If Not BW1.IsBusy() Then BW1.RunWorkerAsync("GRABAR_SERIALES")
            Case "CANCELAR"
                ' Leaves serial picking without saving, only when the form is in it.
                If Estado = Estados.Interfaz_Usuario Then
                    AlternarEdicionManual(Estados.Edicion_Manual)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs on BW1's worker thread. The grids are rebuilt afterwards in EndAsyncProcess. On an
    ''' exception the error is reported, GraboOK is False, and dtSeriales and result keep whatever
    ''' they held before.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        Try
            Select Case e.Argument.ToString
                Case "CONSULTAR_SERIALES"
                    ' Above 500 MiB of managed memory (524,288,000 bytes) a full collection runs
                    ' before the query loads a new table.
                    If GC.GetTotalMemory(False) > 500L * 1024L * 1024L Then
                        GC.Collect()
                        GC.WaitForPendingFinalizers()
                        GC.Collect()
                    End If
                    ' Replaces dtSeriales with a new table. DGSer is rebound to it only in
                    ' EndAsyncProcess.
                    dtSeriales = ComproStockHelper.StockHelper.ConsultarSerialesArticulo(1, "PREPARAR", idCabecera, Reglon)
                Case "GRABAR_SERIALES"
                    GraboOK = False
                    GraboOK = ComproStockHelper.StockHelper.GrabarSerialesVenta(dtSeriales, 0, 0, EsLineaConLote)
                Case "GRABAR"
                    ' dtDetallePedidos is passed with its BULTO_n columns and PESO extended
                    ' properties as they stand.
                    result = ComproStockHelper.StockHelper.GrabarBultos(dtDetallePedidos)
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NNCadena, NNCadena, Nothing)
        End Try
    End Sub
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case "CONSULTAR_SERIALES"

                    ' Controlo primero los seriales para evitar errores cuando FilaSeleccionada es nula
                    If DGDetallePedidos.FilaSeleccionada Is Nothing OrElse dtSeriales Is Nothing Then Exit Sub

                    ' Sent units of the selected line: the number of serial rows a serial line
                    ' should end up with.
                    Dim Remitido As Integer = NNInt32(DGDetallePedidos.FilaSeleccionada("REMITIDO"))

                    ' Serial lines with fewer rows than REMITIDO get blank rows of quantity 1, one
                    ' row per unit. Example: REMITIDO 5 and 2 rows gives 3 new rows and the footer
                    ' "Serie #2/S# 3".
                    If dtSeriales.Rows.Count < Remitido And EsLineaSerial Then
                        Dim indiceSerieActual As Integer = NNInt32(dtSeriales.Rows.Count)
                        Dim indiceFinalNoSerie As Integer = (Remitido - indiceSerieActual)
                        If EsLineaSerial Then
                            For i As Integer = 1 To indiceFinalNoSerie
                                Try
                                    Dim dr As DataRow = dtSeriales.NewRow
                                    dr("ID_RENGLON") = DGDetallePedidos.FilaSeleccionada("ID_REGLON")
                                    dr("LINEA") = DGDetallePedidos.FilaSeleccionada("LINEA")
                                    dr("ID_SERIAL_x_LIN") = DGDetallePedidos.FilaSeleccionada("ID_SERIAL_x_LIN")

                                    dr("CANTIDAD") = 1
                                    dr("ID_DEPOSITO") = 0
                                    dr("SERIAL") = NNCadena
                                    dr("CODIGO") = DGDetallePedidos.FilaSeleccionada("CODIGO")
                                    dr("ID_RENGLON") = CtaCte
                                    dr("ARTICULO") = "LOTE"
                                    dtSeriales.Rows.Add(dr)
                                Catch ex As Exception
                                    FrmBase.MsgBox("Error al crear un nuevo serial no controlado. ERROR: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                                    ' A failing row stops the padding, and the rows added so far
                                    ' stay.
                                    Exit For
                                End Try
                            Next
                        End If

                        DGSer.Pie = "Serie #" & indiceSerieActual.ToString & "/S# " & indiceFinalNoSerie.ToString

                    End If

                    ' A lot line with no rows gets one empty row so the operator has somewhere to
                    ' type.
                    If Not EsLineaSerial AndAlso dtSeriales.Rows.Count = 0 AndAlso EsLineaConLote Then
                        dtSeriales.Rows.Add(dtSeriales.NewRow)
                    End If
                    ' DGSer is rebuilt only when the worker was not cancelled; the buttons below
                    ' are set either way.
                    If Not Cancelado Then
                        ' Above 400 MiB a collection runs before the grid is rebuilt.
                        If GC.GetTotalMemory(False) > 400L * 1024L * 1024L Then
                            GC.Collect()
                            GC.WaitForPendingFinalizers()
                        End If
                        With Me.DGSer
                            .Items.Clear()
                            .DSource = dtSeriales
                            ' Scan mode leaves only SERIAL editable; the parsed fields stay
                            ' read-only. Otherwise every column here is read-only.
                            If PickeaSeriales AndAlso EsLineaSerial Then
                                .Items.Add("SERIAL", "Serial", 30, NNCadena, Nothing)
                                .Items.Add("DESCRIPCION", "Nro.Lote", 25, NNCadena, Nothing).SoloLectura = True
                                .Items.Add("CODIGO_ANMAT", "Cod.Anmat.", 25, NNCadena, Nothing).SoloLectura = True
                                .Items.Add("NRO_LOTE", "Desc.Anmat.", 20, NNCadena, Nothing).SoloLectura = True
                                .Items.Add("VTO_LOTE", "Fecha", 20, NNCadena, Nothing).SoloLectura = True
                            Else
                                .Items.Add("SERIAL", NCadena, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).SoloLectura = True
                                .Items.Add("VTO_LOTE", "Fecha", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).SoloLectura = True
                            End If
                            .Items.Add("CANTIDAD", "Cantidad", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = EsLineaSerial
                            .Items.Add("ID_DEPOSITO", "Descripcion", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
                            .Items.Add("ID_RENGLON", "Descripcion", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
                            .Items.Add("ID_RENGLON", "Pedido", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
                            .SetearGrilla()
                            ' Enter moves between cells only for lot lines, so a scanner's
                            ' trailing Enter on serial lines does not jump cells.
                            .EnterComoTABEdicion = Not EsLineaSerial
                        End With
                    End If
                    With Me.BTOpciones
                        .Controls("GUARDAR").Enabled = Estado = Estados.Interfaz_Usuario
                        .Controls("CANCELAR").Enabled = Estado = Estados.Interfaz_Usuario
                    End With

                Case "GRABAR"
                    ' Success closes the form with OK. On failure the returned text is appended to
                    ' the message and the form stays open.
                    If result = DBResultados.OK Then
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                        Me.Close()
                    Else
                        FrmBase.MsgBox("ERROR AL PROCESAR" & result, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                    End If

                Case "GRABAR_SERIALES"
                    If GraboOK Then
                        FrmBase.MsgBox("LOTE ACTUALIZADO.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                        ' The number of non-empty serials becomes the selected line's quantity in
                        ' the current package. The form then returns to Edicion_Manual and reloads
                        ' the serials.
                        EditarCantidadSerialesControlados()

                        ' ALTERNO LA EDICION SIEMPRE, SIENTO QUE NO DEBO PERMANECER EN ESTADO EDICION_MANUAL LUEGO DE GRABAR
                        ' PORQUE ME GENERA MUCHAS DUDAS ACERCA DE CUAL ESTADO ES EN EL QUE ME ENCUENTRO. 
                        AlternarEdicionManual(Estados.Edicion_Manual)

                        ConsultarSeriales()
                        DP.TomarFoco()
                    Else
                        FrmBase.MsgBox("ERROR AL PROCESAR", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
                    End If
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NNCadena, NNCadena, Nothing)
        End Try
    End Sub

    Private Sub TomaPeso()
        ' Opens the scale on Puerto with Divide for one reading.
        Dim miBalanza As New BaseForms.Balanza With {.Puerto = Puerto, .Divide = Divide}
        Dim resultado As BaseForms.Balanza.ResultadoPeso = miBalanza.GetPeso()
        ' An editable weight shows the number alone. A read-only one shows the status with the
        ' weight, for example "(Ok) Peso: 12.5 ".
        If EditarPeso = 1 Then
            Me.DP.items("PESO").Valor = resultado.Peso
        Else
            DP.items("PESO").Valor = String.Format("({0}) Peso: {1} ", resultado.Estado, resultado.Peso)
        End If

        Select Case resultado.Estado
            Case BaseForms.Balanza.EstadoBalanza.Ok
                Me.DP.items("PESO").Control.ForeColor = Color.Blue
            Case BaseForms.Balanza.EstadoBalanza.Error_Conectar
                Me.DP.items("PESO").Control.ForeColor = Color.Red
            Case Else
                Me.DP.items("PESO").Control.ForeColor = Color.Black
        End Select


        ' The reading is stored on the current package whatever the status.
        AsignarPesoBulto(resultado.Peso)
    End Sub

    Private Sub AplicarPesoManual()
        ' Dots become commas before parsing, as in the package cells.
        Dim pesoManual As Decimal = NNDecimal(Me.DP.items("PESO").ValString.Replace(".", ","))
        AsignarPesoBulto(pesoManual)
        DP.items("PESO").Control.ForeColor = Color.Black
    End Sub

    Private Sub MostrarPesoBultoActual()
        ' Without a scale there is no PESO item, so nothing is shown.
        If DP.items("BULTO_") Is Nothing OrElse DP.items("PESO") Is Nothing Then Exit Sub
        Dim bultoActual As Integer = DP.items("BULTO_").ValInt32
        Dim indice As Integer = ListaBultos.FindIndex(Function(x) x.NUMERO = bultoActual)
        If indice >= 0 Then
            Dim pesoGuardado As Decimal = ListaBultos(indice).PESO
            ' Editable mode shows the bare number, even 0. Read-only mode shows, for example,
            ' "12.5 Kgs." in blue, or blanks the field when no weight is stored.
            If EditarPeso = 1 Then
                DP.items("PESO").Valor = pesoGuardado
                DP.items("PESO").Control.ForeColor = Color.Black
            Else
                If pesoGuardado > 0 Then
                    DP.items("PESO").Valor = String.Concat(pesoGuardado.ToString(), " Kgs.")
                    DP.items("PESO").Control.ForeColor = Color.Blue
                Else
                    DP.items("PESO").Valor = NNCadena ' O un valor por defecto si es 0
                End If
            End If
        End If
    End Sub

    Private Sub AsignarPesoBulto(peso As Decimal)
        ' The weight is kept in three places: the ListaBultos entry, the PESO extended property of
        ' the BULTO_n column that goes to GrabarBultos, and the grid column's tooltip. A package
        ' number not in the list still updates the column and tooltip.
        Dim nroBulto As Integer = DP.items("BULTO_").ValInt32
        Dim indice As Integer = ListaBultos.FindIndex(Function(x) x.NUMERO = nroBulto)
        If indice >= 0 Then
            ListaBultos(indice).PESO = peso
        End If

        'Propiedades extendidas de la columna del bulto
        Dim columnaDataTable = dtDetallePedidos.Columns("BULTO_" & nroBulto.ToString)
        If columnaDataTable IsNot Nothing Then
            If columnaDataTable.ExtendedProperties.ContainsKey("PESO") Then
                columnaDataTable.ExtendedProperties.Item("PESO") = peso
            Else
                columnaDataTable.ExtendedProperties.Add("PESO", peso)
            End If
        End If

        Dim columnaDataGridView = DGDetallePedidos.DG.Columns("BULTO_" & nroBulto.ToString)
        If columnaDataGridView IsNot Nothing Then
            columnaDataGridView.ToolTipText = "Peso del bulto " & peso.ToString & " Kgs."
        End If

    End Sub

    Private Sub SetearGrillaPrincipal()
        With Me.DGDetallePedidos
            ' Rebuilds all column items from scratch, so it must run again whenever ListaBultos
            ' changes.
            .Items.Clear()
            .Items.Add("CODIGO", "Codigo", 7, NNCadena, Nothing).SoloLectura = True
            .Items.Add("SERIAL", "Linea", 10, NNCadena, Nothing).SoloLectura = True
            .Items.Add("DESCRIPCION", "Descripcion", 62, NNCadena, Nothing).SoloLectura = True
            .Items.Add("PEDIDO", "Pedido", 7, NNCadena, Nothing).SoloLectura = True
            .Items.Add("REMITIDO", "Preparado", 7, NNCadena, Nothing).SoloLectura = True

            ' Every package gets an editable column, and its DataTable column is created when
            ' missing. DESCRIPCION shrinks by 7 per package while it is wider than 14: 62 becomes
            ' 41 with three packages and stops at 13 from seven packages on.
            For Each bu As Bulto In ListaBultos
                .Items.Add("BULTO_" & bu.NUMERO.ToString, bu.NOMBRE, 7, NNCadena, Nothing)
                If Not dtDetallePedidos.Columns.Contains("BULTO_" & bu.NUMERO.ToString) Then
                    dtDetallePedidos.Columns.Add(New DataColumn With {.ColumnName = "BULTO_" & bu.NUMERO.ToString, .DataType = Type.GetType("System.Decimal")})
                End If
                If .Items("DESCRIPCION").Ancho > 14 Then
                    .Items("DESCRIPCION").Ancho -= 7
                End If
            Next

            ' PREPARADO is derived by CrearPieGrilla and shown read-only.
            If Not dtDetallePedidos.Columns.Contains("PREPARADO") Then
                dtDetallePedidos.Columns.Add(New DataColumn With {.ColumnName = "PREPARADO", .DataType = Type.GetType("System.Decimal")})
            End If

            Dim dig As BaseForms.DataItem = .Items.Add("PREPARADO", "Empacado", 7, NNCadena, Nothing)
            dig.SoloLectura = True
            dig.Oculto = False

            ' Hidden columns that the handlers read through row.Cells: CON_SERIE, CON_LOTE and
            ' ID_REGLON in row selection and colouring, CANTIDAD on the table side.
            .Items.Add("CON_SERIE", NNCadena, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
            .Items.Add("CON_LOTE", NNCadena, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
            .Items.Add("ID_REGLON", NNCadena, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
            .Items.Add("CANTIDAD", NNCadena, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
            .DSource = dtDetallePedidos

            .CalculaTotales = True
            .Tipo = BaseForms.TiposDeGrillas.Grilla_SinPaginado
            .PuedeAgregar = False
            .PuedeEliminar = False

            ' More than five packages no longer fit, so the grid scrolls sideways.
            If ListaBultos.Count > 5 Then
                .Scrolleable = True
            End If

            .SetearGrilla()

            'Fijar las 3 primeras columnas
            .DG.Columns(0).Frozen = True
            .DG.Columns(1).Frozen = True
            .DG.Columns(2).Frozen = True

            ' Scrolls so the last package column is in view, since new packages are added at the
            ' end.
            If ListaBultos.Count > 0 Then
                Dim colName As String = "BULTO_" & ListaBultos(ListaBultos.Count - 1).NUMERO.ToString
                If .DG.Columns.Contains(colName) Then
                    Dim col As DataGridViewColumn = .DG.Columns(colName)
                    ' Esto es costoso y puede llevar a sacudidas, mejor evitarlo a menos que sea crítico
                    If Not col.Frozen Then
                        Try
                            .DG.FirstDisplayedScrollingColumnIndex = col.Index
                        Catch ex As InvalidOperationException
                            ' Capturar la excepción si el control no puede hacer scroll (p.ej., visible=false)
                        End Try
                    End If
                End If
            End If

            ' Without serials the serial grid is hidden, so the detail grid takes its layout
            ' column too.
            If Not ConSeriales Then
                Me.TableLayoutPanel1.SetColumnSpan(Me.DGDetallePedidos, 2)
            End If

        End With
        ' Recomputes derived columns and the footer for the new column set.
        CrearPieGrilla()
    End Sub

    'Configuro el panel con los controles de carga del articulo
    Private Sub SetearDP()
        ' Rebuilds DP in four columns: code, package combo, weight or a spacer, a spacer, and
        ' observations. The combo's list comes from DP_NecesitoComboBox. Recreating controls
        ' resets field values, so callers set the package afterwards.
        With Me.DP
            .PH = Me.Ent.PH
            .Height = 90
            .columnas = 4
            .Caption = "Empaquetado"
            .items.Clear()
            .items.Add("CODIGO", "Codigo", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            .items.Add("BULTO_", "Bulto", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)

            If Puerto > 0 Then
                .items.Add("PESO", "PESO", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).SoloLectura = Not EditarPeso = 1
            Else
                .items.Add("", NNCadena, TiposDeControl.Fecha_Hora, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            End If

            .items.Add("", NNCadena, TiposDeControl.Fecha_Hora, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)

            .items.Add("OBSERVACIONES", "Observaciones", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, True, 7, 0, NNCadena, True, NNCadena, Nothing)

            .ReCrearControles()

            ' Values can only be set once ReCrearControles has created the controls.
            .items("OBSERVACIONES").Valor = Observaciones

            'Necesito obtener el peso del bulto en la balanza para mostrarlo
            If Puerto > 0 Then
                ' Shows the weight of the package now selected in the new combo.
                MostrarPesoBultoActual()
            End If

            'Tomar foco
            .TomarFoco()
        End With
    End Sub

    Private Function ControlarDuplicado(ByVal Serial As String) As Boolean
        Dim esDuplicado As Boolean = False
        Dim Contador As Integer = 0
        Try
            If Not Serial = NNCadena Then
                ' The row being validated is already in dtSeriales, so a serial counts as a
                ' duplicate only when it appears more than once. Example: "A1" in two rows gives
                ' 2, which is True.
                For Each dr As DataRow In dtSeriales.Rows
                    If dr("SERIAL").Equals(Serial) Then
                        Contador += 1
                    End If
                Next
            End If
            ' On an exception the error is reported and False is returned.
            esDuplicado = Contador > 1

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NNCadena, NNCadena, Nothing)
        End Try
        Return esDuplicado
    End Function
    Private Sub ConfigurarControles()
        Me.Text = "Pedido: " & TextoPedido
        SetearDP()
        SetearGrillaPrincipal()

        With Me.DGSer
            .Items.Clear()
            ' At load EsLineaSerial is still False, so in scan mode this first layout has no
            ' SERIAL column. EndAsyncProcess lays DGSer out again once a line's serials arrive.
            .DSource = dtSeriales
            .Visible = ConSeriales
            If PickeaSeriales Then
                If EsLineaSerial Then
                    .Items.Add("SERIAL", "Serial", 30, NNCadena, Nothing)
                    .Items.Add("DESCRIPCION", "Nro.Lote", 25, NNCadena, Nothing).SoloLectura = True
                    .Items.Add("CODIGO_ANMAT", "Cod.Anmat.", 25, NNCadena, Nothing).SoloLectura = True
                    .Items.Add("NRO_LOTE", "Desc.Anmat.", 20, NNCadena, Nothing).SoloLectura = EsLineaSerial
                End If
            Else
                .Items.Add("SERIAL", NCadena, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).SoloLectura = True
            End If
            .Items.Add("VTO_LOTE", "Fech", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).SoloLectura = True
            .Items.Add("CANTIDAD", "Cantidad", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = EsLineaSerial
            .Items.Add("ID_RENGLON", "Pedido", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
            .Items.Add("ARTICULO", "Articulo", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True
            .Items.Add("ID_DEPOSITO", "Descripcion", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Oculto = True

            ' Enter moves between cells only when the line is not serial-controlled.
            .EnterComoTABEdicion = Not EsLineaSerial
            .SetearGrilla()

        End With

        With Me.BTGeneral
            .PH = Me.Ent.PH
            .Items.Clear()
            ' GUARDAR saves the packages (GRABAR) and CANCELAR closes with Cancel.
            .Items.Add("GUARDAR", "GRABAR", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            .Items.Add("CANCELAR", "Cancelar", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            .ReCrearControles()
        End With

        With Me.BTOpciones
            .PH = Me.Ent.PH
            .Items.Clear()
            .Items.Add("AGREGAR_BULTO", "Nuevo Bulto", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            .Items.Add("BORRAR_BULTO", "Borrar Bulto", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            ' The scale button exists only with a scale port.
            If Puerto > 0 Then
                .Items.Add("EDITAR_CANTIDAD", "Editar Cantidad", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Grupo = "GRUPOCOMANDO"
            End If
            ' These three buttons exist only in scan mode, and AlternarEdicionManual and
            ' EndAsyncProcess switch them by name.
            If PickeaSeriales Then
                .Items.Add("Pickear_Lote_Serial", "Pickear Lote/Serial", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
                .Items.Add("GUARDAR", "Guardar", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
                .Items.Add("CANCELAR", "Cancelar", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            End If
            .ReCrearControles()

        End With

        Dialog = New BaseForms.Dialogos
        With Me.Dialog
            .Nombre = "PEDIDO"
            .Titulo = "Ingrese la cantidad"
            .AceptarOnEnter = True
            .CancelarOnEscape = True
            .Tipo = BaseForms.TiposDeDialogos.DialogoConDatos
            .Estado = BaseForms.EstadosPanel.Edicion_Alta
            .DPTipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroupTab
            .fuente = New Font("Segoe UI", 20, FontStyle.Bold)


            .ItemsDP.Add("PEDIDO", "Cantidad", BaseForms.TiposDeControl.Entero, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing).Presentacion = BaseForms.TiposDePresentacion.Caja_Numerica
            .ItemsBT.Add("GUARDAR", "Guardar", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            .ItemsBT.Add("CANCELAR", "Cancelar", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, NNCadena, True, NNCadena, Nothing)
            .ItemFocus = "PEDIDO"
        End With
    End Sub

    Private Sub CalcularLotes()
        Try
            ' This local preparado hides the field of the same name, so the scan quantity is not
            ' touched.
            Dim preparado As Decimal = 0
            If dtSeriales IsNot Nothing AndAlso dtSeriales.Rows.Count > 0 Then
                For Each dr As DataRow In dtSeriales.Rows
                    preparado += NNDecimal(dr("CANTIDAD"))
                Next
            End If

            ' Example: CanArt 4 and lot quantities 2 and 1 give "Serie #3/S# 1". Going over CanArt
            ' only shows a message and does not change any cell.
            Me.DGSer.Pie = "Serie #" & preparado.ToString & "/S# " & (CanArt - preparado).ToString

            If preparado > CanArt Then
                FrmBase.MsgBox("CANTIDAD NO PUEDE SER mayor " & CanArt.ToString, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Atención", "Error", NNCadena, 0, False)
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NNCadena, NNCadena, Nothing)
        End Try
    End Sub

    Private Sub LiberarRecursos()
        Try
            ' Runs at most once, and each step has its own Try so one failure does not skip the
            ' rest.
            If RecursosLiberados Then
                Exit Sub
            End If
            RecursosLiberados = True

            'Liberar FastReportes
            Try
                If FastReportes1 IsNot Nothing Then
                    FastReportes1.Dispose()
                    FastReportes1 = Nothing
                End If
            Catch
            End Try

            ' Evitar manipular los controles de layout durante el cierre
            Try
                If TableLayoutPanel1 IsNot Nothing AndAlso TableLayoutPanel1.Controls IsNot Nothing Then
                    TableLayoutPanel1.Controls.Clear()
                End If
            Catch
            End Try

            Try
                If DGSer IsNot Nothing Then
                    ' Handlers are detached before tables and grids are emptied, so clearing them
                    ' does not re-enter the event code.
                    RemoveHandler DGSer.FilaAgregada, AddressOf DGSer_FilaAgregada
                    RemoveHandler DGSer.CeldaEntro, AddressOf DGSer_CeldaEntro
                    RemoveHandler DGSer.CambioCelda, AddressOf DGSer_CambioCelda
                    RemoveHandler DGSer.ValidaCelda, AddressOf DGSer_ValidaCelda
                    RemoveHandler DGSer.CeldaValidada, AddressOf DGSer_CeldaValidada
                    RemoveHandler DGSer.FilaValidada, AddressOf DGSer_FilaValidada
                    RemoveHandler DGSer.FilaBorrada, AddressOf DGSer_FilaBorrada
                End If
            Catch
            End Try

            Try
                If DGDetallePedidos IsNot Nothing Then
                    RemoveHandler DGDetallePedidos.CambioFilaSeleccionada, AddressOf DG_CambioFilaSeleccionada
                    RemoveHandler DGDetallePedidos.ValidaCelda, AddressOf DGDetallePedidos_ValidaCelda
                    RemoveHandler DGDetallePedidos.CambioCelda, AddressOf DGDetallePedidos_CambioCelda
                    RemoveHandler DGDetallePedidos.FilaValidada, AddressOf DGDetallePedidos_FilaValidada
                End If
            Catch
            End Try

            Try
                If DP IsNot Nothing Then
                    RemoveHandler DP.ApretaTecla, AddressOf DP_KeyPress
                    RemoveHandler DP.NecesitoComboBox, AddressOf DP_NecesitoComboBox
                    RemoveHandler DP.ComboChange, AddressOf DP_ComboChange
                    RemoveHandler DP.ValidarCampo, AddressOf DP_ValidarCampo
                End If
            Catch
            End Try


            Try
                If BTGeneral IsNot Nothing Then
                    RemoveHandler BTGeneral.HizoClick, AddressOf BTGeneral_HizoClick
                End If

                If BTOpciones IsNot Nothing Then
                    RemoveHandler BTOpciones.HizoClick, AddressOf BTOpciones_HizoClick
                End If
            Catch
            End Try

            ' Anular relaciones con el DataTable ANTES de disponer.
            Try
                If dtSeriales IsNot Nothing Then
                    For Each column As DataColumn In dtSeriales.Columns
                        Try
                            If column.ExtendedProperties IsNot Nothing Then
                                column.ExtendedProperties.Clear()
                            End If
                        Catch
                        End Try
                    Next
                    ' Column extended properties, the PESO values included, are cleared before
                    ' each table is emptied and disposed.
                    dtSeriales.Clear()
                    dtSeriales.Dispose()
                    dtSeriales = Nothing
                End If
            Catch
            End Try

            Try
                If dtDetallePedidos IsNot Nothing Then
                    For Each column As DataColumn In dtDetallePedidos.Columns
                        Try
                            If column.ExtendedProperties IsNot Nothing Then
                                column.ExtendedProperties.Clear()
                            End If
                        Catch
                        End Try
                    Next
                    dtDetallePedidos.Clear()
                    dtDetallePedidos.Dispose()
                    dtDetallePedidos = Nothing
                End If

                ' This is the caller's own table, as noted at its declaration.
                If dtDetallePedidosOriginal IsNot Nothing Then
                    For Each column As DataColumn In dtDetallePedidosOriginal.Columns
                        Try
                            If column.ExtendedProperties IsNot Nothing Then
                                column.ExtendedProperties.Clear()
                            End If
                        Catch
                        End Try
                    Next
                    dtDetallePedidosOriginal.Clear()
                    dtDetallePedidosOriginal.Dispose()
                    dtDetallePedidosOriginal = Nothing
                End If
            Catch
            End Try

            ' Desactivar las grillas INMEDIATAMENTE para evitar cualquier evento durante el proceso de cierre
            Try
                ' With the tables gone, each grid is unbound, emptied, disabled and hidden.
                If DGSer IsNot Nothing AndAlso DGSer.DG IsNot Nothing Then
                    DGSer.DG.DataSource = Nothing
                    DGSer.DG.Rows.Clear()
                    DGSer.DG.Columns.Clear()
                    DGSer.DSource = Nothing
                    DGSer.Items.Clear()
                    DGSer.Enabled = False
                    DGSer.Visible = False
                End If
            Catch
            End Try

            Try
                If DGDetallePedidos IsNot Nothing AndAlso DGDetallePedidos.DG IsNot Nothing Then
                    DGDetallePedidos.DG.DataSource = Nothing
                    DGDetallePedidos.DG.Rows.Clear()
                    DGDetallePedidos.DG.Columns.Clear()
                    DGDetallePedidos.DSource = Nothing
                    DGDetallePedidos.Items.Clear()
                    DGDetallePedidos.Enabled = False
                    DGDetallePedidos.Visible = False
                End If
            Catch
            End Try

            ' Ahora liberar los DataPanel después de las grillas
            Try
                If DP IsNot Nothing Then
                    ' Combo data sources are cut first; the package combo is bound to ListaBultos,
                    ' which is cleared further down.
                    For Each di As BaseForms.DataItem In DP.items
                        Try
                            If TypeOf (di.Control) Is ComboBox Then
                                CType(di.Control, ComboBox).DataSource = Nothing
                            ElseIf TypeOf (di.Control) Is Krypton.Toolkit.KryptonComboBox Then
                                CType(di.Control, Krypton.Toolkit.KryptonComboBox).DataSource = Nothing
                            End If
                        Catch
                        End Try
                    Next
                    DP.items.Clear()
                    DP.Enabled = False
                    DP = Nothing
                End If
            Catch
            End Try

            ' Liberar Dialog
            Try
                If Dialog IsNot Nothing Then
                    If Dialog.DP IsNot Nothing AndAlso Dialog.DP.items IsNot Nothing Then
                        For Each di As BaseForms.DataItem In Dialog.DP.items
                            Try
                                If TypeOf (di.Control) Is ComboBox Then
                                    CType(di.Control, ComboBox).DataSource = Nothing
                                ElseIf TypeOf (di.Control) Is Krypton.Toolkit.KryptonComboBox Then
                                    CType(di.Control, Krypton.Toolkit.KryptonComboBox).DataSource = Nothing
                                End If
                            Catch
                            End Try
                        Next
                        Dialog.DP.items.Clear()
                    End If
                    Dialog.Dispose()
                    Dialog = Nothing
                End If
            Catch
            End Try

            ' Liberar Botoneras
            Try
                If BTGeneral IsNot Nothing Then
                    BTGeneral.Items.Clear()
                    BTGeneral = Nothing
                End If
            Catch
            End Try

            Try
                If BTOpciones IsNot Nothing Then
                    BTOpciones.Items.Clear()
                    BTOpciones = Nothing
                End If
            Catch
            End Try

            ' Liberar listas y diccionarios
            Try
                If ListaBultos IsNot Nothing Then
                    ListaBultos.Clear()
                    ListaBultos = Nothing
                End If
            Catch
            End Try

            Try
                If diccionarioFP IsNot Nothing Then
                    diccionarioFP.Clear()
                    diccionarioFP = Nothing
                End If
            Catch
            End Try

            ' Liberar Helpers (que tienen objetos Entorno grandes)
            Try
                If ComproStockHelper IsNot Nothing Then
                    Try
                        ' A collection is forced only when the helper still has its EN object,
                        ' before the reference is dropped.
                        If ComproStockHelper.EN IsNot Nothing Then
                            GC.Collect()
                        End If
                    Catch
                    End Try
                    ComproStockHelper = Nothing
                End If
                If ComproHelper IsNot Nothing Then
                    Try
                        If ComproHelper.EN IsNot Nothing Then
                            GC.Collect()
                        End If
                    Catch
                    End Try
                    ComproHelper = Nothing
                End If
                SisHelper = Nothing
                Sis = Nothing
                AnmatHelper = Nothing
            Catch
            End Try

            ' Limpiar variables de estado para liberar memoria de Strings
            CodArt = Nothing
            NroSer = Nothing
            SerialAnterior = Nothing
            CtaCte = Nothing
            EsLineaSerial = False
            EsLineaConLote = False
            idCabecera = 0
            CanArt = 0
            Reglon = 0
            ' Puerto and Divide go back to their initial values, 0 and 10.
            Puerto = 0
            Divide = 10

            ' Liberar todos los controles recursivamente para GC
            Try
                If Me.Controls IsNot Nothing Then
                    ' Visits the form's direct child controls: DataGridViews are unbound and
                    ' emptied, and Panels lose their child controls.
                    For Each cntrl As Control In Me.Controls
                        Try
                            If TypeOf (cntrl) Is DataGridView Then
                                Dim dgv As DataGridView = CType(cntrl, DataGridView)
                                dgv.DataSource = Nothing
                                dgv.Rows.Clear()
                                dgv.Columns.Clear()
                            ElseIf TypeOf (cntrl) Is Panel Then
                                CType(cntrl, Panel).Controls.Clear()
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try

            ' Sugerir ejecutar garbage collection
            Try
                ' Collects generation 0, then 1, runs finalizers, then a full collection.
                ' CompactOnce makes the next full blocking collection compact the large object
                ' heap before the setting returns to default.
                GC.Collect(0, GCCollectionMode.Forced, True, True)
                GC.Collect(1, GCCollectionMode.Forced, True, True)
                GC.WaitForPendingFinalizers()
                GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced, True, True)

                'Mayor Compactación Memoria
                System.Runtime.GCSettings.LargeObjectHeapCompactionMode = System.Runtime.GCLargeObjectHeapCompactionMode.CompactOnce

                GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced, True, True)
                GC.WaitForPendingFinalizers()
                GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced, True, True)
            Catch
            End Try

        Catch ex As Exception
            'Ignorar errores en la liberación de recursos
        End Try
    End Sub

    Private Sub LoadFormulario()
        ' Two environments are used: Ent for the stock helper, one Sistema and AnmatHelper, and
        ' Ent2 for ComproHelper and the other Sistema.
        SisHelper = New SylaVel.Sistema(Me.Ent)
        ComproStockHelper = New BE_Comprobantes.BEComproStock(Me.Ent)
        ComproHelper = New BE_Comprobantes.BEComprobantes(Me.Ent2)
        Sis = New SylaVel.Sistema(Me.Ent2)
        AnmatHelper = New JaldaVan.AnmatService(Me.Ent)
    End Sub
    Private Sub ConsultarSeriales()
        Try
            ' Queries only when serials are enabled and the line has lots or serials. If BW1 is
            ' busy the request is dropped and DGSer keeps the previous line's data.
            If ConSeriales AndAlso (EsLineaConLote Or EsLineaSerial) Then
                If Not BW1.IsBusy Then BW1.RunWorkerAsync("CONSULTAR_SERIALES")
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NNCadena, NNCadena, Nothing)
        End Try
    End Sub
    Private Sub GrabarSeriales()
        ' Same save as the serial-mode Guardar button, skipped while BW1 is busy.
        If Not BW1.IsBusy Then BW1.RunWorkerAsync("GRABAR_SERIALES")
    End Sub

    'Funcion que controla el comportamiento durante la actualizacion de la Grilla
    'Existe una accion en el interfaz de usuario que muestra un botón Guardar y Cancelar que desencadena la accion. Esta misma en la grilla detallePedidos
    Private Sub AlternarEdicionManual(Est As String)
        ' Edicion_Manual enables DP, the detail grid and package buttons. Interfaz_Usuario enables
        ' only the serial Guardar/Cancel and focuses DGSer. The two button groups are enabled in
        ' opposite states.
        Me.Estado = Est
        Me.DP.Enabled = Estado = Estados.Edicion_Manual
        Me.DGDetallePedidos.Enabled = Estado = Estados.Edicion_Manual
        With Me.BTOpciones
            .Controls("AGREGAR_BULTO").Enabled = Estado = Estados.Edicion_Manual
            .Controls("BORRAR_BULTO").Enabled = Estado = Estados.Edicion_Manual
            .Controls("Pickear_Lote_Serial").Enabled = Estado = Estados.Edicion_Manual
            .Controls("GUARDAR").Enabled = Estado = Estados.Interfaz_Usuario
            .Controls("CANCELAR").Enabled = Estado = Estados.Interfaz_Usuario
        End With

        With Me.DGSer
            ' Serial picking shows all DGSer rows unpaged. Leaving it pages the grid and sets
            ' DGSer.Enabled from the state.
            If Estado = Estados.Interfaz_Usuario Then
                .Tipo = BaseForms.TiposDeGrillas.Grilla_SinPaginado
            Else
                .Enabled = Estado = Estados.Edicion_Manual
                .Tipo = BaseForms.TiposDeGrillas.Grilla_ConPaginado
            End If
            .SetearGrilla()
        End With

        With Me.BTGeneral
            ' The main save and cancel are available only outside serial picking.
            .Controls("GUARDAR").Enabled = Estado = Estados.Edicion_Manual
            .Controls("CANCELAR").Enabled = Estado = Estados.Edicion_Manual
        End With

        If Estado = Estados.Interfaz_Usuario Then
            Me.DGSer.TomarFoco(True)
            ' Taken from the first row of dtSeriales when it has one.
            If Me.dtSeriales IsNot Nothing AndAlso Me.dtSeriales.Rows.Count > 0 Then
                Me.SerialAnterior = Me.dtSeriales.Rows(0)("SERIAL").ToString
            End If
        End If
    End Sub

    Private Sub CrearPieGrilla()
        If EstaCerrando Then Exit Sub

        Dim totA As Decimal = 0
        Dim totP As Decimal = 0
        Dim totarticulos As Decimal = 0

        ' For each line, CANTIDAD becomes the sum of its package cells and PREPARADO becomes
        ' REMITIDO minus that sum. Every package in ListaBultos must have its column, or the
        ' lookup raises an exception.
        For Each dr As DataRow In dtDetallePedidos.Rows
            totA += NNDecimal(dr("PEDIDO"))
            totarticulos += NNDecimal(dr("REMITIDO"))
            Dim subtotal As Decimal = 0
            For Each bu As Bulto In ListaBultos
                subtotal += NNDecimal(dr("BULTO_" & bu.NUMERO.ToString))
            Next
            dr("PREPARADO") = NNDecimal(dr("REMITIDO")) - subtotal
            dr("CANTIDAD") = subtotal
            totP += subtotal
        Next


        ' Example: lines with PEDIDO 10 and 5, REMITIDO 8 and 5, packed 6 and 5 give "Empacado 15
        ' de 13 unidades. En bultos 11. Faltan 2".
        Dim faltantes As Decimal = totarticulos - totP

        Dim textoPie As String = "Empacado " & totA.ToString & " de " & totarticulos.ToString & " unidades. En bultos " & totP.ToString & ". Faltan " & faltantes.ToString
        Me.DGDetallePedidos.Pie = textoPie


        ' Every row is repainted, because PREPARADO may have changed on any of them.
        For Each r As DataGridViewRow In Me.DGDetallePedidos.DG.Rows
            PintoLinea(r)
        Next
    End Sub

    'Esta función toma la cantidad de seriales controlados y los establece en la grilla. 
    'Luego la grilla enfoca la cantidad y obliga a pararse en la linea
    'util para el control de articulos con vencimientos
    Private Sub EditarCantidadSerialesControlados()

        ' Counts rows whose SERIAL holds text. Field(Of String) returns Nothing for DBNull, so
        ' blank padding rows are not counted.
        Dim cantidadControlado As Integer = Aggregate fila In dtSeriales
                                            Where Not String.IsNullOrEmpty(fila.Field(Of String)("SERIAL"))
                                            Into Count()

        Dim row As DataRow = Me.DGDetallePedidos.FilaSeleccionada
        Dim i As Integer = dtDetallePedidos.Rows.IndexOf(row)

        ' The count overwrites the selected line's cell in the package chosen in DP. The selected
        ' row must belong to dtDetallePedidos for IndexOf to find it.
        dtDetallePedidos.Rows.Item(i).Item("BULTO_" & Me.DP.items("BULTO_").ValInt32.ToString) = cantidadControlado

        ' Recalcular pie de grilla
        CrearPieGrilla()

        ' Colorear
        PintoLinea(Me.DGDetallePedidos.Filas(i))
    End Sub

    Private Sub FrmPreparaControl_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try

            ' Marcar que estamos cerrando
            EstaCerrando = True

            Me.SuspendLayout()

            ' Both grids are hidden, disabled and unbound here. LiberarRecursos does the rest once
            ' the form has closed.
            If DGDetallePedidos IsNot Nothing AndAlso DGDetallePedidos.DG IsNot Nothing Then
                Try
                    Me.DGDetallePedidos.Visible = False
                    Me.DGDetallePedidos.Enabled = False
                    Me.DGDetallePedidos.DG.SuspendLayout()
                    Me.DGDetallePedidos.DSource = Nothing
                    Me.DGDetallePedidos.DG.DataSource = Nothing
                    Me.DGDetallePedidos.Items.Clear()
                    Me.DGDetallePedidos.DG.Rows.Clear()

                Catch
                End Try
            End If

            If DGSer IsNot Nothing AndAlso DGSer.DG IsNot Nothing Then
                Try
                    Me.DGSer.Visible = False
                    Me.DGSer.Enabled = False
                    Me.DGSer.DG.SuspendLayout()
                    Me.DGSer.DSource = Nothing
                    Me.DGSer.DG.DataSource = Nothing
                    Me.DGSer.Items.Clear()
                    Me.DGSer.DG.Rows.Clear()
                Catch
                End Try
            End If


        Catch

        End Try
    End Sub

    Private Sub FrmPreparaControl_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' All teardown happens after the form is closed. A failure is reported if possible and
            ' otherwise ignored.
            LiberarRecursos()
        Catch ex As Exception
            Try
                Excepciones.ProcesarExcepciones(ex, NNCadena, NNCadena, Nothing)
            Catch
                ' Si ProcesarExcepciones falla después del dispose, ignorar
            End Try
        End Try
    End Sub

    Private Sub DP_NecesitoValorPorDefecto(ByVal d As BaseForms.DataItem) Handles DP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "OBSERVACIONES"
                ' Restores the caller's observations whenever the panel asks for the field's
                ' default.
                d.Valor = Observaciones
        End Select
    End Sub

End Class
