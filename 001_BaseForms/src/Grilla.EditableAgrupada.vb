Imports System.Linq
Imports ExcelLibrary
Imports ExcelLibrary.SpreadSheet
Imports Comunes
Imports BaseForms.IntervaloFechas
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows.Forms.CheckBox
Imports Krypton.Toolkit.Suite.Extended.Outlook.Grid
Imports Krypton.Toolkit
Imports Comunes.FuncionesComunes
Imports BaseForms
Namespace BaseForms
Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the editable grid on DG from Items. It hides the grid while columns are rebuilt and
    ''' shows it again at the end, so a failure part-way leaves DG hidden.
    ''' </summary>
    Private Sub SetearGrillaEditable()
        ' Dictionary for storing header checkboxes
        molstHeaderCheckBox = New Dictionary(Of Integer, CheckBox)
        ' Obtener referencia local de la grilla para mejor rendimiento
        With DG
            .Visible = False
            Reset()
            ' When the grid is not scrolleable, columns fill the width. When it is, they size to
            ' the displayed cells, and the loop below also fixes their MinimumWidth.
            .AutoSizeColumnsMode = If(Not Scrolleable, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.DisplayedCells)
            .AutoGenerateColumns = False
            EstablecerDataSourceSeguro(DG, DSource)
            .ReadOnly = False
            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            .EnableHeadersVisualStyles = False
            .AllowUserToOrderColumns = False
            .StateCommon.DataCell.Content.Font = Me.Font

            ' Every branch of the Select adds exactly one column, so this counter matches the
            ' item's position in Items. AddHeaderCheckBox relies on it being the column index.
            Dim colIndex As Integer = 0 ' Contador para el índice de columna

            ' Definición de columnas
            For Each dr In Items
                Select Case dr.TipoControl
                    Case TiposDeControl.eCheckBox
                        ' Configuración de la columna de checkboxes
                        Dim cbx As New KryptonDataGridViewCheckBoxColumn With {
                            .Name = dr.Nombre,
                            .ThreeState = False,
                            .DataPropertyName = dr.Nombre
                        }
                        Me.DG.Columns.Add(cbx)

                        ' Configuración del checkbox en el encabezado
                        If dr.AgregarCheckBoxHeader Then
                            cbx.HeaderText = ""
                            AddHeaderCheckBox(dr.Nombre, colIndex, dr.Etiqueta)
                        End If

                    Case TiposDeControl.eComboBox
                        ' Configuración de la columna de combo box
                        Dim cbb As New DataGridViewComboBoxColumn With {
                            .Name = dr.Nombre,
                            .DataPropertyName = dr.Nombre
                        }
                        ' Handlers fill the combo column's items before it is added. With no
                        ' handler the column has no choices.
                        RaiseEvent NecesitoComboBox(dr, cbb)
                        Me.DG.Columns.Add(cbb)

                    Case TiposDeControl.eFecha
                        ' Configuración de la columna de fecha
                        Dim cfc As New KryptonDataGridViewDateTimePickerColumn With {
                            .Name = dr.Nombre,
                            .DataPropertyName = dr.Nombre
                        }
                        cfc.ResetCalendarTodayText()
                        cfc.CalendarCloseOnTodayClick = True
                        cfc.CalendarTodayText = "Hoy"
                        cfc.CalendarShowToday = True
                        cfc.CalendarShowTodayCircle = True
                        ' "Today" is taken once, when the columns are built. It does not move
                        ' forward if the grid stays open past midnight.
                        cfc.CalendarTodayDate = Now
                        ' Fixed day/month/year order, whatever the current culture.
                        cfc.CustomFormat = "dd/MM/yyyy"
                        cfc.Format = DateTimePickerFormat.Custom
                        Me.DG.Columns.Add(cfc)

                    Case TiposDeControl.eBuscador
                        ' Configuración de la columna tipo buscador
                        Dim ctb As New KryptonDataGridViewTextBoxColumn(), bhp As IBuscadorHelper = Nothing
                        ctb.Name = dr.Nombre
                        ctb.DataPropertyName = dr.Nombre
                        ' Tag stays Nothing unless a handler assigns a helper to bhp.
                        RaiseEvent NecesitoBuscadorHelper(dr, bhp)
                        ctb.Tag = bhp
                        ' The light blue header marks the lookup columns.
                        ctb.HeaderCell.Style.BackColor = Color.LightBlue
                        ctb.SortMode = DataGridViewColumnSortMode.NotSortable
                        Me.DG.Columns.Add(ctb)
                        RemoveHandler DG.KeyPress, AddressOf DG_PresionoTeclas
                        AddHandler DG.KeyPress, AddressOf DG_PresionoTeclas

                    Case TiposDeControl.eBoton
                        ' Configuración de la columna de botones
                        Dim brp As New KryptonDataGridViewButtonColumn With {
                            .Name = dr.Nombre,
                            .DataPropertyName = dr.Nombre
                        }
                        Me.DG.Columns.Add(brp)

                    Case Else
                        ' Configuración de la columna de texto
                        Dim ctp As New DataGridViewTextBoxColumn With {
                            .Name = dr.Nombre,
                            .DataPropertyName = dr.Nombre
                        }
                        Me.DG.Columns.Add(ctp)
                End Select

                ' Configuración de visibilidad, etiqueta y edición para cada columna
                If DG.Columns.Contains(dr.Nombre) Then
                    With DG.Columns(dr.Nombre)
                        .Visible = Not dr.Oculto
                        .HeaderText = dr.Etiqueta
                        .ReadOnly = dr.SoloLectura

                        ' Ajusta la alineación y el formato de las celdas según el tipo de datos
                        If .ValueType IsNot Nothing Then
                            If dr.TipoControl = TiposDeControl.eCheckBox Then
                                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            Else
                                ' The type is matched by its full name, so only the listed numeric
                                ' and Boolean types are right-aligned or centred. Everything else
                                ' is left-aligned.
                                Select Case .ValueType.ToString()
                                    Case "System.Int64", "System.Int32", "System.Int16"
                                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                    Case "System.Double", "System.Decimal", "System.Single"
                                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                    Case "System.Boolean"
                                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                                    Case Else
                                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                End Select
                            End If

                            ' Establece el formato predeterminado de cada columna según el tipo de datos
                            If dr.Formato = "" Then
                                ' An empty Formato picks a default by type. Floating and decimal
                                ' values get two decimals, for example 1234.5 shows as 1,234.50
                                ' under an en-US culture. Integers stay unformatted.
                                Select Case .ValueType.ToString()
                                    Case "System.Int64", "System.Int32", "System.Int16"
                                        .DefaultCellStyle.Format = ""
                                    Case "System.Double", "System.Decimal", "System.Single"
                                        .DefaultCellStyle.Format = "N2"
                                    Case Else
                                        .DefaultCellStyle.Format = ""
                                End Select
                            ElseIf dr.Formato = GrillaFormatoNumerico.Fecha Then
                                ' The GrillaFormatoNumerico values are mapped to fixed format
                                ' strings. Any other Formato is passed through as a raw .NET
                                ' format string.
                                .DefaultCellStyle.Format = "dd/MM/yyyy"
                            ElseIf dr.Formato = GrillaFormatoNumerico.Hora Then
                                .DefaultCellStyle.Format = "HH:mm"
                            ElseIf dr.Formato = GrillaFormatoNumerico.Moneda Then
                                ' "c" uses the currency symbol and decimals of the current
                                ' culture.
                                .DefaultCellStyle.Format = "c"
                            Else
                                .DefaultCellStyle.Format = dr.Formato
                            End If
                        End If
                    End With
                End If

                colIndex += 1 ' Incrementar el índice de columna
            Next
            Dim CantidadSoloLectura As Integer = 0
            Dim CantidadEditables As Integer = 0

            ' Después de definir las columnas, agregar:
            .RowHeadersWidth = 20
            ' An Ancho of 0 is replaced by an equal share and written back to the item, so later
            ' rebuilds keep that share. With 3 items, CInt(100 / 3) gives 33. An empty Items skips
            ' the loop, so there is no division by zero.
            For Each dr In Items
                ' Establecer Ancho automático
                If dr.Ancho = 0 Then dr.Ancho = CInt((100 / Items.Count))

                ' Establece el ancho de la columna en base a la propiedad "Ancho" de DataItem según la relación que tenga dicha columna con el resto de las columnas

                If DG.Columns(dr.Nombre) IsNot Nothing Then
                    With DG.Columns(dr.Nombre)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ' Ancho is a percentage of the width left after the row headers, less one
                        ' pixel per item. For example, DG.Width 520, RowHeadersWidth 20 and 5
                        ' items give (520 - 20 - 5) / 100 = 4.95, and an Ancho of 20 gives a width
                        ' of 99. RowHeadersWidth must be set before this line because it feeds the
                        ' result.
                        .Width = CInt((((Me.DG.Width - Me.DG.RowHeadersWidth) - Items.Count) / 100) * dr.Ancho)
                        If Scrolleable Then
                            ' In scrolleable mode the computed width is also the minimum, so
                            ' DisplayedCells sizing cannot shrink the column below it.
                            .MinimumWidth = .Width
                        End If
                        If Not dr.Oculto Then
                            If dr.SoloLectura Then
                                CantidadSoloLectura += 1
                            Else
                                CantidadEditables += 1
                            End If
                        End If
                    End With
                End If
            Next
            ' Row headers appear only when rows may be deleted, giving the user a handle to select
            ' a whole row.
            .RowHeadersVisible = PuedeEliminar
            .Visible = True
        End With
    End Sub

    ''' <summary>
    ''' Builds the grouped Outlook grid from Items and DSource. The order is columns, then rows,
    ''' then groups, then widths, and finally the groups are collapsed. Any failure is rethrown
    ''' wrapped, with the original kept as the inner exception.
    ''' </summary>
    Private Sub SetearGrillaAgrupada()
        Try
            With outDG
                .ClearEverything()
                .ClearGroups()

                'Muy importante!!!
                'Un grilla no puede tener ninguna fila o columna para poder ser asignada a un control de datos

                'Borrar las columnas no puede hacerse si el control de datos todabia existe y está asignado al datagridview
                .Columns.Clear()
                .Rows.Clear()

                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .AutoGenerateColumns = False

                .AllowUserToAddRows = PuedeAgregar
                .AllowUserToDeleteRows = PuedeEliminar
                .AllowUserToResizeRows = PermitirReajustarTamañoFilas
                ' Only grids of type eEditable allow editing.
                .ReadOnly = Not Tipo = TiposDeGrillas.eEditable
                .AllowDrop = True ' Importante para manejar el movimiento de columnas
                .GroupBox = outGr
                .RegisterGroupBoxEvents()
                .RowHeadersVisible = False
                .HideColumnOnGrouping = True
                .SelectionMode = Me.ModoSeleccion
                .AllowUserToResizeRows = PermitirReajustarTamañoFilas
                .AllowUserToOrderColumns = False

                'Antes de definir las columnas se deben establecer todas las propiedades que dependan de la tabla, ya que cuando se asigna el evento
                'de Asignar fila a la grilla saltan eventos que tienen que ver con la tabla y tiene que estar todos los objetos cargados previamente

                'Definir las columnas antes que las propiedades
                Dim intItem As Integer = 0
                For Each dr In Me.Items
                    Select Case dr.TipoControl
                        Case TiposDeControl.eCheckBox
                            ' Configuración de la columna de checkboxes
                            Dim cbx As New KryptonDataGridViewCheckBoxColumn With {
                                .Name = dr.Nombre,
                                .ThreeState = False,
                                .DataPropertyName = dr.Nombre,
                                .SortMode = DataGridViewColumnSortMode.Programmatic
                            }
                            .Columns.Add(cbx)
                            ' Each column must also be registered with the Outlook grid, or it
                            ' cannot be grouped or sorted. Programmatic SortMode leaves sorting to
                            ' the Outlook grid.
                            .AddInternalColumn(cbx, New OutlookGridDefaultGroup(), SortOrder.None, -1, -1)

                            ' Configuración del checkbox en el encabezado
                            If dr.AgregarCheckBoxHeader Then
                                cbx.HeaderText = ""
                                ' intItem equals the column index because every branch adds one
                                ' column.
                                AddHeaderCheckBox(dr.Nombre, intItem, dr.Etiqueta)
                            End If

                        Case TiposDeControl.eComboBox
                            ' Configuración de la columna de combo box
                            Dim cbb As New DataGridViewComboBoxColumn With {
                                .Name = dr.Nombre,
                                .DataPropertyName = dr.Nombre
                            }
                            RaiseEvent NecesitoComboBox(dr, cbb)
                            cbb.SortMode = DataGridViewColumnSortMode.Programmatic
                            .Columns.Add(cbb)
                            .AddInternalColumn(cbb, New OutlookGridDefaultGroup(), SortOrder.None, -1, -1)

                        Case TiposDeControl.eFecha
                            ' Configuración de la columna de fecha
                            Dim cfc As New KryptonDataGridViewDateTimePickerColumn With {
                                .Name = dr.Nombre,
                                .DataPropertyName = dr.Nombre
                            }
                            cfc.ResetCalendarTodayText()
                            cfc.CalendarCloseOnTodayClick = True
                            cfc.CalendarTodayText = "Hoy"
                            cfc.CalendarShowToday = True
                            cfc.CalendarShowTodayCircle = True
                            cfc.CalendarTodayDate = Now
                            cfc.CustomFormat = "dd/MM/yyyy"
                            cfc.Format = DateTimePickerFormat.Custom
                            cfc.SortMode = DataGridViewColumnSortMode.Programmatic
                            .Columns.Add(cfc)
                            .AddInternalColumn(cfc, New OutlookGridDefaultGroup(), SortOrder.None, -1, -1)

                        Case TiposDeControl.eBuscador
                            ' Configuración de la columna tipo buscador
                            Dim ctb As New KryptonDataGridViewTextBoxColumn(), bhp As IBuscadorHelper = Nothing
                            ctb.Name = dr.Nombre
                            ctb.DataPropertyName = dr.Nombre
                            RaiseEvent NecesitoBuscadorHelper(dr, bhp)
                            ctb.Tag = bhp
                            ctb.HeaderCell.Style.BackColor = Color.LightBlue
                            ctb.SortMode = DataGridViewColumnSortMode.Programmatic
                            .Columns.Add(ctb)
                            .AddInternalColumn(ctb, New OutlookGridDefaultGroup(), SortOrder.None, -1, -1)

                        Case TiposDeControl.eBoton
                            ' Configuración de la columna de botones
                            Dim brp As New KryptonDataGridViewButtonColumn With {
                                .Name = dr.Nombre,
                                .DataPropertyName = dr.Nombre,
                                .SortMode = DataGridViewColumnSortMode.Programmatic
                            }
                            .Columns.Add(brp)
                            .AddInternalColumn(brp, New OutlookGridDefaultGroup(), SortOrder.None, -1, -1)

                        Case Else
                            ' Configuración de la columna de texto
                            Dim ctp As New KryptonDataGridViewTextBoxColumn With {
                                .Name = dr.Nombre,
                                .SortMode = DataGridViewColumnSortMode.Programmatic,
                                .DataPropertyName = dr.Nombre
                            }
                            .Columns.Add(ctp)
                            .AddInternalColumn(ctp, New OutlookGridDefaultGroup(), SortOrder.None, -1, -1)
                    End Select

                    intItem += 1
                Next

                ' Across start and end method calls, do not draw...
                .SuspendLayout()

                .ClearInternalRows()

                Dim newRows As List(Of OutlookGridRow) = New List(Of OutlookGridRow)

                If DSource IsNot Nothing Then
                    ' DSource must be a DataTable. Any other type fails the cast and ends up in
                    ' the wrapped exception below.
                    For Each dr As DataRow In CType(DSource, DataTable).Rows
                        ' Creo una nueva fila en el OutlookGridRow
                        Dim nr As OutlookGridRow = New OutlookGridRow()
                        Dim objs As List(Of Object) = New List(Of Object)
                        ' Y agrego uno por cada item, este es un array con los valores de las columnas las cuales se deben respetar el orden con los items ya que es relativo a cada uno por eso se tiene que hacer asi
                        ' Cada objeto le pertenece a un item y tiene que respetar su orden relativo
                        For Each dri As DataItem In Me.Items
                            ' CreateCells assigns values by position, so they are added in Items
                            ' order to match the column order. A Nombre missing from the table
                            ' throws here.
                            objs.Add(dr(dri.Nombre))
                        Next
                        nr.CreateCells(outDG, objs.ToArray())
                        newRows.Add(nr)
                    Next

                    ' This runs only when there is a DSource. Without one, the columns keep their
                    ' default header text, visibility and read-only state.
                    For Each dri As DataItem In Me.Items
                        Dim col = .Columns(dri.Nombre)
                        ' The column type comes from the DataTable, and the alignment and format
                        ' below depend on it. Unlike the editable grid, DateTime and TimeSpan are
                        ' centred here.
                        col.ValueType = CType(DSource, DataTable).Columns(dri.Nombre).DataType
                        col.Visible = Not dri.Oculto
                        col.HeaderText = dri.Etiqueta
                        col.ReadOnly = dri.SoloLectura

                        ' Ajusta la alineación y el formato de las celdas según el tipo de datos
                        If dri.TipoControl = TiposDeControl.eCheckBox Then
                            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Else
                            Dim t = col.ValueType
                            If t Is GetType(Long) OrElse t Is GetType(Integer) OrElse t Is GetType(Short) Then
                                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ElseIf t Is GetType(Double) OrElse t Is GetType(Decimal) OrElse t Is GetType(Single) Then
                                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ElseIf t Is GetType(Boolean) OrElse t Is GetType(DateTime) OrElse t Is GetType(TimeSpan) Then
                                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            Else
                                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            End If
                        End If

                        ' Establece el formato predeterminado de cada columna según el tipo de datos
                        If dri.Formato = "" Then
                            Dim t = col.ValueType
                            If t Is GetType(Long) OrElse t Is GetType(Integer) OrElse t Is GetType(Short) Then
                                col.DefaultCellStyle.Format = ""
                            ElseIf t Is GetType(Double) OrElse t Is GetType(Decimal) OrElse t Is GetType(Single) Then
                                col.DefaultCellStyle.Format = "N2"
                            Else
                                col.DefaultCellStyle.Format = ""
                            End If
                        Else
                            ' Formato is applied exactly as given. The GrillaFormatoNumerico
                            ' mapping used in the editable grid is not done here.
                            col.DefaultCellStyle.Format = dri.Formato
                        End If
                    Next
                End If

                .ResumeLayout()

                ' Don't forget to AssignRows! 

                .AssignRows(newRows)


                'Proceso de columnas
                Dim CantidadDeGrupos As Integer = 0
                'Después agregar las columnas en el orden que corresponde
                For Each dr In Me.Items
                    ' Every item with a Grupo becomes a group level, sorted ascending. Levels nest
                    ' in Items order, and the first grouped item is the outermost. Items without
                    ' an Imagen get the default group image.
                    If dr.Grupo <> "" Then
                        Dim newGroup As New OutlookGridDefaultGroup()
                        If dr.Imagen Is Nothing Then
                            newGroup.GroupImage = My.Resources.subebaja16
                        Else
                            newGroup.GroupImage = dr.Imagen
                        End If
                        .GroupColumn(dr.Nombre, SortOrder.Ascending, newGroup)
                        CantidadDeGrupos += 1
                    End If
                Next

                .ForceRefreshGroupBox()

                .Fill()
                ' Grouped columns are hidden, so the width loop below skips them.
                .HideColumnOnGrouping = True
                .Dock = DockStyle.Fill
                .Visible = True

                .RowHeadersWidth = 20
                ' Widths are set only after the rows are assigned and grouped. Only visible
                ' columns get a width, but every item still counts in Items.Count for the share
                ' and the per-item deduction.
                For Each dr In Me.Items
                    ' Establecer Ancho automático
                    If dr.Ancho = 0 Then dr.Ancho = CInt((100 / Me.Items.Count))
                    ' El ancho no se pueda agregar hasta despues que de haberle agregado datos a la grilla 
                    ' Establece el ancho de la columna en base a la propiedad "Ancho" de DataItem según la relación que tenga dicha columna con el resto de las columnas
                    If .Columns(dr.Nombre) IsNot Nothing AndAlso .Columns(dr.Nombre).Visible Then
                        With .Columns(dr.Nombre)
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            ' Same percentage formula as in the editable grid, computed from DG's
                            ' width and row headers.
                            .Width = CInt((((Me.DG.Width - Me.DG.RowHeadersWidth) - Me.Items.Count) / 100) * dr.Ancho)
                        End With
                    End If
                Next
            End With

            ' Groups start collapsed once the grid is filled.
            ColapsarGrupos()
        Catch ex As Exception
            Throw New Exception("Error al exportar el archivo PDF.", ex)
        End Try
    End Sub

End Class
End Namespace
