Imports System.Data
Imports System.Drawing.Printing
Imports BaseForms.FrmBase
Imports ExcelLibrary.BinaryFileFormat
Imports FastReport
Imports FastReport.Export.Pdf
Imports FastReport.Utils
Imports DataTable = System.Data.DataTable

Namespace BaseForms
Partial Public Class Grilla
    Inherits UserControl

#Region "Propiedades públicas de la grilla"

#End Region

#Region "Seteos iniciales genéricos del grid"

    Private Sub SetearGrillaNoEditable()
        DG.Visible = False
        If DG.DataSource IsNot Nothing Then Reset()
        ' Non-scrolling grids stretch columns to fill the width, while scrolling grids size them
        ' by their displayed cells.
        DG.AutoSizeColumnsMode = If(Not Scrolleable, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.DisplayedCells)
        DG.AutoGenerateColumns = True

        DG.DataSource = Nothing
        Dim iPosc = 0
        If list IsNot Nothing Then
            EstablecerDataSourceSeguro(DG, list)
            ' In the list branch iPosc is never advanced, so each column's DisplayIndex is
            ' compared against 0 and, when it differs, set to that item's position iCol in Items.
            For iCol = Items.Count - 1 To 0 Step -1
                Dim m = Items(iCol)
                If DG.Columns(m.Nombre) IsNot Nothing Then
                    If iPosc <= DG.Columns.Count - 1 AndAlso DG.Columns(m.Nombre).DisplayIndex <> iPosc Then _
                        DG.Columns(m.Nombre).DisplayIndex = iCol
                End If
            Next
        Else
            ' For a DataTable source the order is fixed on the table itself with SetOrdinal before
            ' binding, so the generated grid columns follow Items order; e.g. Items B, A over a
            ' table A, B, C moves B to 0 and then A to 1, giving B, A, C.
            Dim dt As DataTable = TryCast(DSource, DataTable)
            If dt IsNot Nothing Then
                For Each _item As DataItem In Items
                    If dt.Columns(_item.Nombre) IsNot Nothing Then
                        If iPosc <= dt.Columns.Count - 1 Then
                            dt.Columns(_item.Nombre).SetOrdinal(iPosc)
                            iPosc += 1
                        End If
                    End If
                Next
            End If
            EstablecerDataSourceSeguro(DG, dt)
        End If

        DG.ColumnHeadersVisible = Not OcultarColumnas


        ' Only eConsulta grids are locked down here; any other Tipo keeps the grid's current add,
        ' delete and read-only settings.
        Select Case Tipo
            Case TiposDeGrillas.eConsulta
                DG.AllowUserToAddRows = False
                DG.AllowUserToDeleteRows = False
                DG.ReadOnly = True
                DG.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End Select

        For icolcount = 0 To DG.Columns.Count - 1
            DG.Columns(icolcount).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DG.Columns(icolcount).Visible = False
            If Scrolleable Then
                ' MinimumWidth is pinned to the width the column had after binding, so a scrolling
                ' grid never shrinks it below that.
                DG.Columns(icolcount).MinimumWidth = DG.Columns(icolcount).Width
            End If
        Next

        Dim i = 0
        For Each _Item As DataItem In Items
            If DG.Columns(_Item.Nombre) IsNot Nothing Then
                Dim _Columna As DataGridViewColumn

                ' A check box or image column cannot be converted in place, so the generated
                ' column is removed and a typed column with the same Name and DataPropertyName is
                ' added; the later lookups by _Item.Nombre then find the new column.
                If _Item.TipoControl = TiposDeControl.eCheckBox Then
                    Dim vCheckBoxColumn As New DataGridViewCheckBoxColumn

                    vCheckBoxColumn.Name = _Item.Nombre
                    vCheckBoxColumn.ThreeState = False
                    vCheckBoxColumn.HeaderText = _Item.Etiqueta
                    vCheckBoxColumn.DataPropertyName = DG.Columns(_Item.Nombre).DataPropertyName

                    vCheckBoxColumn.DisplayIndex = DG.Columns(_Item.Nombre).DisplayIndex
                    vCheckBoxColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    vCheckBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DG.Columns.Remove(_Item.Nombre)
                    DG.Columns.Add(vCheckBoxColumn)


                ElseIf _Item.TipoControl = TiposDeControl.eImagen Then
                    Dim vImageColumn As New DataGridViewImageColumn
                    vImageColumn.Name = _Item.Nombre
                    vImageColumn.HeaderText = _Item.Etiqueta
                    vImageColumn.DataPropertyName = DG.Columns(_Item.Nombre).DataPropertyName
                    vImageColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    vImageColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    vImageColumn.ImageLayout = DataGridViewImageCellLayout.Zoom
                    DG.Columns.Remove(_Item.Nombre)
                    DG.Columns.Add(vImageColumn)

                End If

                _Columna = DG.Columns(_Item.Nombre)
                With _Columna
                    .Visible = Not _Item.Oculto
                    .HeaderText = _Item.Etiqueta
                    .ReadOnly = _Item.SoloLectura

                    ' The type name comes from TipoDato when set, otherwise from the bound
                    ' column's ValueType, falling back to lString; it then drives both ValueType
                    ' and alignment.
                    Dim sTipo As String
                    If _Item.TipoDato IsNot Nothing Then sTipo = _Item.TipoDato.ToString() _
                    Else sTipo = If(_Columna.ValueType IsNot Nothing, _Columna.ValueType.ToString(), lString)

                    If _Item.TipoControl = TiposDeControl.eImagen Then
                        _Columna.ValueType = GetType(Image)
                        _Columna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Else
                        ' Type.GetType returns Nothing for a name it cannot resolve, so sTipo must
                        ' be a full type name such as System.Int32 for ValueType to be set.
                        _Columna.ValueType = Type.GetType(sTipo)
                        Select Case sTipo
                            Case lInt32, lInt64
                                _Columna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                            Case lDecimal, lDouble, lSingle
                                _Columna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                            Case lDateTime, lint16, lBoolean, lTimeSpan
                                _Columna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                            Case Else
                                _Columna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                ' Any column that falls to the left-aligned default case turns the
                                ' search box on when MostrarBuscadorAutomaticamente is set.
                                If MostrarBuscadorAutomaticamente Then MostrarBuscador = True
                        End Select
                    End If

                    ' With Formato equal to lDefault the format is picked from ValueType, lNumber
                    ' for the decimal types and lDate for dates; any other Formato is applied as
                    ' given, image columns included.
                    If _Item.Formato = lDefault AndAlso _Columna.ValueType IsNot Nothing Then
                        Select Case _Columna.ValueType.ToString
                            Case lInt32, lInt64, lint16
                                _Columna.DefaultCellStyle.Format = lDefault
                                Exit Select
                            Case lDecimal, lDouble, lSingle
                                _Columna.DefaultCellStyle.Format = lNumber
                                Exit Select
                            Case lDateTime
                                _Columna.DefaultCellStyle.Format = lDate
                                Exit Select
                            Case Else
                                _Columna.DefaultCellStyle.Format = lDefault
                                Exit Select
                        End Select
                    Else
                        _Columna.DefaultCellStyle.Format = _Item.Formato
                    End If

                End With
            End If
            i += 1
        Next

        DG.RowHeadersWidth = 20

        For Each _Item As DataItem In Items
            ' Items without a width share 100 evenly, e.g. four items get 25 each; the value is
            ' written back to the DataItem, so later calls reuse it.
            If _Item.Ancho = 0 Then
                _Item.Ancho = 100 / Items.Count
            End If
            If DG.Columns(_Item.Nombre) IsNot Nothing Then
                ' Ancho is a percentage of the usable width, which is the grid width minus the row
                ' headers minus one pixel per item; e.g. width 520, header 20 and 4 items give
                ' (520-20-4)/100*25 = 124.
                DG.Columns(_Item.Nombre).Width = ((DG.Width - DG.RowHeadersWidth - Items.Count) / 100) * _Item.Ancho
            End If
        Next

        ' Row headers are hidden only after their width has been subtracted from the column sizes
        ' above.
        DG.RowHeadersVisible = False
        DG.Visible = True
    End Sub

