' Exposes the settings of the Grilla control and the handlers that turn user clicks into selected
' rows. Most properties either pass straight through to DG, the title and footer labels or the
' paging buttons, or only store a value in a backing field. The selection accessors choose a
' source by grid type and visibility: selected cells for the editable type, selected rows
' otherwise, or FilaSel when the report preview is shown. The report band handlers highlight bands
' on hover, mark a clicked band light gray, and look up the matching DataRow in DSource, storing
' it in BandaSeleccionada and FilaSel. Cell content clicks raise CheckClick or BotonClick
' according to the TipoControl of the column's Items entry.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports BE_Comprobantes
Imports Comunes.FuncionesComunes
Imports FastReport
Imports FastReport.Data
Imports FastReport.Design
Imports Krypton.Toolkit
Imports System.Drawing.Imaging
Imports FastReport.Export.Image
Imports FastReport.Preview
Imports Krypton.Toolkit.Suite.Extended.Outlook.Grid

Namespace BaseForms
Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl

#Region " Propiedades .... Seccion de Propiedades "


#Region "Propiedades del Grid"

    ''' <summary>
    ''' EnterComoTABConsulta and EnterComoTABEdicion keep no value of their own; reading or writing
    ''' them goes straight to the same-named properties of DG.
    ''' </summary>
    Public Property EnterComoTABConsulta() As Boolean
        Get
            Return DG.EnterComoTABConsulta
        End Get
        Set(value As Boolean)
            DG.EnterComoTABConsulta = value
        End Set
    End Property
    Public Property EnterComoTABEdicion() As Boolean
        Get
            Return DG.EnterComoTABEdicion
        End Get
        Set(value As Boolean)
            DG.EnterComoTABEdicion = value
        End Set
    End Property

    ''' <summary>
    ''' While DG has no DataSource the getter reports False whatever HuboCambios_ holds, so a flag
    ''' set before binding stays hidden until a source is assigned; the setter always stores the
    ''' value.
    ''' </summary>
    Public Property HuboCambios() As Boolean
        Get
            If DG.DataSource Is Nothing Then
                Return False
            Else
                Return HuboCambios_
            End If
        End Get
        Set(value As Boolean)
            HuboCambios_ = value
        End Set
    End Property
    Public Property Tipo() As TiposDeGrillas
        Get
            Return Tipo_
        End Get
        Set(value As TiposDeGrillas)
            Tipo_ = value
        End Set
    End Property
    Public Property ModoPresentacion() As Boolean
        Get
            Return ModoPresentacion_
        End Get
        Set(value As Boolean)
            ModoPresentacion_ = value
        End Set
    End Property

    ''' <summary>
    ''' Grouped mode is derived rather than stored: it becomes True at the first item with a
    ''' non-empty Grupo, and the loop stops there; a null or empty Items gives False. Example: items
    ''' with Grupo "", "Zona", "" give True on the second item.
    ''' </summary>
    Public ReadOnly Property ModoAgrupado() As Boolean
        Get
            Dim Ret As Boolean = False
            If Items IsNot Nothing AndAlso Items.Count > 0 Then
                For Each it As DataItem In Items
                    If it.Grupo <> String.Empty Then
                        Ret = True
                        Exit For
                    End If
                Next it
            End If
            Return Ret
        End Get
    End Property


    ''' <summary>
    ''' Even and Odd map to the default and alternating row back colours, so setting Even alone
    ''' leaves alternating rows with whatever colour Odd holds.
    ''' </summary>
    Public Property [Even]() As Color
        Get
            Return DG.RowsDefaultCellStyle.BackColor
        End Get

        Set(value As Color)
            DG.RowsDefaultCellStyle.BackColor = value
        End Set
    End Property
    Public Property Odd() As Color
        Get
            Return DG.AlternatingRowsDefaultCellStyle.BackColor
        End Get

        Set(value As Color)
            DG.AlternatingRowsDefaultCellStyle.BackColor = value
        End Set
    End Property
    ''' <summary>
    ''' PuedeAgregar, PuedeEliminar and MuestraCabeceraDeFila store nothing; each reads and writes
    ''' AllowUserToAddRows, AllowUserToDeleteRows and RowHeadersVisible of DG respectively.
    ''' </summary>
    Public Property PuedeAgregar() As Boolean
        Get
            Return DG.AllowUserToAddRows
        End Get

        Set(value As Boolean)
            DG.AllowUserToAddRows = value
        End Set
    End Property
    Public Property PuedeEliminar() As Boolean
        Get
            Return DG.AllowUserToDeleteRows
        End Get

        Set(value As Boolean)
            DG.AllowUserToDeleteRows = value
        End Set
    End Property
    Public Property MuestraCabeceraDeFila() As Boolean
        Get
            Return DG.RowHeadersVisible
        End Get

        Set(value As Boolean)
            DG.RowHeadersVisible = value
        End Set
    End Property
