Imports Telerik.WinControls.UI
Imports System.Net.Mime.MediaTypeNames
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Krypton.Toolkit
Imports Krypton.Toolkit.Suite.Extended.Outlook.Grid
Imports Comunes
Namespace BaseForms

Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl

    Public Sub TxtBuscador_KeyUp(sender As Object, e As EventArgs) Handles txtBuscador.KeyUp
        If list Is Nothing Then
            Dim dt As DataTable
            Dim filtroConcatenado As String = ""
            dt = TryCast(DG.DataSource, DataTable)

            If dt IsNot Nothing AndAlso Not dt.DefaultView Is Nothing Then
                ' Each keystroke starts from all rows. With an empty box the sub exits after this
                ' reset, leaving every row shown.
                dt.DefaultView.RowFilter = ""
                ' The footer gets a " (n Fila/s)" suffix while filtering, so it is saved only when
                ' it has no "(", and repeated searches do not stack counts. For example "Clientes"
                ' becomes "Clientes (12 Fila/s)".
                If Not Pie.Contains("(") Then
                    strPieOriginal = Pie
                End If
                If DG.Rows.Count > 0 Then
                    Try
                        If txtBuscador.Text = "" & "" Then
                            Exit Sub
                        End If
                        If Not String.IsNullOrEmpty(txtBuscador.Text) Then
                            ' Words split on "+" become one bracketed group each, joined by OR, so
                            ' a row stays if any word matches any text or date column. For
                            ' "ana+gomez" with columns Nombre and Alta this gives (Nombre LIKE
                            ' '%ana%' OR Alta LIKE '%ana%') OR (... '%gomez%' ...), with each
                            ' column wrapped in CONVERT.
                            Dim palabras() As String = txtBuscador.Text.Split("+")
                            For Each palabra As String In palabras
                                filtroConcatenado &= "("
                                For Each col As DataColumn In dt.Columns
                                    If col.DataType Is GetType(String) Or col.DataType Is GetType(Date) Or col.DataType Is GetType(DateTime) Then
                                        ' CONVERT to string lets dates match as text, and doubling
                                        ' quotes keeps a ' in the word from closing the literal.
                                        ' Numeric columns are never searched.
                                        filtroConcatenado &= String.Format("{0} LIKE '%{1}%' OR ", "CONVERT(" & col.ColumnName & ", 'System.String')", palabra.Replace("'", "''"))
                                    End If
                                Next
                                filtroConcatenado = filtroConcatenado.Substring(0, filtroConcatenado.Length - " OR ".Length)
                                filtroConcatenado &= ") OR "
                            Next
                        End If

                        If filtroConcatenado <> "" Then
                            ' The built filter ends in ") OR ", and this trims the trailing " OR "
                            ' before the filter is applied.
                            filtroConcatenado = filtroConcatenado.Substring(0, filtroConcatenado.Length - " OR ".Length)
                            dt.DefaultView.RowFilter = filtroConcatenado
                        Else
                            dt.DefaultView.RowFilter = ""
                        End If

                        If filtroConcatenado <> "" Then
                            Pie = strPieOriginal & " (" & dt.DefaultView.Count & " Fila/s)"
                        Else
                            Pie = strPieOriginal
                        End If
                        If DG.SelectedRows.Count > 0 Then
                            RaiseEvent CambioFilaSeleccionada(DG.SelectedRows(0))
                        End If
                        'Calcular el total
                        If CalculaTotales Then CalcularTotales()
                    Catch ex As EvaluateException
                        FrmBase.MsgBox("Error en el formato del filtro: ", MsgBoxStyle.Information, System.Windows.Forms.Application.ProductName, "Cancelar", "", 0, False)

                    Catch ex As Exception
                        Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
                    End Try
                End If
            End If
        Else
            ' With list set, the binding is not a DataTable, so rows are hidden one by one instead
            ' of filtered. Empty text shows every row again.
            FiltrarDataGridView(txtBuscador.Text)
        End If

    End Sub

    Private Sub FiltrarDataGridView(textoFiltro As String)
        Try
            ' Verificar si el DataGridView tiene un origen de datos
            If DG.DataSource IsNot Nothing AndAlso DG.Rows.Count > 0 Then
                ' The bound list's current row cannot be made invisible, so it is hidden after the
                ' loop, once a shown row has become current. With no other row shown, it stays.
                Dim filaActual As DataGridViewRow = DG.CurrentRow
                Dim ocultarActual As Boolean = False
                ' Recorrer las filas del DataGridView
                For Each row As DataGridViewRow In DG.Rows
                    ' Variable para almacenar si la fila contiene el texto de filtro
                    Dim contieneTexto As Boolean = False

                    ' Recorrer las celdas de la fila
                    For Each cell As DataGridViewCell In row.Cells
                        ' Obtener el valor de la celda
                        Dim valorCelda = cell.Value

                        ' Verificar si el texto de filtro se encuentra en el valor de la celda
                        If textoFiltro = "" Then
                            contieneTexto = True
                            Exit For
                        Else
                            ' Matching ignores case and compares each cell's ToString, so hidden
                            ' and numeric columns count too.
                            If valorCelda IsNot Nothing AndAlso valorCelda.ToString().ToUpper().Contains(textoFiltro.ToUpper()) Then
                                contieneTexto = True
                                Exit For ' Salir del bucle si se encuentra el texto de filtro en alguna celda
                            End If
                        End If


                    Next

                    ' Mostrar u ocultar la fila en función de si contiene el texto de filtro
                    If row Is filaActual AndAlso Not contieneTexto Then
                        ocultarActual = True
                    Else
                        row.Visible = contieneTexto
                    End If
                Next
                If ocultarActual Then
                    Dim otraFila As DataGridViewRow = DG.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Visible AndAlso r IsNot filaActual)
                    If otraFila IsNot Nothing Then
                        DG.CurrentCell = otraFila.Cells(DG.CurrentCellAddress.X)
                        filaActual.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Manejar cualquier excepción si ocurre durante el filtrado

        End Try
    End Sub


    Private Sub DG_RowAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DG.RowsAdded
        RaiseEvent FilaAgregada(sender, e)

    End Sub

    Private Sub DG_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles DG.Scroll
        Try
            ' The last row is fully shown when the first shown row index plus the shown row count
            ' equals the total. For example, with 100 rows and 20 shown, NewValue 80 raises
            ' FinScroll.
            If DG.DisplayedRowCount(False) + e.NewValue = DG.RowCount Then RaiseEvent FinScroll()
            'Por si vino de buscar que no haya scrolleado para atras
            If e.NewValue = 0 Then RaiseEvent InicioScroll()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Reset()
        If GrillaAgrupadaSeteada_ Then

            With outDG
                .DataSource = Nothing
                .DataBindings.Clear()
                .DataMember = ""
                .Rows.Clear()
                .Columns.Clear()
            End With
        Else
            With DG
                ' Unbinding must come first, because Rows.Clear throws on a data-bound grid.
                .DataSource = Nothing
                .DataBindings.Clear()
                .DataMember = ""
                .Rows.Clear()
                .Columns.Clear()
            End With
        End If
        ' The title is kept when FijarTitulo is set, but the footer is always cleared.
        If Not FijarTitulo Then Titulo = ""
        Pie = ""
    End Sub
    Public Sub Limpiar()
        Try
            If GetDataTable() IsNot Nothing Then
                ' Only rows are removed. Columns and binding stay.
                GetDataTable.Clear()
            End If
            If GrillaAgrupadaSeteada_ Then
                ' GetDataTableFromOutlook always returns a new table built from every row, never
                ' Nothing, so this check always passes.
                If GetDataTableFromOutlook() IsNot Nothing Then
                    outDG.Rows.Clear()
                End If

            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Verifica el uso de memoria antes de configurar la grilla y fuerza garbage collection si es necesario
    ''' </summary>
    Private Sub VerificarMemoriaAntesDeConfigurar()
        Try
            ' Memory is measured before the preventive collection, so a large table in a heavy
            ' process can trigger both collections.
            Dim memoriaAntes As Long = GC.GetTotalMemory(False)
            Dim limiteMemoria As Long = 400 * 1024 * 1024 ' ~400 MB

            ' Verificar tamaño del DataSource si es una tabla
            If DSource IsNot Nothing AndAlso TypeOf DSource Is DataTable Then
                Dim dt As DataTable = CType(DSource, DataTable)
                Dim cantRows As Integer = dt.Rows.Count
                Dim cantCols As Integer = dt.Columns.Count

                ' Si el dataset es muy grande, forzar liberación preventiva
                If cantRows > 10000 OrElse (cantRows * cantCols) > 100000 Then
                    GC.Collect()
                    ' The second collection frees objects whose finalizers have just run.
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                End If
            End If

            ' Verificar memoria actual
            If memoriaAntes > limiteMemoria Then
                ' Forzar liberación de memoria antes de configurar la grilla grande
                GC.Collect()
                GC.WaitForPendingFinalizers()
                GC.Collect()
                Dim memoriaDespues As Long = GC.GetTotalMemory(False)
            End If

        Catch ex As Exception
            ' Si hay error al verificar memoria, continuar sin hacer nada
        End Try
    End Sub

    ''' <summary>
    ''' Establece el DataSource del DataGridView de forma segura, manejando OutOfMemoryException
    ''' </summary>
    Private Sub EstablecerDataSourceSeguro(dataGridView As DataGridView, dataSource As Object)
        Try
            ' Verificar memoria antes de establecer el DataSource
            VerificarMemoriaAntesDeConfigurar()

            ' Establecer el DataSource
            dataGridView.DataSource = dataSource

        Catch ex As OutOfMemoryException
            ' Si hay falta de memoria al establecer el DataSource, intentar liberar y reintentar
            Try
                GC.Collect()
                GC.WaitForPendingFinalizers()
                GC.Collect()
                ' There is one retry after a collection and a short pause. If that also fails, the
                ' grid is left unbound and the caller gets an Exception whose inner exception is
                ' the OutOfMemoryException.
                System.Threading.Thread.Sleep(100)

                dataGridView.DataSource = dataSource
            Catch ex2 As OutOfMemoryException
                dataGridView.DataSource = Nothing
                Throw New Exception("No hay suficiente memoria para establecer el DataSource de la grilla.", ex2)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Setea la grilla tomando de base los items
    ''' </summary>
    ''' <remarks>Ver el tema del renglon de pie, ya q se rehicieron las grillas con outlook</remarks>
    Public Sub SetearGrilla()
        Try
            CargandoDatos_ = True

            ' Verificar memoria antes de configurar
            VerificarMemoriaAntesDeConfigurar()

            Me.SuspendLayout()

            If Not ModoPresentacion Then
                If ModoAgrupado Then
                    txtBuscador.Visible = False
                    GrillaAgrupadaSeteada_ = True
                    SetearGrillaAgrupada()
                Else
                    GrillaAgrupadaSeteada_ = False
                    If outDG.Visible Then outDG.Visible = False
                    If Tipo = TiposDeGrillas.eEditable Or Tipo = TiposDeGrillas.eEditableCompleta Then
                        txtBuscador.Visible = False
                        SetearGrillaEditable()
                        If MostrarBuscadorEditable Then
                            txtBuscador.Visible = True
                            ConfigurarTxtBuscador()
                        Else
                            txtBuscador.Visible = False
                        End If

                    Else
                        SetearGrillaNoEditable()
                        If MostrarBuscador Then
                            txtBuscador.Visible = True
                            ConfigurarTxtBuscador()
                        Else
                            txtBuscador.Visible = False
                        End If
                    End If
                    If Not PH Is Nothing Then
                        If PH.Setear("COLORFILAIMPAR") Then
                            ' Only 7-character values such as "#F0F0F0" are passed to FromHtml.
                            If PH.TEXTO2_.Length = 7 Then
                                Odd = System.Drawing.ColorTranslator.FromHtml(PH.TEXTO2_)
                            End If
                        End If
                        If PH.Setear("COLORFILAPAR") Then
                            If PH.TEXTO2_.Length = 7 Then
                                Even = System.Drawing.ColorTranslator.FromHtml(PH.TEXTO2_)
                            End If
                        End If
                    End If
                End If
                If Not CalculaTotales Then
                    DGTotales.Visible = False
                Else
                    DGTotales.Visible = True
                    ConfigurarDGTotales()
                End If
                DG.Visible = True
                FRPreview.Visible = False
            Else
                txtBuscador.Visible = False
                SetearFastReportPreview()
                DG.Visible = False
                outDG.Visible = False
                FRPreview.Visible = True
            End If
            ' Seleccionamos la primera fila para que tenga foco
            ' la grilla... hay q ver que no venga de un buscar
            If DG.Rows.Count > 0 Then SeleccionarFila(0)


            Exit Sub
        Catch ex As Exception
            Throw New Exception("Se produjo un error al configurar la grilla", ex)
        Finally
            HuboCambios = False
            CargandoDatos_ = False
            Me.ResumeLayout()
            RaiseEvent FinalizoSeteoGrilla(DG, DSource)
        End Try

    End Sub


    Public Sub ColapsarGrupos()

        With outDG
            ' Only second-level groups are collapsed. Top-level groups keep their state.
            For Each Grupo In .GroupCollection.List
                For Each SubGrupo In Grupo.Children.List
                    SubGrupo.Collapsed = True
                Next
            Next
        End With
        outDG.Refresh()
    End Sub
    Public Sub ExpandirGrupos()

        With outDG
            For Each Grupo In .GroupCollection.List
                For Each SubGrupo In Grupo.Children.List
                    SubGrupo.Collapsed = False
                Next
            Next
        End With
        outDG.Refresh()
    End Sub

    ''' <summary>
    ''' EvaluaFilaAOcultar -> devuelve True si se quiere ocultar esa fila
    ''' </summary>
    Public Sub OcultarFilas()
        Dim og As KryptonOutlookGrid
        og = outDG
        ' The grid is hidden and its layout suspended, so there is no repaint for each row while
        ' visibility changes.
        og.Visible = False
        og.SuspendLayout()
        For Each Fila As DataGridViewRow In outDG.InternalRows
            With Fila
                ' Ocultar starts False, so with no handler every row stays visible.
                Dim Ocultar As Boolean = False
                RaiseEvent EvaluaFilaAOcultar(Fila, Ocultar)
                .Visible = Not Ocultar
            End With
        Next
        og.ResumeLayout()
        og.ForceRefreshGroupBox()
        og.Visible = True
        og = Nothing
    End Sub

    Public Function GetDataTableFromOutlook() As DataTable
        Dim dt As New DataTable
        For Each Columna As DataGridViewColumn In outDG.Columns
            Dim Nueva As New DataColumn()
            With Nueva
                .ColumnName = Columna.Name
                .Caption = Columna.HeaderText
                ' The column type is taken from the grid column's ValueType. With no rows, the
                ' result holds columns only.
                .DataType = Columna.ValueType
            End With
            dt.Columns.Add(Nueva)
        Next
        Dim og As KryptonOutlookGrid
        og = outDG
        For Each Fila As OutlookGridRow In outDG.InternalRows
            Dim Nueva As DataRow = dt.NewRow
            For Each celda As DataGridViewCell In Fila.Cells
                If outDG.Columns.Contains(celda.OwningColumn.Name) Then
                    Nueva(celda.OwningColumn.Name) = celda.Value
                End If
            Next
            dt.Rows.Add(Nueva)
        Next

        Return dt
    End Function
    Public Sub TomarFoco(Optional Editando As Boolean = False)
        Try
            ' The first writable, visible item that has a column gets focus. Editing on an empty
            ' grid throws, and the catch swallows it.
            For Each Item As DataItem In Items
                If DG.Columns.Contains(Item.Nombre) Then
                    If Not Item.SoloLectura And Not Item.Oculto Then
                        If Editando Then
                            DG.CurrentCell = DG.Rows(0).Cells(Item.Nombre)
                            DG.BeginEdit(True)
                        Else
                            DG.Focus()
                        End If
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Indica índice de fila selecciona
    ''' </summary>
    ''' <value>índice de fila</value>
    ''' <returns>Devuelve índice de fila seleccionada</returns>
    ''' <remarks>Valor del evento asociado</remarks>
    Public Sub SeleccionarFila(pIndex As Integer)
        DG.ClearSelection()
        ' An index out of range or pointing at a hidden row throws here, and nothing in this sub
        ' catches it.
        DG.FirstDisplayedScrollingRowIndex = pIndex
        DG.Rows(pIndex).Selected = True
        RaiseEvent CambioFilaSeleccionada(DG.Rows(pIndex))
    End Sub

    Public Sub SeleccionarTodo()

        DG.SelectAll()

    End Sub

    Public Sub SeleccionarFila(pFila As DataRow)
        ' The position in DSource matches the grid row only while the view is neither sorted nor
        ' filtered. DSource must be a DataTable, and a row that is not found (-1) is ignored.
        Dim pIndex As Integer = CType(DSource, DataTable).Rows.IndexOf(pFila)
        If pIndex >= 0 Then
            DG.FirstDisplayedScrollingRowIndex = pIndex
            DG.Rows(pIndex).Selected = True
            DG.CurrentCell = DG.Rows(pIndex).Cells(0)
            RaiseEvent CambioFilaSeleccionada(DG.Rows(pIndex))
        End If
    End Sub

    Public Sub CambiarFilaSeleccioanda(pIndex As Integer)
        For Each row As DataGridViewRow In DG.SelectedRows
            row.Selected = False
        Next
        SeleccionarFila(pIndex)
    End Sub

    ''' <summary>
    ''' The DataRow overload of SeleccionarFila does not clear the selection, so it is cleared here
    ''' first.
    ''' </summary>
    Public Sub CambiarFilaSeleccioanda(pFila As DataRow)
        For Each row As DataGridViewRow In DG.SelectedRows
            row.Selected = False
        Next
        SeleccionarFila(pFila)
    End Sub
    Public Sub RecargarBuscadorHelper(i As DataItem)
        Dim BH As IBuscadorHelper = Nothing
        RaiseEvent NecesitoBuscadorHelper(i, BH)
        ' With no handler, BH stays Nothing and the column Tag is cleared. The column named by the
        ' item must exist.
        DG.Columns(i.Nombre).Tag = BH
    End Sub
End Class
End Namespace