#End Region

#Region "Seteos de fast report"

    ''' <summary>
    ''' Builds the report and shows it in FRPreview. Without ds, DSource is renamed to lRecursos and
    ''' wrapped in a new DataSet, which is registered before the layout loads. With ds, the layout
    ''' is loaded first and then every table in ds is registered and enabled.
    ''' </summary>
    Private Sub SetearFastReportPreview()
        Titulo = lDEFAULT
        Pie = lDEFAULT


        FRPreview.Dock = DockStyle.Fill
        Dim mReport As New Report

        If ds Is Nothing Then
            Dim mDa As New DataSet()
            ' The table name is what the layout's data source is found by; a DataTable that
            ' already belongs to another DataSet makes Tables.Add throw.
            CType(DSource, DataTable).TableName = lRecursos
            mDa.Tables.Add(CType(DSource, DataTable))

            With mReport.Report
                .RegisterData(mDa)
                .GetDataSource(lRecursos).Enabled = True
                .LoadFromString(StringXML)
                ' The layout must contain a DataBand named by lRowBand, and every child of it is
                ' cast to TextObject, since RowBand is used here with no null check.
                RowBand = TryCast(.FindObject(lRowBand), DataBand)
                For Each _Object As TextObject In RowBand.ChildObjects
                    ' Handlers are removed before being added, so repeated calls leave each text
                    ' object with a single copy of each handler.
                    RemoveHandler _Object.MouseEnter, AddressOf Me.RowBand_MouseEnter
                    RemoveHandler _Object.MouseLeave, AddressOf Me.RowBand_MouseLeave
                    RemoveHandler _Object.Click, AddressOf Me.RowBand_Click
                    AddHandler _Object.MouseEnter, AddressOf Me.RowBand_MouseEnter
                    AddHandler _Object.MouseLeave, AddressOf Me.RowBand_MouseLeave
                    AddHandler _Object.Click, AddressOf Me.RowBand_Click

                    ' Objects whose names start with lTxtOrden stay in the band but are drawn
                    ' invisible.
                    If _Object.Name.StartsWith(lTxtOrden) Then
                        _Object.TextColor = Color.Transparent
                        _Object.FillColor = Color.Transparent
                    End If
                Next

                '<REPORTE> Filtros
                SetFiltrosAplicados(mReport.Report)
                '</REPORTE> Filtros
                FastReportes.CrearLinkSabio(mReport)

                '<REPORTE> Logo
                SetLogo(mReport)
                '</REPORTE> Logo
                .Preview = FRPreview

                ' Orientation is set on each page before Prepare, and only in this branch.
                For Each vpg As ReportPage In .Pages
                    vpg.Landscape = Apaisada
                Next

                ' Prepare builds the pages and ShowPrepared pushes them into the preview assigned
                ' through .Preview.
                .Prepare()
                .ShowPrepared()
            End With
        Else
            mReport.LoadFromString(StringXML)
            mReport.RegisterData(ds)

            For Each dt As DataTable In ds.Tables
                mReport.GetDataSource(dt.TableName).Enabled = True
            Next

            '<REPORTE> Filtros
            SetFiltrosAplicados(mReport)
            '</REPORTE> Filtros

            FastReportes.CrearLinkSabio(mReport)

            '<REPORTE> Logo
            SetLogo(mReport)
            '</REPORTE> Logo

            mReport.Preview = FRPreview
            mReport.Prepare()
            mReport.ShowPrepared()
        End If
    End Sub

    ''' <summary>
    ''' Writes FiltrosAplicados into the txtFiltrosAplicadosAuto object as HTML text, one pair per
    ''' line; with no filters the box is hidden, and a layout without that object is left untouched.
    ''' </summary>
    Private Sub SetFiltrosAplicados(rep As Report)
        Dim txtRP As TextObject = CType(rep.FindObject("txtFiltrosAplicadosAuto"), TextObject)
        If FiltrosAplicados IsNot Nothing AndAlso txtRP IsNot Nothing Then
            txtRP.TextRenderType = FastReport.TextRenderType.HtmlTags

            txtRP.Text = lDefault
            For Each kvp As KeyValuePair(Of String, String) In FiltrosAplicados
                ' A value equal to lDefault omits lDosPuntos, so only the key is shown on that
                ' line.
                txtRP.Text = txtRP.Text & "" & kvp.Key & IIf(kvp.Value <> lDefault, lDosPuntos, lDefault) & "" & kvp.Value & "<br/>"
            Next

            ' The break after the last pair is cut, since Remove drops everything from that index
            ' on; with no pairs there is no break and the text stays as it is.
            Dim iUltimoSalto As Integer = txtRP.Text.LastIndexOf("<br/>")
            If iUltimoSalto >= 0 Then txtRP.Text = txtRP.Text.Remove(iUltimoSalto)
        Else
            If txtRP IsNot Nothing Then txtRP.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Puts LogoReporte into the layout's picture object named by lLogo, if the layout has one.
    ''' </summary>
    Private Sub SetLogo(rep As Report)
        Dim pctL As PictureObject = CType(rep.FindObject(lLogo), PictureObject)
        If pctL IsNot Nothing Then pctL.Image = LogoReporte
    End Sub

