' Colours, validates and fills the rows of three grids on the order-preparation form: the orders
' grid, the order-detail grid and the serials/lots grid. Both RowPrePaint handlers rebuild a row's
' style from its status column on every paint, so colours follow the data with no separate refresh
' step. Detail rows for which EsLineaSinStock is true are greyed out, can't be edited, and accept
' only a zero prepared quantity; other CantPrep entries are checked against the ordered, stock and
' pending quantities. The serials grid relies on form state (Estado, EsLineaSerial,
' EsLineaConLote, CodArt, CanArt) and on the rows currently selected in DGPedidos and
' DGDetallePedidos. Among the buttons, BTGeneral_HizoClick starts BW1 background work for the
' serial-correction button, and for the process-all button it waits for BW1 to finish before
' reloading the selected order.
Imports BaseForms

Imports JaldaVan
Imports SylaVel
Imports Comunes
Imports System.Threading
Imports BE_Comprobantes
Imports System.Runtime.Remoting
Imports Telerik.WinControls
Imports System.ServiceProcess
Imports System.Linq

Imports FastReport
Imports FastReport.Utils
Imports FastReport.Data
Imports System.Drawing
Imports BE_Stock
Partial Public Class FrmPrepara1
    Inherits FrmBase

#Region "DataGrid Detalle Pedidos"

    ''' <summary>
    ''' Builds a style for one order row from three hidden columns: the status decides the colours,
    ''' the in-preparation quantity decides the font, and an optional stored colour is used when no
    ''' known status applies.
    ''' </summary>
    Private Sub PintoLinea(r As DataGridViewRow)
        Dim IdStatus As Integer = NNInt32(r.Cells(PIDM_STATUSPREP_COMPROSTOCK_STATUSPREP).Value)
        Dim CantEnPrep As Int16 = NNInt16(r.Cells(PIDM_CantEnPrep_Comprostock_CantEnPrep).Value)
        Dim defaultColor As Color

        Dim colorStr As String

        Try
            ' Leer el color guardado desde la columna oculta
            colorStr = NNString(r.Cells(PIDM_COLOR_TESA_COMPROESTADO_COLOR).Value)
            If Not String.IsNullOrEmpty(colorStr) Then

                defaultColor = ColorTranslator.FromHtml(colorStr)
            Else
                defaultColor = Color.White
            End If
        Catch ex As Exception
            defaultColor = Color.White
        End Try


        Dim myDefaultStyle As New DataGridViewCellStyle 'DefaultStyle

        Select Case IdStatus
            ' With Orange (255,165,0), adding 50 to red is capped at 255 and green becomes 185, so
            ' the back colour is (255,185,0). The selection colour repeats the step and gives
            ' (255,205,0).
            Case EstadoEnPreparacion
                Dim baseCol As Color = Color.Orange
                Dim selectedColor As Color = Color.FromArgb(Math.Min(baseCol.R + 50, 255), Math.Min(baseCol.G + 20, 255), baseCol.B)

                Dim selectedTextColor As Color = Color.FromArgb(Math.Min(selectedColor.R + 50, 255), Math.Min(selectedColor.G + 20, 255), selectedColor.B)

                myDefaultStyle.BackColor = selectedColor
                myDefaultStyle.SelectionBackColor = selectedTextColor
            Case EstadoYaPreparado
                ' LightGreen (144,238,144) lightens to (194,255,144) for the selection. The normal
                ' back colour stays plain LightGreen.
                Dim baseCol As Color = Color.LightGreen
                Dim selectedColor As Color = Color.FromArgb(Math.Min(baseCol.R + 50, 255), Math.Min(baseCol.G + 50, 255), baseCol.B)

                myDefaultStyle.BackColor = Color.LightGreen
                myDefaultStyle.SelectionBackColor = selectedColor

            Case EstadoYaControlado

                ' Blue (0,0,255) becomes (70,180,255) for the back colour, and a further +50/+50
                ' gives (120,230,255) for the selection.
                Dim baseCol As Color = Color.Blue
                Dim selectedColor As Color = Color.FromArgb(Math.Min(baseCol.R + 70, 255), Math.Min(baseCol.G + 180, 255), baseCol.B)

                Dim selectedTextColor As Color = Color.FromArgb(Math.Min(selectedColor.R + 50, 255), Math.Min(selectedColor.G + 50, 255), selectedColor.B)
                myDefaultStyle.BackColor = selectedColor
                myDefaultStyle.SelectionBackColor = selectedTextColor
            Case EstadoYaFacturado
                myDefaultStyle.BackColor = Color.White
                myDefaultStyle.ForeColor = Color.Blue
                myDefaultStyle.SelectionBackColor = Color.WhiteSmoke
            Case EstadoCancelado
                myDefaultStyle.BackColor = Color.Gray
                myDefaultStyle.ForeColor = Color.DarkRed
                myDefaultStyle.SelectionBackColor = Color.WhiteSmoke
            ' A status that matches none of the cases above uses the colour read from the row, or
            ' white when none was stored or it failed to parse.
            Case Else
                myDefaultStyle.BackColor = defaultColor
                myDefaultStyle.SelectionBackColor = Color.WhiteSmoke
        End Select

        ' A selected row gets a font one point larger, bold and underlined, whatever its quantity.
        ' This is how the current row stands out, on top of the selection back colour.
        If r.Selected Then
            myDefaultStyle.Font = New Font(DGPedidos.Font.FontFamily, DGPedidos.Font.Size + 1, FontStyle.Bold Or FontStyle.Underline)
        Else
            ' Only when the row isn't selected, a quantity of 0 or 999 gives a regular font, and
            ' any other value gives bold italic.
            Select Case CantEnPrep
                Case 0, 999
                    myDefaultStyle.Font = New Font(DGPedidos.Font.FontFamily, DGPedidos.Font.Size, FontStyle.Regular)
                Case Else
                    myDefaultStyle.Font = New Font(DGPedidos.Font.FontFamily, DGPedidos.Font.Size, FontStyle.Bold Or FontStyle.Italic)
            End Select

        End If

        ' ApplyStyle copies only the properties set on myDefaultStyle. Properties left unset keep
        ' whatever the row already had.
        ' A font equal to the row's own is dropped, so the row keeps the one it has.
        If myDefaultStyle.Font.Equals(r.DefaultCellStyle.Font) Then myDefaultStyle.Font.Dispose() : myDefaultStyle.Font = Nothing
        r.DefaultCellStyle.ApplyStyle(myDefaultStyle)

    End Sub


    ''' <summary>
    ''' RowPrePaint fires each time a row is drawn, so PintoLinea runs again on every repaint and
    ''' builds a new style and Font each time.
    ''' </summary>
    Private Sub DGPedidos_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DGPedidos.RowPrePaint
        Dim r As DataGridViewRow = DGPedidos.DG.Rows(e.RowIndex)
        PintoLinea(r)
    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
    End Sub

    Private Sub DataGridView1_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs)

    End Sub

    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
    End Sub
#End Region

#Region "Events Prepara Seriales"


    Private Sub DGDetallePedidos_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DGDetallePedidos.RowPrePaint
        Dim r As DataGridViewRow = DGDetallePedidos.DG.Rows(e.RowIndex)
        PintoLineaDetalle(r)
    End Sub

    ''' <summary>
    ''' Returns True only when the row exists, the grid has the PIDM_PreparaSinStk column, and that
    ''' cell converts to False. A grid without the column never reports a row as blocked.
    ''' </summary>
    Private Function EsLineaSinStock(r As DataGridViewRow) As Boolean
        Return r IsNot Nothing AndAlso
           r.DataGridView.Columns.Contains(PIDM_PreparaSinStk) AndAlso
           Not NNBoolean(r.Cells(PIDM_PreparaSinStk).Value)
    End Function

    ''' <summary>
    ''' Stops editing before it starts for any cell of a row that EsLineaSinStock flags. Negative
    ''' row indices, such as header cells, are skipped.
    ''' </summary>
    Private Sub DGDetallePedidos_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
        If e.RowIndex >= 0 Then
            Dim r As DataGridViewRow = DGDetallePedidos.DG.Rows(e.RowIndex)
            If EsLineaSinStock(r) Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates a typed prepared quantity before it is committed. Setting e.Cancel keeps the cell
    ''' in edit mode with the rejected text.
    ''' </summary>
    Private Sub DGDetallePedidos_ValidaCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellValidatingEventArgs) Handles DGDetallePedidos.ValidaCelda
        'Validar Cantidad 
        Select Case Campo
            Case PColPedidos.CantPrep
                ' Dots are turned into commas before NNDecimal converts the text, so "2.5" is
                ' passed on as "2,5".
                Dim CantPrep As Decimal = NNDecimal(e.FormattedValue.ToString.Replace(".", ","))

                ' Rows that EsLineaSinStock flags accept only zero. Any other amount is refused
                ' before the stock checks run.
                If EsLineaSinStock(row) Then

                    If CantPrep <> 0 Then
                        MsgBox(LM._Msg0064, MsgBoxStyle.Information, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                        e.Cancel = True
                        Return
                    End If
                End If

                Dim CanPed As Decimal = NNDecimal(row.Cells(PColPedidos.CantPed).Value)
                Dim CanSt As Decimal = NNDecimal(row.Cells(PColPedidos.CantSt).Value)

                ' Negative stock is treated as zero, so a stock of -3 behaves like 0 in the checks
                ' below.
                CanSt = If(CanSt < 0, 0, CanSt)

                ' During validation the CantPrep cell still holds its previous value. For example,
                ' pending 8 and previous 3 give PendPrep = 5.
                Dim PendPrep As Decimal = NNDecimal(row.Cells(PColPedidos.CantPend).Value) - NNDecimal(row.Cells(PColPedidos.CantPrep).Value)

                ' The checks run in order: first more than ordered, then negative, then against
                ' stock. The first failing check shows its message and cancels.
                If CantPrep > CanPed Then

                    FrmBase.MsgBox(LM._Msg0065, MsgBoxStyle.Information, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                    e.Cancel = True
                    Return
                End If
                If CantPrep < 0 Then
                    FrmBase.MsgBox(LM._Msg0066, MsgBoxStyle.Information, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                    e.Cancel = True
                    Return
                End If
                ' With stock 10 and PendPrep 5, an entry of 6 passes the first test (6 ≤ 10) but
                ' fails the second (6 > 10 - 5), so this branch is entered.
                If CantPrep > CanSt OrElse CantPrep > CanSt - PendPrep Then
                    ' When PreparaSinStk is 1, the user may accept going over stock: Yes returns
                    ' without cancelling, so the value is kept, and No cancels.
                    If PreparaSinStk = 1 Then
                        If FrmBase.MsgBox(LM._Msg0067, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, LM._Msg0001, LM._Msg0002, LM._Msg0003) = MsgBoxResult.No Then
                            e.Cancel = True
                            Return
                        End If
                        Return
                    End If
                    ' Without that allowance, going over the raw stock and going over stock minus
                    ' pending show different messages. Both cancel the edit.
                    If CantPrep > CanSt Then
                        FrmBase.MsgBox(LM._Msg0068, MsgBoxStyle.Information, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                        e.Cancel = True
                        Return
                    End If
                    FrmBase.MsgBox(LM._Msg0069, MsgBoxStyle.Information, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                    e.Cancel = True
                    Return
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Colours a detail row by its preparation status (1 to 4). The font is always taken from
    ''' DGPedidos, not from the detail grid.
    ''' </summary>
    Private Sub PintoLineaDetalle(r As DataGridViewRow)
        Dim Status As Integer = NNInt32(r.Cells(PIDM_DETALLESTATUS_STATUSPREP).Value)
        Dim myDefaultStyle As New DataGridViewCellStyle 'DefaultStyle

        ' For a flagged row, the status is forced to -1 after the grey colours are set. The empty
        ' Case -1 then leaves those colours untouched instead of applying the status colours or
        ' white.
        If EsLineaSinStock(r) Then
            myDefaultStyle.BackColor = Color.Gainsboro
            myDefaultStyle.ForeColor = Color.DimGray
            myDefaultStyle.SelectionBackColor = Color.Silver
            myDefaultStyle.SelectionForeColor = Color.DimGray
            r.Cells(PColPedDet.CantPrep).ToolTipText = LM._Msg0070
            Status = -1
        End If

        Select Case Status
            Case 1 'En Preparacion
                Dim baseCol As Color = Color.Orange
                Dim selectedColor As Color = Color.FromArgb(Math.Min(baseCol.R + 50, 255), Math.Min(baseCol.G + 20, 255), baseCol.B)

                Dim selectedTextColor As Color = Color.FromArgb(Math.Min(selectedColor.R + 50, 255), Math.Min(selectedColor.G + 20, 255), selectedColor.B)

                myDefaultStyle.BackColor = selectedColor
                myDefaultStyle.SelectionBackColor = selectedTextColor

            Case 2 'Ya Preparado

                Dim baseCol As Color = Color.Blue
                Dim selectedColor As Color = Color.FromArgb(Math.Min(baseCol.R + 70, 255), Math.Min(baseCol.G + 180, 255), baseCol.B)

                Dim selectedTextColor As Color = Color.FromArgb(Math.Min(selectedColor.R + 50, 255), Math.Min(selectedColor.G + 50, 255), selectedColor.B)

                myDefaultStyle.BackColor = selectedColor
                myDefaultStyle.SelectionBackColor = selectedTextColor


            Case 3 'Ya Insertado los Seriales
                ' Yellow (255,255,0) already has red and green at 255, so both lightening steps
                ' give the same colour as the base.
                Dim baseCol As Color = Color.Yellow
                Dim selectedColor As Color = Color.FromArgb(Math.Min(baseCol.R + 50, 255), Math.Min(baseCol.G + 20, 255), baseCol.B)
                Dim selectedTextColor As Color = Color.FromArgb(Math.Min(selectedColor.R + 50, 255), Math.Min(selectedColor.G + 20, 255), selectedColor.B)

                myDefaultStyle.BackColor = selectedColor
                myDefaultStyle.SelectionBackColor = selectedTextColor
            Case 4 'Ya Controlado
                ' Red (255,0,0) lightens to (255,20,0) for the back colour and (255,40,0) for the
                ' selection.
                Dim baseCol As Color = Color.Red
                Dim selectedColor As Color = Color.FromArgb(Math.Min(baseCol.R + 50, 255), Math.Min(baseCol.G + 20, 255), baseCol.B)

                Dim selectedTextColor As Color = Color.FromArgb(Math.Min(selectedColor.R + 50, 255), Math.Min(selectedColor.G + 20, 255), selectedColor.B)

                myDefaultStyle.BackColor = selectedColor
                myDefaultStyle.SelectionBackColor = selectedTextColor

            Case -1
            Case Else
                myDefaultStyle.BackColor = Color.White
                myDefaultStyle.SelectionBackColor = Color.WhiteSmoke

        End Select
        If r.Selected Then
            myDefaultStyle.Font = New Font(DGPedidos.Font.FontFamily, DGPedidos.Font.Size + 1, FontStyle.Bold Or FontStyle.Underline)
        Else
            myDefaultStyle.Font = New Font(DGPedidos.Font.FontFamily, DGPedidos.Font.Size, FontStyle.Regular)
        End If

        ' When the new font equals the row's current one, it is disposed before being dropped,
        ' because nothing else will use it.
        If myDefaultStyle.Font.Equals(r.DefaultCellStyle.Font) Then myDefaultStyle.Font.Dispose() : myDefaultStyle.Font = Nothing
        r.DefaultCellStyle.ApplyStyle(myDefaultStyle)

    End Sub

    Protected Friend Sub Dialog_BTOpcionesHizoClick(d As DataItem) Handles Dialog.BTOpciones_HizoClick


    End Sub
    ''' <summary>
    ''' Chooses the action by comparing the clicked item's name with each button's Name.
    ''' </summary>
    Protected Friend Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick

        Select Case d.Nombre
            Case btnCorregirSerial.Name
                ' The serial correction runs in the background only in the Nuevo or Modificando
                ' state. It uses a different worker task for each state, and a click while BW1 is
                ' busy is ignored.
                If Estado = Constantes.Estado.Nuevo Then
                    If Not BW1.IsBusy Then BW1.RunWorkerAsync(BackGW.ThreadUI.ModificarSerialNuevo)

                ElseIf Estado = Constantes.Estado.Modificando Then
                    If Not BW1.IsBusy Then BW1.RunWorkerAsync(BackGW.ThreadUI.ModificarSerial)
                Else
                    Exit Sub
                End If

            Case Helper.btProcesarTodos.Name
                If Estado = Constantes.Estado.Modificando Then
                    AlternarEdicionManual(btnCorregirSerial.Name)

                Else
                    AlternarEdicionSeriales(btnCorregirSerial.Name)
                End If
                ' Blocks here while pumping messages with SafeDoEvents until BW1 is idle. The
                ' selected order is then re-read only after any background work has finished.
                While BW1.IsBusy
                    Thread.Sleep(100)
                    SafeDoEvents()
                End While

                ' Runs the row-change handler again on the first selected order so its dependent
                ' grids reload. With no selection, nothing is reloaded.
                If DGPedidos.FilasSeleccionadas IsNot Nothing AndAlso DGPedidos.FilasSeleccionadas.Count > 0 Then
                    DGPedidos_CambioFilaSeleccionada(DGPedidos.FilasSeleccionadas(0))
                End If
            Case BTSalir.Name

                MyBase.Dispose()
        End Select
    End Sub