#End Region

#Region "Propiedades del Titulo"
    Public Property Titulo() As String
        Get
            Return lblTitulo.Text
        End Get

        Set(value As String)
            lblTitulo.Text = value
            lblTitulo.Visible = value <> String.Empty ' no mostrar la cabeceras si es vacia
        End Set
    End Property
#End Region

#Region "Propiedades del Pie"
    Public Property Pie() As String
        Get
            Return lblPie.Text
        End Get

        Set(value As String)
            lblPie.Text = value
            lblPie.Visible = value <> String.Empty ' no mostrar el pie si es vacio
        End Set
    End Property
    Public Property PieAlign() As HorizontalAlignment
        Get
            Return lblPie.TextAlign
        End Get

        Set(value As HorizontalAlignment)
            lblPie.TextAlign = value
        End Set
    End Property
    ''' <summary>
    ''' The footer alignment takes a HorizontalAlignment on lblPie, but the title alignment takes
    ''' Krypton's PaletteRelativeAlign through the label's StateCommon palette, so the two are set
    ''' with different enum types.
    ''' </summary>
    Public Property TituloAlign() As PaletteRelativeAlign
        Get
            Return lblTitulo.StateCommon.ShortText.TextH
        End Get
        Set(value As PaletteRelativeAlign)
            lblTitulo.StateCommon.ShortText.TextH = value
        End Set
    End Property
#End Region

#Region "Propiedades del Datagrid"
    ''' <summary>
    ''' Unlike the pass-through properties above, these setters only write backing fields and touch
    ''' no control, so a change shows only when some other member reads the field.
    ''' </summary>
    Public Property PermitirReajustarTamañoFilas() As Boolean
        Get
            Return PermitirReajustarTamañoFilas_
        End Get

        Set(value As Boolean)
            PermitirReajustarTamañoFilas_ = value
        End Set
    End Property
    Public Property ModoSeleccion() As DataGridViewSelectionMode
        Get
            Return ModoSeleccion_
        End Get

        Set(value As DataGridViewSelectionMode)
            ModoSeleccion_ = value
        End Set
    End Property
    ''' <summary>
    ''' Seleccionados and FilasSeleccionadas both return DG.SelectedRows; for the editable type,
    ''' which selects by cell, FilaSeleccionada and TablaFilasSeleccionadas read SelectedCells
    ''' instead.
    ''' </summary>
    Public ReadOnly Property Seleccionados() As DataGridViewSelectedRowCollection
        Get
            Return DG.SelectedRows
        End Get
    End Property
    ''' <summary>
    ''' The rows returned switch with GrillaAgrupadaSeteada_: outDG's rows once the grouped grid is
    ''' set up, DG's rows otherwise.
    ''' </summary>
    Public ReadOnly Property Filas() As DataGridViewRowCollection
        Get
            If GrillaAgrupadaSeteada_ Then
                Return outDG.Rows
            Else
                Return DG.Rows
            End If
        End Get
    End Property
    ''' <summary>
    ''' r starts as a fresh detached row from DSource, so a caller with no selection gets an empty
    ''' row with the right columns instead of Nothing. Nothing is returned only when DSource is
    ''' Nothing, when the cast fails, or when the report path has no FilaSel. Any exception is
    ''' swallowed and whatever r held at that point is returned.
    ''' </summary>
    Public ReadOnly Property FilaSeleccionada() As DataRow
        Get
            Dim r As DataRow = Nothing
            If DSource IsNot Nothing Then
                Try
                    r = CType(DSource, DataTable).NewRow()
                    ' Order matters: the editable type uses the row of the first selected cell;
                    ' otherwise a visible DG uses its first selected row; only when neither
                    ' applies and the report preview is visible does FilaSel, set by the band
                    ' click handlers, come back.
                    If Tipo = TiposDeGrillas.eEditable Then
                        If DG.SelectedCells.Count > 0 Then
                            r = GetDataRow(DG.Rows(DG.SelectedCells(0).RowIndex))
                        End If
                    ElseIf DG.Visible AndAlso DG.SelectedRows.Count > 0 Then
                        r = GetDataRow(DG.SelectedRows(0))
                    ElseIf Report.Visible Then
                        Return FilaSel
                    End If
                Catch ex As Exception

                End Try
            End If
            Return r
        End Get
    End Property
    ''' <summary>
    ''' Builds a table with DSource's columns but none of its rows (Clone copies schema only) and
    ''' fills it with the selected rows through ImportRow. With DSource Nothing the result is a new
    ''' table with no columns; with DG hidden or nothing selected it has columns and no rows.
    ''' </summary>
    Public ReadOnly Property TablaFilasSeleccionadas() As DataTable
        Get
            Dim r As DataTable = New DataTable
            Dim dsrc As DataTable = CType(DSource, DataTable)
            Try


                If DSource IsNot Nothing Then
                    r = dsrc.Clone()
                    If DG.Visible Then

                        ' Non-editable types collect whole selected rows, while the editable type
                        ' works from selected cells, several of which may belong to one row.
                        If Tipo <> TiposDeGrillas.eEditable Then
                            If DG.SelectedRows.Count > 0 Then
                                For Each f As DataGridViewRow In DG.SelectedRows
                                    r.ImportRow(GetDataRow(f))
                                Next

                            End If
                        Else
                            If DG.SelectedCells.Count > 0 Then
                                ' fr holds the row indexes already imported, so each row is
                                ' imported once however many of its cells are selected.
                                Dim fr As New HashSet(Of Integer)
                                For Each f As DataGridViewCell In DG.SelectedCells
                                    If fr.Add(f.RowIndex) Then
                                        r.ImportRow(GetDataRow(DG.Rows(f.RowIndex)))
                                    End If
                                Next

                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any failure is rethrown with the original as the inner exception, whereas
                ' FilaSeleccionada swallows its errors.
                Throw New Exception("No se pudo obtener la o las filas seleccionadas", ex)
            End Try
            Return r
        End Get
    End Property
    ''' <summary>
    ''' A row is returned only once the grouped grid is set up and has a current row; the current
    ''' row is cast to OutlookGridRow.
    ''' </summary>
    Public ReadOnly Property FilaAgrupadaSeleccionada() As OutlookGridRow
        Get
            Dim Ret As OutlookGridRow = Nothing
            If GrillaAgrupadaSeteada_ Then
                If outDG.CurrentRow IsNot Nothing Then
                    Ret = CType(outDG.CurrentRow, OutlookGridRow)
                End If
            End If
            Return Ret
        End Get
    End Property

    Public ReadOnly Property FilasSeleccionadas() As DataGridViewSelectedRowCollection
        Get
            Return DG.SelectedRows
        End Get
    End Property
    ''' <summary>
    ''' Report exposes FRPreview as a PreviewControl; FilaSeleccionada checks its Visible to decide
    ''' whether to answer from FilaSel.
    ''' </summary>
    Public ReadOnly Property Report() As PreviewControl
        Get
            Return FRPreview
        End Get
    End Property
    Public Property OcultarColumnas() As Boolean
        Get
            Return OcultarColumnas_
        End Get

        Set(value As Boolean)
            OcultarColumnas_ = value
        End Set
    End Property
    Public Property FijarTitulo() As Boolean
        Get
            Return FijarTitulo_
        End Get

        Set(value As Boolean)
            FijarTitulo_ = value
        End Set
    End Property
    Public Property CalculaTotales() As Boolean
        Get
            Return CalculaTotales_
        End Get

        Set(value As Boolean)
            CalculaTotales_ = value
        End Set
    End Property
    ''' <summary>
    ''' The flag is stored at once, but the search box is rebuilt, shown or hidden and the filters
    ''' cleared only when DG already has columns; before that only the field changes.
    ''' </summary>
    Public Property MostrarBuscador() As Boolean
        Get
            Return MostrarBuscador_
        End Get

        Set(value As Boolean)
            MostrarBuscador_ = value
            If DG.Columns.Count > 0 Then
                ConfigurarTxtBuscador()
                txtBuscador.Visible = value
                LimpiarFiltros()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting this also sets MostrarBuscador to True, which runs that setter's configuration and
    ''' filter reset first; txtBuscador.Visible is then set to this value. So setting False leaves
    ''' MostrarBuscador True but, with columns present, the search box hidden.
    ''' </summary>
    Public Property MostrarBuscadorEditable() As Boolean
        Get
            Return MostrarBuscadorEditable_
        End Get

        Set(value As Boolean)
            MostrarBuscadorEditable_ = value
            MostrarBuscador = True
            If DG.Columns.Count > 0 Then
                ConfigurarTxtBuscador()
                txtBuscador.Visible = value
                LimpiarFiltros()
            End If
        End Set
    End Property

    Public Property MostrarBuscadorAutomaticamente() As Boolean
        Get
            Return MostrarBuscadorAutomaticamente_
        End Get

        Set(value As Boolean)
            MostrarBuscadorAutomaticamente_ = value
        End Set
    End Property
    Public Property Scrolleable() As Boolean
        Get
            Return Scrolleable_
        End Get

        Set(value As Boolean)
            Scrolleable_ = value
        End Set
    End Property
    ''' <summary>
    ''' The getter is True only when all four paging buttons are visible, and the setter shows or
    ''' hides them together, so one button hidden elsewhere makes the getter False.
    ''' </summary>
    Public Property ConPaginado() As Boolean
        Get
            Return btnAtras.Visible And btnPrincipio.Visible And btnSiguiente.Visible And btnFin.Visible
        End Get

        Set(value As Boolean)
            btnAtras.Visible = value
            btnPrincipio.Visible = value
            btnSiguiente.Visible = value
            btnFin.Visible = value
        End Set
    End Property