#End Region

    ''' <summary>
    ''' Refreshes every cell of row r; an index at or past RowCount is ignored.
    ''' </summary>
    Private Sub UpdateColumns(r As Integer)
        If r < DG.RowCount Then
            For icol = 0 To DG.Columns.Count - 1
                DG.UpdateCellValue(icol, r)
            Next
        End If
    End Sub

#Region "Check all/none"

    ''' <summary>
    ''' Creates a 15x15 header check box named lChk plus the column name and stores it in
    ''' molstHeaderCheckBox under the column index. Any control already in DG with that name is
    ''' removed first, so the grid hosts one box per name.
    ''' </summary>
    Private Sub AddHeaderCheckBox(pszNombre As String, piColumnIndex As Integer, pszEtiquta As String)
        Dim _CheckBox As New CheckBox With {.Size = New Drawing.Size(15, 15), .Name = lChk + pszNombre, .Text = pszEtiquta}

        AddHandler _CheckBox.MouseClick, AddressOf HeaderCheckBox_MouseClick
        AddHandler _CheckBox.KeyUp, AddressOf HeaderCheckBox_KeyUp

        molstHeaderCheckBox.Add(piColumnIndex, _CheckBox)

        If DG.Controls.ContainsKey(_CheckBox.Name) Then _
            DG.Controls.RemoveByKey(_CheckBox.Name)

        DG.Controls.Add(_CheckBox)
    End Sub

    Private Sub ResetHeaderCheckBoxLocation(poHeader As CheckBox, ColumnIndex As Integer, RowIndex As Integer)
        Dim oCell As Rectangle = DG.GetCellDisplayRectangle(ColumnIndex, RowIndex, True)

        Dim vPoint As New Drawing.Point
        ' Centers the box in the cell plus one pixel; e.g. a 101-wide cell at X=200 with the
        ' 15-wide box gives 200 + (101-15)/2 + 1 = 244.
        vPoint.X = oCell.Location.X + (oCell.Width - poHeader.Width) / 2 + 1
        vPoint.Y = oCell.Location.Y + (oCell.Height - poHeader.Height) / 2 + 1

        poHeader.Location = vPoint
    End Sub