#Region "ABM Series.."

    ''' <summary>
    ''' For lines that aren't serial lines, each added row after the first gets the generic serial
    ''' code, and only if the grid has the code column. A row added at index 0 is left as it is.
    ''' </summary>
    Private Sub DGSer_FilaAgregada(sender As Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DGSeriales.FilaAgregada
        If Not EsLineaSerial Then
            If e.RowIndex > 0 AndAlso DGSeriales.DG.Columns.Contains(PIDM_TempRenS_TEMPRENCS_CODIGO) Then
                DGSeriales.DG.Rows(e.RowIndex).Cells(PIDM_TempRenS_TEMPRENCS_CODIGO).Value = Comunes.Constantes.SerialGenerico
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the serial cell's value at the moment the user enters it, in the form field
    ''' SerialAnterior.
    ''' </summary>
    Protected Friend Sub DGSer_CeldaEntro(row As System.Windows.Forms.DataGridViewRow, ByVal Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGSeriales.CeldaEntro
        Select Case Campo

            Case PColTempSer.Serial
                SerialAnterior = NNString(row.Cells(Campo).Value)

        End Select

    End Sub
    ''' <summary>
    ''' Works on the bound DataRow rather than the grid cells. The new-row placeholder is skipped.
    ''' Any exception is swallowed, and the Finally resets cambiando_ to False on every exit.
    ''' </summary>
    Protected Friend Sub DGSer_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGSeriales.CambioCelda
        Try

            If row.IsNewRow Then Return

            Dim r As DataRow = CType(row.DataBoundItem, DataRowView).Row

            Select Case Campo
                Case PColTempSer.Lote, PColTempSer.FechaVenc, PColTempSer.Cantidad
                    ' On a lot line whose code isn't already the generic one, the row is switched
                    ' to the generic code, linked to the selected detail row's serial id, and the
                    ' typed value is looked up among the article's lots.
                    If EsLineaConLote AndAlso NNString(r(PIDM_TempRenS_TEMPRENCS_CODIGO)) <> Comunes.Constantes.SerialGenerico Then
                        r(PIDM_TempRenS_TEMPRENCS_CODIGO) = Comunes.Constantes.SerialGenerico
                        r(PIDM_SERIALES_EMPRESA_ID_SERIE) = Me.DGDetallePedidos.FilaSeleccionada(PColPedDet.IdDetSerial)
                        Dim dtLotes As DataTable = ComproStockHelper.StockHelper.ConsultarLotesArticulo(CodArt, NNString(row.Cells(Campo).Value))
                        ' Only a single matching lot fills in the lot code and expiry date. No
                        ' match or several matches show the message, put NoSerial in the cell and
                        ' send ESC to cancel the edit.
                        If dtLotes.Rows.Count = 1 Then

                            r(PIDM_Articulos_Series_SERIMPOUTERR_CODIGO) = dtLotes.Rows(0)(PIDM_Articulos_Series_SERIMPOUTERR_CODIGO)
                            r(PColTempSer.FechaVenc) = dtLotes.Rows(0)(PColTempSer.FechaVenc)

                        Else
                            FrmBase.MsgBox("No existe el lote ingresado -o- Ya hay un serial ingresado." & vbCrLf & "Repita el Ingreso del Lote.Cancele el serial ingresado ", MsgBoxStyle.Exclamation, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                            row.Cells(Campo).Value = Comunes.Constantes.NoSerial
                            Windows.Forms.SendKeys.Send("{ESC}")

                        End If
                        ' The serial itself is set to NoSerial whether or not the lot was found.
                        r(PColTempSer.Serial) = Comunes.Constantes.NoSerial
                    End If

                    ' For every change to lot, expiry or quantity, the row is tagged with the
                    ' detail row's column code and the selected order's order number. This happens
                    ' even on lines without lots.
                    r(PIDM_ColumnasSerie_COLUMSE_CODIGO) = Me.DGDetallePedidos.FilaSeleccionada(PIDM_ColumnasSerie_COLUMSE_CODIGO)
                    r(PIDM_ColumnasSerie_COLUMSE_LINENUMBER) = Me.DGPedidos.FilaSeleccionada(PColPedidos.NumeroOrden)

            End Select
            Return
        Catch ex As Exception

        Finally
            cambiando_ = False
        End Try
    End Sub

    Private Sub DGSer_ValidaCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellValidatingEventArgs) Handles DGSeriales.ValidaCelda
        Select Case Campo
            Case PColTempSer.Cantidad
                ' On non-serial lot lines the quantity is capped at CanArt. With CanArt 5, an
                ' entry of 6 is refused and the cell stays in edit.
                If Not EsLineaSerial AndAlso EsLineaConLote AndAlso EsLineaConLote Then
                    Dim d As Decimal = NNDecimal(e.FormattedValue.ToString.Replace(".", ","))
                    If d > CanArt Then
                        FrmBase.MsgBox("Exceeded limit: " + CanArt.ToString, MsgBoxStyle.Information, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                        e.Cancel = True
                        Return

                    End If
                End If
        End Select
    End Sub

    Private Sub DGSer_CeldaValidada(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGSeriales.CeldaValidada
        If row.IsNewRow Then Return

        Dim r As DataRow = CType(row.DataBoundItem, DataRowView).Row

        Select Case Campo
            Case PColTempSer.FechaVenc
                Dim fechaIngresada As Date
                ' An expiry date that parses, isn't in year 1 and falls on day 1 is moved to the
                ' last day of that month, using DaysInMonth. For example, the 1st of a February in
                ' a leap year becomes the 29th. It is written back as a short date string.
                If DateTime.TryParse((row.Cells(PColTempSer.FechaVenc).Value.ToString()), fechaIngresada) AndAlso fechaIngresada.Year <> 1 AndAlso fechaIngresada.Day = 1 Then
                    fechaIngresada = New DateTime(fechaIngresada.Year, fechaIngresada.Month, DateTime.DaysInMonth(fechaIngresada.Year, fechaIngresada.Month))
                    row.Cells(PColTempSer.FechaVenc).Value = fechaIngresada.ToShortDateString() ' Using short date format
                End If

            Case PColTempSer.Serial

                'tema anmat
                If Ent.PH.Setear(PIDM_TipoDeHerramientas_BOOLE1_) AndAlso Ent.PH.BOOLE1_ AndAlso EsLineaSerial AndAlso (Estado = Constantes.Estado.Nuevo Or Estado = Constantes.Estado.Modificando) Then

                    ' The scanned value is handled only when the tool flag and BOOLE1_ are set,
                    ' the line is a serial line, and the form is in the Nuevo or Modificando
                    ' state.
                    Dim sLote As String = row.Cells(Campo).Value.ToString

                    If Not String.IsNullOrEmpty(sLote) Then
                        ' Text longer than 20 characters is parsed as a DataMatrix code. Shorter
                        ' non-empty text is refused and reset to NoSerial, and ESC is sent to end
                        ' the edit.
                        If sLote.Length > 20 Then
                            Dim DatosCodigo = AnmatHelper.AnalizarCodigoDataMatrix(sLote)

                            ' Success is read from the helper's shared stErrores after the call.
                            ' An empty error text means the parse succeeded and the GTIN, serial
                            ' and lot cells can be filled.
                            If String.IsNullOrEmpty(AnmatHelper.stErrores) Then

                                row.Cells(PColTempSer.Gtin).Value = DatosCodigo.Gtin
                                row.Cells(PColTempSer.SSerie).Value = DatosCodigo.Serie
                                row.Cells(PColTempSer.Lote).Value = DatosCodigo.Lote

                                If DatosCodigo.Vencimiento IsNot Nothing Then
                                    ' The expiry text is split by position: characters 0-1 become
                                    ' dia, 2-3 become mes and 4-5 become año. They are written as
                                    ' año/mes/dia with a leading space, so "AABBCC" gives "
                                    ' CC/BB/AA". Text shorter than six characters throws.
                                    Dim año As String = DatosCodigo.Vencimiento.Substring(4, 2)
                                    ' Extraemos los dos segundos caracteres
                                    Dim mes As String = DatosCodigo.Vencimiento.Substring(2, 2)
                                    Dim dia As String = DatosCodigo.Vencimiento.Substring(0, 2)
                                    Dim Vencimiento As String = String.Format(" {0}/{1}/{2}", año, mes, dia)
                                    row.Cells(PColTempSer.FechaVenc).Value = Vencimiento
                                End If
                                ' The cell is replaced with the code as formatted by the helper,
                                ' not the raw scanned text.
                                row.Cells(Campo).Value = DatosCodigo.CodigoFormatoDataMatrix
                            Else
                                FrmBase.MsgBox(AnmatHelper.stErrores, MsgBoxStyle.Exclamation, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                            End If
                        Else
                            FrmBase.MsgBox("Error al ingresarElCodigo de Trasabilidad", MsgBoxStyle.Exclamation, LM._Msg0001, LM._Msg0002, LM._Msg0003)
                            row.Cells(Campo).Value = Comunes.Constantes.NoSerial
                            Windows.Forms.SendKeys.Send("{ESC}")
                        End If

                    Else
                        'validdo nulo
                        For Each c As DataGridViewCell In row.Cells
                            ' An empty scan clears every cell of the row to NoSerial except the
                            ' serial code column.
                            If Not c.OwningColumn.Name.Equals(PIDM_TempRenS_TEMPRENCS_CODIGO) Then
                                c.Value = Comunes.Constantes.NoSerial
                            End If
                        Next
                    End If
                End If
                'fin tema anmt

                ValidarSerial(row, Campo, r)

        End Select
    End Sub

#End Region


#End Region
End Class
