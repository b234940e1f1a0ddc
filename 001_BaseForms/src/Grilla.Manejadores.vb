' Handles the events of the two grids inside Grilla, DG and the grouped Outlook-style outDG, and
' re-raises them as the control's own events, usually passing the row and the column name rather
' than indices. Most handlers return at once while CargandoDatos_ is set, so bulk loading raises
' no notifications, and many act only when Tipo is eEditable. Per-column behaviour is looked up in
' Items by column name, and its TipoControl selects combo, lookup, text, numeric, checkbox or
' button handling. Cell validation does the most work: it can open a FrmBuscar dialog, writes the
' chosen key or description into a sibling column, normalizes decimal text, then raises
' ValidaCelda and calls UpdateColumns. Totals are recalculated through CalcularTotales when
' CalculaTotales is set, and DGTotales column widths follow DG.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Comunes
Imports System.Threading.Thread
Imports ExcelLibrary.SpreadSheet
Imports Krypton.Navigator
Imports Krypton.Toolkit.Suite.Extended
Imports System.Drawing.Drawing2D


Namespace BaseForms
Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl

#Region "Métodos y funciones"

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Header clicks (RowIndex -1) and columns with no Items entry are ignored.
    ''' EditedFormattedValue is read so the checkbox state includes the click still being edited,
    ''' not only the committed value. It is converted with NNInt16.
    ''' </summary>
    Private Sub OutDG_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles outDG.CellContentClick
        If CargandoDatos_ Then Exit Sub
        If e.RowIndex <= -1 Then Exit Sub
        If Items Is Nothing Then Exit Sub

        If Items(outDG.Columns(e.ColumnIndex).Name) Is Nothing Then Exit Sub

        ' A column that is neither a checkbox nor a button raises nothing here.
        If Items(outDG.Columns(e.ColumnIndex).Name).TipoControl = TiposDeControl.eCheckBox Then
            RaiseEvent CheckClick(outDG.Rows(e.RowIndex), outDG.Columns(e.ColumnIndex).Name, _
                                  NNInt16(outDG.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue))
        End If
        If Items(outDG.Columns(e.ColumnIndex).Name).TipoControl = TiposDeControl.eBoton Then
            RaiseEvent BotonClick(outDG.Rows(e.RowIndex), outDG.Columns(e.ColumnIndex).Name)
        End If
    End Sub

    ''' <summary>
    ''' Me is passed as sender here, whereas OutDG_DoubleClick passes the inner grid.
    ''' </summary>
    Private Sub DG_DoubleClick(sender As Object, e As EventArgs) Handles DG.DoubleClick
        RaiseEvent DobleClick(Me, e)
    End Sub

    Private Sub DG_MouseCellDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DG.CellMouseDoubleClick
        RaiseEvent CeldaDobleClick(sender, e)
    End Sub

    ''' <summary>
    ''' DG.CurrentRow is passed as it is. The outDG versions below replace a group row with its
    ''' first child row.
    ''' </summary>
    Private Sub DG_KeyUp(sender As Object, e As KeyEventArgs) Handles DG.KeyUp
        RaiseEvent CambioFilaSeleccionada(DG.CurrentRow)
    End Sub

    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        RaiseEvent CambioFilaSeleccionada(DG.CurrentRow)
    End Sub

    Private Sub DG_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DG.RowEnter
    End Sub
    Private Sub DG_SelectionChanged(sender As Object, e As EventArgs) Handles DG.SelectionChanged
        If CargandoDatos_ Then Exit Sub
        RaiseEvent SelectionChanged(sender, e)
    End Sub
    ''' <summary>
    ''' Every data error is answered with Cancel, so conversion failures end here and are not raised
    ''' as an event of the control.
    ''' </summary>
    Private Sub DG_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DG.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' In an editable grid, a writable combo-box cell goes straight into edit mode, with the editor
    ''' text set to the stored value, so the user can pick without a second click. The column check
    ''' uses e.ColumnIndex, while the name is taken from CurrentCell.
    ''' </summary>
    Private Sub DG_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellEnter
        Dim lngColumna As Integer
        Dim lstrNombre As String

        If CargandoDatos_ Then Exit Sub
        If Tipo = TiposDeGrillas.eEditable Then
            If Not DG.Columns(e.ColumnIndex).ReadOnly Then
                If Not DG.CurrentCell.ReadOnly Then
                    lngColumna = DG.CurrentCell.ColumnIndex
                    lstrNombre = DG.Columns(lngColumna).Name

                    If Not Items(lstrNombre) Is Nothing Then
                        If Items(lstrNombre).TipoControl = TiposDeControl.eComboBox Then
                            DG.BeginEdit(True)
                            DG.EditingControl.Text = NNString(DG.CurrentCell.Value)
                        End If
                    End If
                End If
            End If
        End If

        ' Raised for every grid type, editable or not, unless data is loading.
        RaiseEvent CeldaEntro(DG.Rows(e.RowIndex), DG.Columns(e.ColumnIndex).Name, e)
    End Sub

    Private Sub DG_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellLeave
        ' Unlike most handlers here, this has no CargandoDatos_ guard, so it also fires while data
        ' loads.
        RaiseEvent CeldaDejo(DG.Rows(e.RowIndex), DG.Columns(e.ColumnIndex).Name, e)

    End Sub

    Private Sub DG_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellValidated
        If CargandoDatos_ Then Exit Sub

        RaiseEvent CeldaValidada(DG.Rows(e.RowIndex), DG.Columns(e.ColumnIndex).Name, e)


    End Sub

    ''' <summary>
    ''' HuboCambios is set only for editable grids and real columns (ColumnIndex &gt;= 0). Totals
    ''' are recalculated for any Tipo, but not while loading.
    ''' </summary>
    Private Sub DG_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellValueChanged
        If CargandoDatos_ Then Exit Sub
        If Tipo = TiposDeGrillas.eEditable And e.ColumnIndex >= 0 Then

            HuboCambios = True

            Dim lngColumna As Integer
            Dim lstrNombre As String
            lngColumna = e.ColumnIndex
            lstrNombre = DG.Columns(lngColumna).Name

            RaiseEvent CambioCelda(DG.Rows(e.RowIndex), lstrNombre, e)
        End If
        If CalculaTotales Then CalcularTotales()
    End Sub

    Private Sub DG_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DG.CurrentCellDirtyStateChanged
    End Sub
    ''' <summary>
    ''' ValidandoFila receives the cancel args, so a subscriber can set e.Cancel to keep the user on
    ''' the row.
    ''' </summary>
    Private Sub DG_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DG.RowValidating
        If CargandoDatos_ Then Exit Sub
        If Tipo = TiposDeGrillas.eEditable Then
            RaiseEvent ValidandoFila(DG.Rows(e.RowIndex), e)
        End If
    End Sub

    ''' <summary>
    ''' Raised for every formatting request, including during loading, so subscribers must stay
    ''' cheap.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        Dim dgv As DataGridView

        dgv = CType(sender, DataGridView)
        RaiseEvent FormatoDeCelda(dgv.Rows(e.RowIndex), e)
    End Sub

    ''' <summary>
    ''' Shared by DG and outDG, so the row comes from the sender grid and not from DG.
    ''' </summary>
    Private Sub DG_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DG.RowValidated, outDG.RowValidated
        If CargandoDatos_ Then Exit Sub
        If Tipo = TiposDeGrillas.eEditable Then
            Dim dgv As DataGridView

            dgv = CType(sender, DataGridView)
            RaiseEvent FilaValidada(dgv.Rows(e.RowIndex), e)
        End If
    End Sub

    ''' <summary>
    ''' Subscribers can veto the deletion through e.Cancel. In non-editable grids no event is raised
    ''' and the deletion goes ahead.
    ''' </summary>
    Private Sub DG_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DG.UserDeletingRow
        If Tipo = TiposDeGrillas.eEditable Then
            RaiseEvent BorrandoFila(e)
        End If
    End Sub
    Private Sub DG_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DG.UserDeletedRow
        If Tipo = TiposDeGrillas.eEditable Then
            RaiseEvent FilaBorrada(e)
            If CalculaTotales Then CalcularTotales()
        End If
    End Sub
    ''' <summary>
    ''' Shared by both grids. The whole body is wrapped in Try, so any exception goes to
    ''' ProcesarExcepciones instead of leaving the grid event.
    ''' </summary>
    Private Sub DG_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DG.CellValidating, outDG.CellValidating
        Dim dgv As DataGridView
        Dim lngColumna As Integer
        Dim lstrNombre As String

        Try

            If CargandoDatos_ Then Exit Sub
            If Tipo = TiposDeGrillas.eEditable Then
                dgv = CType(sender, DataGridView)
                lngColumna = e.ColumnIndex
                lstrNombre = dgv.Columns(lngColumna).Name

                If Not Items(lstrNombre) Is Nothing Then
                    If Items(lstrNombre).TipoControl = TiposDeControl.eBuscador Then
                        Dim il As DataItem = Items(lstrNombre)
                        ' The helper comes from the column Tag. A Tag on the cell itself overrides
                        ' it, which lets single rows use a different lookup source.
                        Dim clTag As IBuscadorHelper = CType(dgv.Columns(lngColumna).Tag, IBuscadorHelper)
                        If Not dgv.Rows(e.RowIndex).Cells(lstrNombre).Tag Is Nothing Then clTag = CType(dgv.Rows(e.RowIndex).Cells(lstrNombre).Tag, IBuscadorHelper)
                        Dim buscar As String = NNString(e.FormattedValue)

                        ' Raised before any lookup is attempted, so a subscriber sees the raw
                        ' typed text and can cancel e.
                        RaiseEvent ValidaCeldaAntes(buscar, dgv.Rows(e.RowIndex), lstrNombre, e)

                        ' VB's And binds tighter than Or, so this reads: in edit mode, and either
                        ' blank text is allowed or the text is not blank. With
                        ' NoAbrirBuscadorVacio True and text "  ", nothing is looked up and the
                        ' method falls through to the checks below.
                        If CType(dgv.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).IsInEditMode And (clTag.NoAbrirBuscadorVacio And buscar.Trim <> String.Empty Or Not clTag.NoAbrirBuscadorVacio) Then
                            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                            ' When the helper cannot resolve the typed text, the user picks from
                            ' FrmBuscar. It is filled from the helper's Campos and Dt and sized to
                            ' Ancho. The cursor is reset before the modal dialog opens.
                            If Not clTag.ValidaTexto(buscar) Then
                                Dim lfrm As New FrmBuscar
                                lfrm.DG.PH = PH
                                lfrm.DG.Items.ImportFromColumns(clTag.Campos)
                                lfrm.DG.DSource = clTag.Dt
                                lfrm.DG.SetearGrilla()
                                lfrm.Width = clTag.Ancho
                                System.Windows.Forms.Cursor.Current = Cursors.Default
                                lfrm.ShowDialog()

                                If lfrm.DialogResult = DialogResult.OK Then
                                    ' The chosen grid row must be bound to a DataRowView, whose
                                    ' DataRow is handed to the helper.
                                    clTag.Selecciona(CType(lfrm.filaActual.DataBoundItem, DataRowView).Row)
                                Else
                                    ' Cancelling keeps the user in the cell. Exit Sub also skips
                                    ' ValidaCelda and UpdateColumns.
                                    e.Cancel = True
                                    Exit Sub
                                End If

                            End If

                            Dim ctrlEdicion As Control = dgv.EditingControl
                            Dim formato As String = il.Formato
                            ' The column's Formato yields two values through ExtractValor with
                            ' Sep. The first is compared with BusString, and the second names the
                            ' sibling column that receives the other half of the selection.
                            Dim Buscador As String = ExtractValor(formato, Sep)
                            Dim Columna As String = ExtractValor(formato, Sep)

                            ' For BusString, the key goes into the sibling column and the
                            ' description into the edited cell. Otherwise the two are swapped.
                            If Buscador = BusString Then
                                dgv.Rows(e.RowIndex).Cells(Columna).Value = clTag.PKSeleccionada
                                ctrlEdicion.Text = clTag.Seleccionado
                            Else
                                dgv.Rows(e.RowIndex).Cells(Columna).Value = clTag.Seleccionado
                                ctrlEdicion.Text = NNString(clTag.PKSeleccionada)
                            End If
                            ' For a lookup column that ran its search, ValidaCelda is raised here
                            ' and once more at the end of the method.
                            RaiseEvent ValidaCelda(dgv.Rows(e.RowIndex), lstrNombre, e)
                        End If
                    End If

                    ' Text columns bound to Decimal, Double or Single have their edited text
                    ' rewritten in the current culture before the grid parses it.
                    If Items(lstrNombre).TipoControl = TiposDeControl.eTextBox Then
                        If Not dgv.Columns(e.ColumnIndex).ValueType Is Nothing Then
                            Dim tipoColumna As String = dgv.Columns(e.ColumnIndex).ValueType.ToString
                            If tipoColumna = "System.Decimal" OrElse tipoColumna = "System.Double" OrElse tipoColumna = "System.Single" Then
                                Dim separadorMiles As String
                                Dim separadorDecimal As String
                                If CType(dgv.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).IsInEditMode Then
                                    Dim ctrlEdicion As Control = dgv.EditingControl
                                    separadorDecimal = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
                                    separadorMiles = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
                                    Dim valorDecimal As Decimal
                                    Dim textoEditado As String = e.FormattedValue.ToString
                                    Dim cantSeparadoresDecimales As Integer = textoEditado.Count(Function(c) c = separadorDecimal)
                                    Dim cantSeparadoresMiles As Integer = textoEditado.Count(Function(c) c = separadorMiles)
                                    ' Text with no current-culture decimal separator and at most
                                    ' one group separator is parsed as es-AR; anything else uses
                                    ' the current culture. Under en-US, "1.5" has one "." and
                                    ' parses as 1.5 in the current culture, while "1,5" has no "."
                                    ' and one ",", so es-AR reads it as 1.5 too. Empty text
                                    ' becomes 0; other text that does not parse is left to the
                                    ' grid, whose DataError keeps the cell in edit.
                                    If Decimal.TryParse(textoEditado, Globalization.NumberStyles.Any, If(cantSeparadoresDecimales = 0 And (cantSeparadoresMiles = 0 Or cantSeparadoresMiles = 1), Globalization.CultureInfo.CreateSpecificCulture("es-AR"), Globalization.CultureInfo.CurrentCulture), valorDecimal) OrElse String.IsNullOrWhiteSpace(textoEditado) Then
                                        ' Assigning the Decimal to Text formats it with the
                                        ' current culture, so the grid's own parse accepts it.
                                        ' Under en-US, "1,5" is read as es-AR 1.5 and written back
                                        ' as "1.5". Blank text becomes "0".
                                        ctrlEdicion.Text = valorDecimal
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If Items(lstrNombre).TipoControl = TiposDeControl.eNumerico Then
                        If Items(lstrNombre).TipoDato IsNot Nothing Then
                            ' The type is matched by its Name string, and only Decimal gets the
                            ' separator rewrite.
                            If Items(lstrNombre).TipoDato.Name = GetType(System.Decimal).Name Then
                                If CType(dgv.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).IsInEditMode Then
                                    'Esto se necesita para asegurar que el decimal siempre se ingrese con "," como decimal.
                                    dgv.EditingControl.Text = e.FormattedValue.ToString.Replace(".", ",")
                                End If
                            End If
                        End If

                    End If

                    ' Reached for every column type that has an Items entry. UpdateColumns gets
                    ' the row index only after subscribers have handled ValidaCelda.
                    RaiseEvent ValidaCelda(dgv.Rows(e.RowIndex), lstrNombre, e)
                    UpdateColumns(e.RowIndex)
                End If
            End If

        Catch ex As Exception
            ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Headers of writable columns get a 16x16 icon, 4 pixels from the right edge and 2 from the
    ''' top: a magnifier for lookup columns, a hand for the rest. A header at X=100 with Width=80
    ''' gets its icon at x=160. Nothing is drawn while loading.
    ''' </summary>
    Private Sub DG_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DG.CellPainting
        Dim PaintingE As DataGridViewCellPaintingEventArgs = e
        If CargandoDatos_ Then Exit Sub
        If PaintingE.RowIndex = -1 AndAlso PaintingE.ColumnIndex > -1 Then
            If DG.Columns(PaintingE.ColumnIndex).ReadOnly = False Then
                ' The header is painted as usual first, and the icon is drawn over it.
                PaintingE.Paint(PaintingE.CellBounds, DataGridViewPaintParts.All)

                If Items(DG.Columns(PaintingE.ColumnIndex).Name).TipoControl = TiposDeControl.eBuscador Then
                    PaintingE.Graphics.DrawImage(My.Resources.lupa16_orange,
                                                 New Rectangle(
                                                    PaintingE.CellBounds.X +
                                                    PaintingE.CellBounds.Width - 16 - 4,
                                                    PaintingE.CellBounds.Y + 2, 16, 16))
                    ' Handled keeps the grid from painting this header again over the icon.
                    PaintingE.Handled = True
                Else
                    PaintingE.Graphics.DrawImage(My.Resources.hand16_orange,
                                                 New Rectangle(
                                                     PaintingE.CellBounds.X +
                                                     PaintingE.CellBounds.Width - 16 - 4,
                                                     PaintingE.CellBounds.Y + 2, 16, 16))
                    PaintingE.Handled = True
                End If

            End If
        End If
        ' Get a collection of the headers that contain the HeaderCheckBox.
        If molstHeaderCheckBox.Count > 0 Then
            ' molstHeaderCheckBox is keyed by column index. Each header repaint moves that
            ' column's checkbox back over its header, so it follows resizing and scrolling.
            Dim query = From headers In molstHeaderCheckBox Where headers.Key = PaintingE.ColumnIndex
            Dim colheaders = query.Select(Function(headers) headers.Value)
            Dim oheader As CheckBox = Nothing
            oheader = colheaders.FirstOrDefault

            If oheader IsNot Nothing AndAlso PaintingE.RowIndex = -1 Then
                ResetHeaderCheckBoxLocation(oheader, PaintingE.ColumnIndex, PaintingE.RowIndex)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Enter on either grid raises PresionoEnter with the current row and the current column's
    ''' name.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown, outDG.KeyDown
        Dim edgv As DataGridView
        If e.KeyCode = Keys.Enter Then
            edgv = CType(sender, DataGridView)
            If edgv.CurrentRow IsNot Nothing Then RaiseEvent PresionoEnter(edgv.CurrentRow, edgv.Columns(edgv.CurrentCell.ColumnIndex).Name)
        End If

        ' Ctrl+V writes the same clipboard text into every selected cell of DG. Only the current
        ' cell's ReadOnly is checked. With three cells selected and "5" on the clipboard, all
        ' three become "5".
        If e.KeyCode = Keys.V AndAlso e.Control AndAlso Tipo = TiposDeGrillas.eEditable Then
            If DG.CurrentCell IsNot Nothing AndAlso Not DG.CurrentCell.ReadOnly Then
                For Each f As DataGridViewCell In DG.SelectedCells
                    f.Value = Clipboard.GetText(TextDataFormat.Text)
                Next
            End If
        End If

    End Sub
    Private Sub OutDG_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles outDG.CellMouseClick
        ' ModifierKeys must equal Keys.Control exactly, so Ctrl+Shift+click does not match. Only
        ' group rows raise ControlClick.
        If e.Button = MouseButtons.Left AndAlso ModifierKeys = Keys.Control AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim dgv As DataGridView = CType(sender, DataGridView)
            If CType(dgv.Rows(e.RowIndex), Krypton.Toolkit.Suite.Extended.Outlook.Grid.OutlookGridRow).IsGroupRow AndAlso dgv.CurrentRow IsNot Nothing Then
                RaiseEvent ControlClick(dgv.Rows(e.RowIndex), dgv.Columns(e.ColumnIndex).Name)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Group rows with no child rows raise nothing.
    ''' </summary>
    Private Sub OutDG_GroupImageClick(sender As Object, e As Outlook.Grid.OutlookGridGroupImageEventArgs) Handles outDG.GroupImageClick
        If CType(e.Row, Outlook.Grid.OutlookGridRow).IsGroupRow AndAlso CType(e.Row, Outlook.Grid.OutlookGridRow).Group.Rows.Count > 0 Then
            RaiseEvent GroupClick(CType(e.Row, Outlook.Grid.OutlookGridRow))
        End If
    End Sub
    ''' <summary>
    ''' A group row with children is reported as its first child row, so subscribers get a data row.
    ''' Empty groups and ordinary rows are reported as they are.
    ''' </summary>
    Private Sub OutDG_KeyUp(sender As Object, e As KeyEventArgs) Handles outDG.KeyUp
        If outDG.CurrentRow IsNot Nothing Then
            Dim grow As Outlook.Grid.OutlookGridRow = CType(outDG.CurrentRow, Outlook.Grid.OutlookGridRow)
            If grow.IsGroupRow AndAlso grow.Group.Rows.Count > 0 Then
                RaiseEvent CambioFilaSeleccionada(grow.Group.Rows(0))
            Else
                RaiseEvent CambioFilaSeleccionada(outDG.CurrentRow)
            End If
        End If
    End Sub

    Private Sub OutDG_Click(sender As Object, e As EventArgs) Handles outDG.Click
        If outDG.CurrentRow IsNot Nothing Then
            Dim grow As Outlook.Grid.OutlookGridRow = CType(outDG.CurrentRow, Outlook.Grid.OutlookGridRow)
            If grow.IsGroupRow AndAlso grow.Group.Rows.Count > 0 Then
                RaiseEvent CambioFilaSeleccionada(grow.Group.Rows(0))
            Else
                RaiseEvent CambioFilaSeleccionada(outDG.CurrentRow)
            End If
        End If
    End Sub

    Private Sub OutDG_DoubleClick(sender As Object, e As EventArgs) Handles outDG.DoubleClick
        RaiseEvent DobleClick(sender, e)
    End Sub

    ''' <summary>
    ''' No Handles clause is present, so this runs only for controls it is attached to at run time.
    ''' Items.GetItemFromControl maps the sender back to its DataItem.
    ''' </summary>
    Private Sub DG_BuscadorPresionaEnter(sender As Object, e As EventArgs)

        Dim itm As DataItem = Items.GetItemFromControl(sender)
        RaiseEvent BuscadorPresionaEnter(itm)

    End Sub

    Private Sub DG_Ordenada(sender As Object, e As EventArgs) Handles DG.Sorted
        RaiseEvent Ordenada(sender, e)
    End Sub

    ''' <summary>
    ''' Because this handles DG.KeyPress, the sender passed to GetItemFromControl is the grid
    ''' itself.
    ''' </summary>
    Private Sub DG_PresionoTeclas(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        If CStr(e.KeyChar) = "" Then

            Dim itm As DataItem = Items.GetItemFromControl(sender)

            RaiseEvent BuscadorPresionaEnter(itm)
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Any right click on DG raises BotonDerecho, with no position or cell information.
    ''' </summary>
    Private Sub DG_MouseClick(sender As Object, e As MouseEventArgs) Handles DG.MouseClick

        If e.Button = MouseButtons.Right Then
            RaiseEvent BotonDerecho()
        End If

    End Sub

    Private Sub HeaderCheckBox_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        HeaderCheckBoxClick(CType(sender, CheckBox))
    End Sub
    ''' <summary>
    ''' The checkbox Name minus its first four characters is used as the column name, so "abcdMarca"
    ''' targets column "Marca". A name shorter than four characters makes Substring throw. Every row
    ''' in Filas is set before RowHeaderClick is raised.
    ''' </summary>
    Private Sub HeaderCheckBoxClick(poCheckBox As CheckBox)

        Dim lsColumnIndex = poCheckBox.Name.Substring(4)

        For Each ldgRow As DataGridViewRow In Filas
            CType(ldgRow.Cells(lsColumnIndex), DataGridViewCheckBoxCell).Value = poCheckBox.Checked

        Next
        RaiseEvent RowHeaderClick(poCheckBox.Checked, lsColumnIndex)

    End Sub

    ''' <summary>
    ''' Space toggles the focused checkbox itself, so on KeyUp its new Checked state is pushed to
    ''' the rows, the same as a click.
    ''' </summary>
    Private Sub HeaderCheckBox_KeyUp(sender As Object, e As KeyEventArgs)
        If (e.KeyCode = Keys.Space) Then
            HeaderCheckBoxClick(CType(sender, CheckBox))
        End If
    End Sub

    Private Sub DG_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DG.RowPostPaint
        RaiseEvent RowPostPaint(sender, e)
    End Sub

    Private Sub DG_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DG.RowPrePaint
        RaiseEvent RowPrePaint(sender, e)
    End Sub

    ''' <summary>
    ''' DGTotales columns match DG by index, so a resized DG column resizes the totals column at
    ''' that index. DG columns beyond the totals' count are ignored.
    ''' </summary>
    Private Sub DG_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DG.ColumnWidthChanged
        If CalculaTotales AndAlso DGTotales IsNot Nothing Then
            If DGTotales.Columns.Count = 0 Then Exit Sub
            If DGTotales.Columns.Count > e.Column.Index Then
                If (DGTotales.Columns.Count - 1) >= e.Column.Index Then
                    DGTotales.Columns(e.Column.Index).Width = e.Column.Width
                End If
            End If
        End If
    End Sub


    Public Sub TxtBuscador_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtBuscador.GotFocus
        If txtBuscador.Text = "" Then txtBuscador.Text = ""
        ' Black text while focused, and gray after LostFocus with a blank box, shows whether the
        ' box holds a real search.
        txtBuscador.StateCommon.Content.Color1 = Drawing.Color.Black
    End Sub
    Public Sub TxtBuscador_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtBuscador.LostFocus
        If String.IsNullOrWhiteSpace(txtBuscador.Text) Then
            txtBuscador.Text = ""
            txtBuscador.StateCommon.Content.Color1 = Drawing.Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' The filter is cleared by reusing the typing path, so TxtBuscador_KeyUp must accept Nothing
    ''' as its KeyEventArgs.
    ''' </summary>
    Public Sub LimpiarFiltros()
        txtBuscador.Text = ""
        TxtBuscador_KeyUp(txtBuscador, Nothing)
    End Sub


End Class
End Namespace