#End Region


#Region "Variables"
#End Region
#End Region

#Region "Eventos.... Seccion de Eventos"


#Region "Declaracion"

    Public Event RowPrePaint As RowPrePaintEventHandler
    Public Event FinalizoSeteoGrilla As FinalizoSeteoGrillaEventHandler

    Public Event InicioScroll As InicioScrollEventHandler
    Public Event FinScroll As FinScrollEventHandler
    Public Event IrAlPrincipio As IrAlPrincipioEventHandler
    Public Event PaginaAnterior As PaginaAnteriorEventHandler
    Public Event PaginaSiguiente As PaginaSiguienteEventHandler
    Public Event IrAlFinal As IrAlFinalEventHandler

#End Region
    ''' <summary>
    ''' The sender may be the band itself or a text object inside it, whose Parent is taken as the
    ''' band. Only a transparent band turns light blue, so the light-gray selected band keeps its
    ''' mark, and the page is refreshed to repaint. Errors are ignored.
    ''' </summary>
    Private Sub RowBand_MouseEnter(sender As Object, e As EventArgs) Handles RowBand.MouseEnter
        Try
            Dim b As New DataBand
            If TypeOf (sender) Is DataBand Then
                b = CType(sender, DataBand)
            ElseIf TypeOf (sender) Is TextObject Then
                b = CType(CType(sender, TextObject).Parent, DataBand)
            End If
            If b.FillColor = Color.Transparent Then
                b.FillColor = Color.LightBlue
                b.Page.Refresh()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' On leave, any colour except light gray goes back to transparent, so the hover blue
    ''' disappears but the clicked band stays marked.
    ''' </summary>
    Private Sub RowBand_MouseLeave(sender As Object, e As EventArgs) Handles RowBand.MouseLeave
        Try
            Dim b As New DataBand
            If TypeOf (sender) Is DataBand Then
                b = CType(sender, DataBand)
            ElseIf TypeOf (sender) Is TextObject Then
                b = CType(CType(sender, TextObject).Parent, DataBand)
            End If
            If b.FillColor <> Color.LightGray Then
                b.FillColor = Color.Transparent
                b.Page.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A click makes this band the only selected one. Light gray is cleared from every band on the
    ''' page, this band is painted light gray and stored in BandaSeleccionada, and the DataRow
    ''' behind it is looked up and stored in FilaSel for FilaSeleccionada.
    ''' </summary>
    Private Sub RowBand_Click(sender As Object, e As EventArgs) Handles RowBand.Click
        Try
            Dim dt As DataTable = DSource
            Dim b As New DataBand
            Dim camposDataband As New Dictionary(Of String, Object)
            If TypeOf (sender) Is DataBand Then
                b = CType(sender, DataBand)
            ElseIf TypeOf (sender) Is TextObject Then
                b = CType(CType(sender, TextObject).Parent, DataBand)
            End If

            For Each obj As Object In b.Page.ChildObjects
                If TypeOf (obj) Is DataBand Then
                    If CType(obj, DataBand).FillColor = Color.LightGray Then
                        CType(obj, DataBand).FillColor = Color.Transparent
                    End If
                End If
            Next

            b.FillColor = Color.LightGray

            BandaSeleccionada = b

            ' Only text objects named starting with "Text" count, and the column name is the part
            ' after the last underscore: "Text_Cliente_Nombre" gives "Nombre". A name with no
            ' underscore gives the whole name, because LastIndexOf returns -1. A repeated field
            ' name makes Add throw, and the outer Catch absorbs it.
            For Each obj As Object In BandaSeleccionada.ChildObjects
                If Not TypeOf obj Is TextObject Then Continue For
                Dim text As TextObject = CType(obj, TextObject)
                If text.Name.StartsWith("Text") Then
                    Dim dataField As String = text.Name.Substring(text.Name.LastIndexOf("_") + 1)
                    camposDataband.Add(dataField, text)
                End If
            Next
            ' A row is taken only when every field matches its shown text, and the scan stops at
            ' the first such row.
            For Each f As DataRow In dt.Rows
                ' coincide starts False when no fields were collected, so a band without Text
                ' objects never matches and FilaSel keeps its earlier value.
                Dim coincide As Boolean = camposDataband.Count > 0
                For Each item As KeyValuePair(Of String, Object) In camposDataband
                    ' The cell value is compared with the displayed text, raw or formatted.
                    If Not CoincideCampo(f(item.Key), CType(item.Value, TextObject)) Then
                        coincide = False
                        Exit For
                    End If
                Next
                If coincide Then
                    FilaSel = f
                    ' The GoTo leaves both loops at the first match; when no row matches, FilaSel
                    ' is left unchanged and the page is still refreshed.
                    GoTo FilaEncontrada
                End If
            Next