#End Region

#Region "Clases públicas que interactuan con la grilla"

    ''' <summary>
    ''' Only editable grids are searched, and any other Tipo gets False. Column col of each row in
    ''' GetDataTable is compared with val using VB Object equality.
    ''' </summary>
    Public Function ExisteValor(col As String, val As Object) As Boolean
        If Tipo = TiposDeGrillas.eEditable Then

            For Each row As DataRow In GetDataTable.Rows
                If row(col) = val Then Return True
            Next

        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a RowFilter over the visible string-typed Items columns, joined by lFiltroLike, with
    ''' the trimmed input escaped by EscaparLike. Input equal to lDefault clears the filter. An
    ''' exception raised before the filter is assigned leaves the previous filter in place.
    ''' </summary>
    Public Sub Filtrar(txtFiltro As String)
        Try
            Dim vSFiltro As String = lDefault

            Dim dt As DataTable = TryCast(DG.DataSource, DataTable)
            If dt IsNot Nothing Then

                If txtFiltro <> lDefault Then
                    For Each _item As DataItem In Items
                        If Not _item.Oculto AndAlso
                           dt.Columns(_item.Nombre).DataType Is Type.GetType(lString) Then
                            vSFiltro += _item.Nombre & lFiltroLike & SylaVel.ParametrosHelper.EscaparLike(txtFiltro.Trim) & ""
                        End If
                    Next

                    ' The last three characters are cut off the built expression before it is
                    ' applied.
                    If vSFiltro.Length >= 3 Then
                        vSFiltro = Microsoft.VisualBasic.Left(vSFiltro, vSFiltro.Length - 3)
                    End If
                End If

                dt.DefaultView.RowFilter = vSFiltro
                ' Listeners are told the current row, since filtering can change which row is
                ' current.
                RaiseEvent CambioFilaSeleccionada(DG.CurrentRow)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Without Columna, the first visible cell whose text contains the trimmed input, ignoring
    ''' case, is found by scanning rows and then cells. With Columna, an exact match in that column
    ''' is needed and the scan stops at the new-row placeholder. A hit is selected and made current,
    ''' raises CambioFilaSeleccionada and returns True.
    ''' </summary>
    Public Function Buscar(TextoABuscar As String, Optional Columna As String = "") As Boolean
        Dim vRetorno As Boolean = False

        If TextoABuscar = String.Empty Then Return False        ' no hay exito al querer buscar vacio
        If DG.RowCount = 0 Then Return False                    ' tampoco si no hay filas

        DG.ClearSelection()


        If Columna = String.Empty Then
            For Each dr As DataGridViewRow In DG.Rows
                For Each dc As DataGridViewCell In dr.Cells
                    If dc.Visible AndAlso dc.Value IsNot Nothing AndAlso dc.Value.ToString().ToUpper.Contains(TextoABuscar.Trim.ToUpper) Then
                        dr.Selected = True
                        DG.CurrentCell = dc
                        RaiseEvent CambioFilaSeleccionada(DG.CurrentRow)
                        Return True
                    End If
                Next
            Next
        Else
            For Each row As DataGridViewRow In DG.Rows
                If row.IsNewRow Then Return False
                If row.Cells(Columna).Value.ToString() = TextoABuscar Then
                    row.Selected = True
                    ' Each visible cell is made current in turn, so the current cell ends up in
                    ' the last visible column of the matched row.
                    For Each dc As DataGridViewCell In row.Cells
                        If dc.Visible Then
                            DG.CurrentCell = dc
                        End If
                    Next
                    RaiseEvent CambioFilaSeleccionada(DG.CurrentRow)
                    Return True
                End If
            Next
        End If

        Return vRetorno
    End Function

    ''' <summary>
    ''' In grouped mode the table comes from DSource instead of DG's binding; either cast throws if
    ''' the source is not a DataTable.
    ''' </summary>
    Public Function GetDataTable() As DataTable
        If ModoAgrupado Then
            Return DirectCast(DSource, DataTable)
        End If
        Return CType(DG.DataSource, DataTable)
    End Function

    Public Function GetDataTableFromRows() As DataTable
        ' ret is the bound table itself, not a copy, so any row added here changes the grid's
        ' source.
        Dim ret = DirectCast(DG.DataSource, DataTable)
        For Each newfila As DataGridViewRow In DG.Rows
            If newfila.IsNewRow AndAlso TypeOf newfila.DataBoundItem Is DataRow Then
                ret.Rows.Add(CType(newfila.DataBoundItem, DataRow))
            End If
        Next
        Return ret
    End Function


    ''' <summary>
    ''' For editable grids, only added or modified rows are checked. The first Items field that is
    ''' empty under NNString and is required, a search field or a combo box shows a message, moves
    ''' the cursor there in edit mode and returns True.
    ''' </summary>
    Public Function HayErrores() As Boolean
        If Tipo = TiposDeGrillas.eEditable Then
            For Each newfila As DataGridViewRow In DG.Rows
                Dim dr As DataRowView = CType(newfila.DataBoundItem, DataRowView)
                If dr IsNot Nothing AndAlso dr.Row.RowState <> DataRowState.Unchanged Then
                    For Each mDataItem As DataItem In Items
                        If (mDataItem.TipoControl = TiposDeControl.eBuscador Or mDataItem.TipoControl = TiposDeControl.eComboBox Or Not mDataItem.AceptaNulos) AndAlso NNString(newfila.Cells(mDataItem.Nombre).Value) = lDefault Then
                            MsgBox(lFalta & mDataItem.Etiqueta,
                                   MsgBoxStyle.Information, lATENCION, lNO, lDefault)
                            DG.CurrentCell = newfila.Cells(mDataItem.Nombre)
                            DG.BeginEdit(True)
                            Return True
                        End If
                    Next

                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' With no argument, consulta grids read the first selected row and editable grids read the row
    ''' of the first selected cell. With a row, the new-row placeholder gives Nothing and a bound
    ''' row returns its DataRow. Any exception, such as an empty selection, yields Nothing.
    ''' </summary>
    Public Function GetDataRow(Optional dgvRow As DataGridViewRow = Nothing) As DataRow
        Dim dr As DataRow = Nothing
        Try
            If dgvRow Is Nothing Then
                If Tipo = TiposDeGrillas.eConsulta Then
                    dr = CType(DG.SelectedRows(0).DataBoundItem, DataRowView).Row
                ElseIf Tipo = TiposDeGrillas.eEditable Then
                    dr = CType(DG.Rows(DG.SelectedCells.Item(0).RowIndex).DataBoundItem, DataRowView).Row
                End If
            Else
                If dgvRow.DataGridView.Rows(dgvRow.Index).IsNewRow Then
                    Return dr
                Else
                    If ModoAgrupado Then
                        ' The row from NewRow is never added to the table, so it stays detached;
                        ' every grid column name must exist in the table, or the assignment throws
                        ' and the result is Nothing.
                        dr = GetDataTable.NewRow
                        For Each column As DataGridViewColumn In dgvRow.DataGridView.Columns
                            dr(column.Name) = dgvRow.Cells(column.Name).Value
                        Next
                    Else
                        dr = CType(dgvRow.DataGridView.Rows(dgvRow.Index).DataBoundItem, DataRowView).Row
                    End If
                End If

            End If
        Catch ex As Exception
            dr = Nothing
        End Try
        Return dr
    End Function


#End Region
End Class

End Namespace