FilaEncontrada:
            b.Page.Refresh()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A null or DBNull value matches only empty text. Any other value matches if the text equals
    ''' its ToString() or the value formatted with the text object's Format; for example, 1234.5
    ''' shown as "$1,234.50" through a currency Format matches on the second test.
    ''' </summary>
    Private Function CoincideCampo(valor As Object, texto As TextObject) As Boolean
        If valor Is Nothing OrElse IsDBNull(valor) Then
            Return texto.Text = String.Empty
        End If
        Return texto.Text = valor.ToString() OrElse texto.Text = texto.Format.FormatValue(valor)
    End Function
    ''' <summary>
    ''' With no Handles clause this runs only when attached with AddHandler. It marks the band like
    ''' the click handler but stores the band's raw text strings and compares them with the cell
    ''' values directly.
    ''' </summary>
    Private Sub RowBand_DobleClick(sender As Object, e As EventArgs)
        Try
            Dim dt As DataTable = DSource
            Dim b As New DataBand
            Dim camposDataband As New Dictionary(Of String, Object)

            If TypeOf (sender) Is DataBand Then
                b = CType(sender, DataBand)
            ElseIf TypeOf (sender) Is TextObject Then
                b = CType(CType(sender, TextObject).Parent, DataBand)
            End If

            For Each obj As Object In b.Page.ChildObjects
                If TypeOf (obj) Is DataBand Then
                    If CType(obj, DataBand).FillColor = Color.LightGray Then
                        CType(obj, DataBand).FillColor = Color.Transparent
                    End If
                End If
            Next


            b.FillColor = Color.LightGray

            BandaSeleccionada = b

            For Each text As TextObject In BandaSeleccionada.ChildObjects
                If text.Name.StartsWith("Text") Then
                    Dim dataField As String = text.Name.Substring(text.Name.LastIndexOf("_") + 1)
                    Dim DataItemValor As String = text.Text
                    camposDataband.Add(dataField, DataItemValor)
                End If
            Next
            ' A row is taken as soon as any single field's value equals its band text, rather than
            ' only when all fields match; the GoTo leaves at that first hit.
            For Each f As DataRow In dt.Rows
                For Each item As KeyValuePair(Of String, Object) In camposDataband
                    If f(item.Key) = item.Value Then
                        FilaSel = f
                        GoTo FilaEncontrada

                    End If
                Next
            Next
FilaEncontrada:
            b.Page.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only data rows count (RowIndex &gt; -1 excludes the header), and only for columns with an
    ''' Items entry matching the column Name. Checkbox columns raise CheckClick and button columns
    ''' raise BotonClick, each with the row and column name.
    ''' </summary>
    Private Sub DG_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellContentClick
        If Not CargandoDatos_ Then ' para que no de error durante la carga
            If e.RowIndex > -1 Then
                If Items IsNot Nothing Then


                    If Items.Item(DG.Columns(e.ColumnIndex).Name) IsNot Nothing Then

                        If Items.Item(DG.Columns(e.ColumnIndex).Name).TipoControl = TiposDeControl.eCheckBox Then
                            ' EditedFormattedValue gives the checkbox state including the click
                            ' being made, before the edit is committed; NNInt16 and CBool turn it
                            ' into the Boolean that is passed on.
                            RaiseEvent CheckClick(DG.Rows(e.RowIndex), DG.Columns(e.ColumnIndex).Name, CBool(NNInt16(DG.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue)))
                        End If

                        If Items.Item(DG.Columns(e.ColumnIndex).Name).TipoControl = TiposDeControl.eBoton Then
                            RaiseEvent BotonClick(DG.Rows(e.RowIndex), DG.Columns(e.ColumnIndex).Name)
                        End If

                    End If

                End If


            End If
        End If

    End Sub

#End Region
End Class
End Namespace
