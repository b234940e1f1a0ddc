' Builds FastReport reports in code from the DataView dv and the column definitions in Items, then
' either previews them in FrmPreview or exports them to PDF. GenReport, GetStreamPDF and ExportPDF
' pick the source. When xml is non-empty, a saved layout is loaded against DSource. Otherwise Tipo
' selects one of three builders: the flat column listing, the grouped layout or the chart layout.
' The builders read the public fields as input and also write some of them back (FontSize, Titulo,
' Subtitulo, PieDePagina), so values left by one build carry into the next. Every built or loaded
' report passes through CrearLinkSabio, which adds a credit line to the footer of pages larger
' than 100 mm on both sides.
Imports System.Collections.Generic
Imports FastReport.DataVisualization.Charting
Imports FastReport
Imports FastReport.Utils
Imports FastReport.Format
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO
Imports System.Data
Imports FastReport.MSChart

Namespace BaseForms
    ''' <summary>
    ''' Inherits Component so an instance can be added to an IContainer, which then disposes it. All
    ''' report settings are public fields that the caller fills in before calling GenReport,
    ''' GetStreamPDF or ExportPDF.
    ''' </summary>
    Public Class FastReportes
        Inherits Component

        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Column definitions in display order. Nombre must match a column of dv for the item to
        ''' print. Etiqueta is the header text and Ancho is the width as a percentage of the
        ''' printable width. Formato picks a display format. Grupo marks group membership in the
        ''' grouped layout and series membership in charts. Oculto hides the item in the classic
        ''' layout only.
        ''' </summary>
        Public Items As DataItems
        ''' <summary>
        ''' Source rows for the built layouts. Each builder registers the view under the name
        ''' "DataDoomments", and every data band, chart and bracketed column expression resolves
        ''' against that name.
        ''' </summary>
        Public dv As DataView
        ''' <summary>
        ''' Report heading. When it is null or empty, a builder replaces it with a fixed
        ''' placeholder, and the field keeps that placeholder for later builds.
        ''' </summary>
        Public Titulo As String
        ''' <summary>
        ''' Destinatarios, CC, Asunto, Archivo and Body are only copied onto the FrmPreview instance
        ''' in GenReport and PreviewCustom.
        ''' </summary>
        Public Destinatarios As String = ""
        Public CC As String = ""
        Public Asunto As String = ""
        Public Archivo As String = ""
        Public Body As String = ""
        ''' <summary>
        ''' When empty at build time, it is rebuilt from Filtros. The plain-text branch clears it
        ''' again after placing it, so the next build recomputes it from the current filters.
        ''' </summary>
        Public Subtitulo As String
        ''' <summary>
        ''' Text at the bottom left of the footer. If it is empty or Nothing (VB's = "" treats both
        ''' alike), a builder fills in the current date and time and the field keeps that value for
        ''' later builds.
        ''' </summary>
        Public PieDePagina As String
        Public Observacion As String
        Public Fecha As String
        Public Total As String
        Public master_numero As String
        Public Imagen As Image
        Public imgFoto As Image
        Public imgFirma As Image
        ''' <summary>
        ''' Handed to FrmPreview; this class does not read it otherwise.
        ''' </summary>
        Public PH As Comunes.IParametrosHelper
        ''' <summary>
        ''' Copied to ReportPage.Landscape in every builder.
        ''' </summary>
        Public Apaisada As Boolean = False
        ''' <summary>
        ''' Base font size for detail cells and totals. Zero means the builder's default: 7 for the
        ''' classic and grouped layouts, 8 for charts. The builder writes that default back here, so
        ''' a later build of another type keeps the earlier default instead of its own.
        ''' </summary>
        Public FontSize As Single = 0
        ''' <summary>
        ''' Set from PreparedPages.Count after the preview form returns in GenReport. It keeps its
        ''' previous value when generation fails or when the template path is taken.
        ''' </summary>
        Public CantidPag As Integer
        ''' <summary>
        ''' Passed to FrmPreview.Mostrar for built layouts; PreviewCustom always passes False
        ''' instead.
        ''' </summary>
        Public ModoDialog As Boolean
        ''' <summary>
        ''' When True, no TOTALES label, no sum totals and no configured data footer are created.
        ''' </summary>
        Public SinTotales As Boolean
        Public SeriesApiladas As Boolean = True ' para saber si las series son apiladas o no
        Public PuedeCrecer As Boolean = False ' para saber qué algunos items pueden crecer.
        ''' <summary>
        ''' Read only by the grouped layout, where it becomes the WordWrap setting of detail cells.
        ''' </summary>
        Public CortaPalabras As Boolean = False ' para cortar strings
        ''' <summary>
        ''' Run through NNInt32. When that check passes, the value is also assigned to
        ''' Report.InitialPageNumber, and the subtitle text takes the "Hoja ... de " form.
        ''' </summary>
        Public HojaInicial As String
        ''' <summary>
        ''' Backing field for Tipo. Write through the property so the list set-up in its setter
        ''' runs.
        ''' </summary>
        Private Tipo_ As TiposDeReportes

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            ' Runs the parameterless constructor first so Items and Tipo exist before the
            ' component is registered.
            MyClass.New()

            ' With a container the component is added to it and disposed along with it; a null
            ' container leaves disposal to the caller.
            If (container IsNot Nothing) Then
                container.Add(Me)
            End If
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()

            InitializeComponent()

            ' Items starts empty. Tipo is set through the property, not the field, so its setter
            ' runs.
            Items = New DataItems
            Tipo = TiposDeReportes.eClasico
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Try/Finally makes the base Dispose run even when disposing the child components
            ' throws.
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
        End Sub

        ''' <summary>
        ''' Setting eDatosYNumeros replaces Datos and Numeros with new empty lists and discards any
        ''' earlier contents. Every other value leaves both lists as they were, so they stay Nothing
        ''' unless assigned elsewhere.
        ''' </summary>
        Public Property Tipo() As TiposDeReportes
            Get
                Return Tipo_
            End Get
            Set(ByVal value As TiposDeReportes)
                Tipo_ = value

                Select Case Tipo_
                    Case TiposDeReportes.eDatosYNumeros
                        Datos = New List(Of DatoReporte)
                        Numeros = New List(Of NumeroReporte)
                End Select
            End Set
        End Property

        Private DataTable_ As DataTable
        Public Datos As List(Of DatoReporte)
        Public Numeros As List(Of NumeroReporte)
        ''' <summary>
        ''' Filter name/value pairs shown as the subtitle. Each pair becomes "Key: Value", or just
        ''' "Key" when Value is empty, and the pairs are joined with " - ".
        ''' </summary>
        Public Filtros As Dictionary(Of String, String)
        Public Logo1 As String
        Public Logo2 As String
        ''' <summary>
        ''' Serialized report layout. When non-empty, it takes priority over Tipo in GenReport,
        ''' GetStreamPDF and ExportPDF and is loaded against DSource instead of dv.
        ''' </summary>
        Public xml As String
        ''' <summary>
        ''' Registered before the xml layout is loaded so the layout's data sources can bind to its
        ''' tables.
        ''' </summary>
        Public DSource As DataSet

        ''' <summary>
        ''' Preview entry point. Every exception is caught and shown in a message box, so callers
        ''' never receive a failure from here and must not rely on CantidPag having changed.
        ''' </summary>
        Public Sub GenReport()
            Try
                ' The form receives this component as FR and the mail-related strings; the
                ' template path builds its own form without FR.
                Dim frmPrev As New FrmPreview With {
                    .PH = PH,
                    .FR = Me,
                    .Titulo = Titulo,
                    .Destinatarios = Destinatarios,
                    .CC = CC,
                    .Asunto = Asunto,
                    .Archivo = Archivo,
                    .Body = Body
                }

                If xml = "" Then
                    Select Case Tipo
                        ' eDatosYNumeros has an empty case, so nothing is shown and CantidPag is
                        ' left unchanged.
                        Case TiposDeReportes.eDatosYNumeros

                        Case TiposDeReportes.eClasico
                            Dim Rep As FastReport.Report = Me.ObtenerReporteClasico()
                            ' The preview form gets a table built from the view with ToTable,
                            ' alongside the report.
                            frmPrev.dt = dv.ToTable
                            frmPrev.Mostrar(Rep, ModoDialog)
                            ' The page count is read only after Mostrar returns.
                            CantidPag = Rep.PreparedPages.Count

                        Case TiposDeReportes.eMasterDetail
                            Dim Rep As FastReport.Report = Me.ObtenerReporteMasterDetail()
                            frmPrev.dt = dv.ToTable
                            frmPrev.Mostrar(Rep, ModoDialog)
                            CantidPag = Rep.PreparedPages.Count

                        Case Else
                            ' Every other Tipo value, including the pie kind, goes to the chart
                            ' builder, which receives Tipo to choose the series type.
                            Dim Rep As FastReport.Report = Me.ObtenerReporteChart(Tipo)
                            frmPrev.Mostrar(Rep, ModoDialog)
                            CantidPag = Rep.PreparedPages.Count
                    End Select
                Else
                    ' The template path ignores ModoDialog and does not update CantidPag.
                    PreviewCustom()
                End If
            Catch ex As Exception
                BaseForms.FrmBase.MsgBox("Error al generar el reporte:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "", "", "", 0, False)
            End Try
        End Sub

        ''' <summary>
        ''' Same as GenReport.
        ''' </summary>
        Public Sub PreView()
            Me.GenReport()
        End Sub

        ''' <summary>
        ''' Returns a MemoryStream holding the PDF; the caller owns and disposes it. The stream is
        ''' returned as the export left it, and its position is not reset here. Unlike GenReport,
        ''' errors propagate to the caller. eDatosYNumeros has no case of its own here, so it falls
        ''' through to the chart builder.
        ''' </summary>
        Public Function GetStreamPDF() As Stream
            Dim Rep As FastReport.Report
            If xml = "" Then
                Select Case Tipo
                    Case TiposDeReportes.eClasico
                        Rep = Me.ObtenerReporteClasico()
                    Case TiposDeReportes.eMasterDetail
                        Rep = Me.ObtenerReporteMasterDetail()
                    Case Else
                        Rep = Me.ObtenerReporteChart(Tipo)
                End Select
            Else
                ' Template path: data is registered before LoadFromString so the layout can
                ' resolve its sources, and then the credit line is added.
                Rep = New Report
                Rep.RegisterData(DSource)
                Rep.LoadFromString(xml)
                CrearLinkSabio(Rep)
            End If

            ' Must run before Prepare so the text of the Subtitulos object is part of the prepared
            ' pages.
            SetFiltrosAplicados(Rep)
            ' The PDF export writes the prepared pages, so Prepare has to come first.
            Rep.Prepare()
            Dim exporTo As New FastReport.Export.Pdf.PDFExport
            Dim stream As New MemoryStream()
            exporTo.Export(Rep, stream)
            ' The export object and the report are disposed here; only the stream outlives the
            ' call.
            exporTo.Dispose()
            Rep.Dispose()
            Return stream
        End Function

        ''' <summary>
        ''' Same steps as GetStreamPDF, but the PDF goes straight to the file at sPath. Exceptions
        ''' propagate and no stream is returned.
        ''' </summary>
        Public Sub ExportPDF(sPath As String)
            Dim Rep As FastReport.Report
            If xml = "" Then
                Select Case Tipo
                    Case TiposDeReportes.eClasico
                        Rep = Me.ObtenerReporteClasico()
                    Case TiposDeReportes.eMasterDetail
                        Rep = Me.ObtenerReporteMasterDetail()
                    Case Else
                        Rep = Me.ObtenerReporteChart(Tipo)
                End Select
            Else
                Rep = New Report
                Rep.RegisterData(DSource)
                Rep.LoadFromString(xml)
                CrearLinkSabio(Rep)
            End If

            SetFiltrosAplicados(Rep)
            Rep.Prepare()
            Dim exporTo As New FastReport.Export.Pdf.PDFExport

            exporTo.Export(Rep, sPath)
            exporTo.Dispose()
            Rep.Dispose()
        End Sub

#Region "Reporte Clásico"

        ''' <summary>
        ''' Builds the flat listing: a header holding the title, logo and optional subtitle, a data
        ''' band with one text cell per visible item, optional sum totals in a data footer, and a
        ''' footer with the date and page numbers. With VistaDeExportacion, the title and summary
        ''' bands print once each and the column header does not repeat. Otherwise page header and
        ''' page footer bands print on every page and the column header repeats.
        ''' </summary>
        Public Function ObtenerReporteClasico(Optional ByVal VistaDeExportacion As Boolean = False) As FastReport.Report

            ' FontSize is defaulted to 7 just below, before any font is created, and stays 7 on
            ' the field afterwards.
            Dim rep As New FastReport.Report

            'Font-Size by Default: 7
            If FontSize = 0 Then FontSize = 7
            ' The name "DataDoomments" is what the data band and every bracketed column expression
            ' refer to. Enabling the source makes it usable by the bands.
            rep.RegisterData(dv, "DataDoomments")
            rep.GetDataSource("DataDoomments").Enabled = True

            ' Margins are in millimetres, so each side keeps 3 mm.
            Dim page = New FastReport.ReportPage()
            With page
                .CreateUniqueName()
                .Landscape = Apaisada
                .TopMargin = 3
                .BottomMargin = 3
                .LeftMargin = 3
                .RightMargin = 3
            End With
            rep.Pages.Add(page)

            Dim DireccionActual As Base
            Dim ReportTitle As ReportTitleBand

            ' In export view the heading is a report title band, printed once at the start.
            ' Otherwise it is a page header repeated on each page.
            If VistaDeExportacion Then
                ReportTitle = New ReportTitleBand()
                DireccionActual = ReportTitle
                With ReportTitle
                    .CreateUniqueName()
                    ' 3.5 cm leaves room for the 2 cm title row and a 1.5 cm subtitle row below
                    ' it. CanGrow lets the band expand when the subtitle wraps.
                    .Height = Units.Centimeters * 3.5F
                    .CanGrow = True
                End With
                page.ReportTitle = ReportTitle

            Else
                Dim PageHeader = New PageHeaderBand()
                DireccionActual = PageHeader
                With PageHeader
                    .CreateUniqueName()
                    .Height = Units.Centimeters * 3.5F
                    .CanGrow = True
                End With
                page.PageHeader = PageHeader

            End If

            'Título
            Dim Titulo1 As New TextObject()
            ' The placeholder is stored back into the field, so later builds and previews see it
            ' too.
            If String.IsNullOrEmpty(Titulo) Then Titulo = "Obtener desde PH"
            With Titulo1
                .CreateUniqueName()
                .HorzAlign = HorzAlign.Center
                .VertAlign = VertAlign.Center
                .Border.Lines = BorderLines.Bottom
                ' The title runs from 5 cm to 19 cm, to the right of the 5 cm wide logo at the
                ' left edge.
                .Bounds = New RectangleF(Units.Centimeters * 5, 0, Units.Centimeters * 14, Units.Centimeters * 2)
                .Font = New Font("Arial", 12, FontStyle.Bold)
                .Text = Titulo
                .Parent = DireccionActual
                .CanGrow = True
            End With

            Dim Logo As New PictureObject
            With Logo
                .CreateUniqueName()
                ' Logo box of 5 by 2 cm at the top-left corner; Zoom keeps the image's aspect
                ' ratio inside it.
                .Bounds = New RectangleF(0, 0, Units.Centimeters * 5, Units.Centimeters * 2)
                .SizeMode = PictureBoxSizeMode.Zoom
                .Image = Imagen
                .Parent = DireccionActual
            End With

            'Subtitulos
            If String.IsNullOrEmpty(Subtitulo) Then Subtitulo = ""

            ' The subtitle is generated from Filtros only when the caller left Subtitulo empty; a
            ' caller-supplied subtitle wins.
            If Subtitulo = "" AndAlso Filtros IsNot Nothing AndAlso Filtros.Count > 0 Then

                For Each item In Filtros
                    ' Example: Filtros {"Zona" → "Norte", "Activos" → ""} builds "Zona: Norte -
                    ' Activos - ". The colon is omitted for an empty value.
                    Subtitulo &= "" & item.Key & Comunes.FuncionesComunes.IIf(item.Value <> "", ": ", "") & "" & item.Value & " - "
                Next

                ' Cuts at the last " - ", which gives "Zona: Norte - Activos". A separator is
                ' always present here because Filtros holds at least one entry.
                Subtitulo = Subtitulo.Remove(Subtitulo.LastIndexOf(" - "))

            End If
            ' Used as the top position of the column header cells: 1 without a subtitle, 2 when a
            ' subtitle object is added.
            Dim nroRegistro As Decimal = 1

            If Subtitulo <> "" Then
                nroRegistro = 2

                Dim SubTitulo2 As New TextObject()
                With SubTitulo2
                    .CreateUniqueName()
                    .HorzAlign = HorzAlign.Center
                    .VertAlign = VertAlign.Center
                    .Border.Lines = BorderLines.Bottom
                    ' The subtitle sits directly under the title, at 2 cm down, and spans the full
                    ' 19 cm.
                    .Bounds = New RectangleF(0, Units.Centimeters * 2, Units.Centimeters * 19, Units.Centimeters * 1.5F)
                    .Font = New Font("Tahoma", 10, FontStyle.Regular)
                    ' HtmlTags makes markup inside filter keys or values render as formatting
                    ' instead of literal text.
                    .TextRenderType = TextRenderType.HtmlTags
                    .CanGrow = True
                    ' This branch keeps Subtitulo on the field after use; the other branch clears
                    ' it.
                    If Comunes.FuncionesComunes.NNInt32(HojaInicial) Then
                        rep.InitialPageNumber = HojaInicial
                        .Text = "Hoja " & Subtitulo & " de "
                    Else
                        .Text = Subtitulo
                        ' Clearing the field makes the next build regenerate the subtitle from the
                        ' current Filtros.
                        Subtitulo = ""
                    End If
                    .Parent = DireccionActual
                End With
            End If

            'Encabezados
            Dim DataHeader As New DataHeaderBand
            ' Column header band, 0.8 cm tall, attached to the data band below as its Header.
            With DataHeader
                .CreateUniqueName()
                .Height = Units.Centimeters * 0.8F
                .Border.Lines = BorderLines.None
                ' Repeats at the top of every page in preview, but prints only once in export
                ' view.
                .RepeatOnEveryPage = Not VistaDeExportacion
            End With

            'Piedas
            Dim DataFooter As New DataFooterBand()
            Dim Total As New TextObject
            ' With SinTotales, the footer band is still created and attached to the data band
            ' below, but it is left unconfigured and gets no text.
            If Not SinTotales Then

                With DataFooter
                    .CreateUniqueName()
                    .Anchor = AnchorStyles.Bottom
                    .Dock = DockStyle.Bottom
                    .Height = Units.Centimeters * 1.0F
                    .Border.Lines = BorderLines.Top Or BorderLines.Bottom
                    ' PrintOnBottom pushes the totals row to the bottom of the page instead of
                    ' directly after the last row.
                    .PrintOnBottom = True
                    .RepeatOnEveryPage = Not VistaDeExportacion
                End With

                With Total
                    .CreateUniqueName()
                    .Font = New Font("Tahoma", FontSize, FontStyle.Bold)
                    ' The TOTALES label takes the first 2 cm of the footer. Numeric totals are
                    ' placed later at their columns' x positions.
                    .Bounds = New RectangleF(Units.Centimeters * 0, 0, Units.Centimeters * 2, Units.Centimeters * 1)
                    .Text = "TOTALES"
                    .VertAlign = VertAlign.Center
                    .HorzAlign = HorzAlign.Left
                    .Parent = DataFooter
                End With

            End If

            'Cabecera: titulos
            Dim DB As New DataBand
            With DB
                .CreateUniqueName()
                ' Binding to the registered view makes the band print once per row of dv.
                .DataSource = rep.GetDataSource("DataDoomments")
                .Height = Units.Centimeters * 0.4F
                .Header = DataHeader
                .Footer = DataFooter
            End With

            ' Added directly to the page; the grouped layout nests its data band under a group
            ' header instead.
            page.Bands.Add(DB)

            ' TextoInicial is the running x position in centimetres. Each printed column advances
            ' it by its own width, so columns sit edge to edge.
            Dim TextoInicial As Decimal = 0
            Dim TextoWidth As Decimal
            ' Printable width in centimetres. PaperWidth and margins are in millimetres, so a 210
            ' mm page gives (210 - 3 - 3) / 10 = 20.4 cm.
            Dim WidthMaxHojas As Decimal = Comunes.FuncionesComunes.NNDecimal((page.PaperWidth - page.LeftMargin - page.RightMargin) / 10)

            For Each item As DataItem In Items
                ' An item prints only if it is not hidden, the cursor has not reached the right
                ' edge, and dv has a column with that name. Once the cursor reaches WidthMaxHojas,
                ' every remaining item is skipped. This uses And, not AndAlso, so all three parts
                ' are evaluated each time.
                If (Not item.Oculto AndAlso TextoInicial < WidthMaxHojas) And dv.ToTable.Columns.Contains(item.Nombre) Then
                    'Encabezado
                    Dim TextoEncabezado As New TextObject()
                    ' Ancho is a percentage of the printable width: Ancho 25 on 20.4 cm gives 5.1
                    ' cm. The clamp trims the last column so it fits: with the cursor at 18 cm,
                    ' 5.1 becomes 2.4 cm.
                    TextoWidth = WidthMaxHojas / 100 * item.Ancho
                    If (TextoInicial + TextoWidth) > WidthMaxHojas Then
                        TextoWidth = WidthMaxHojas - TextoInicial
                    End If
                    With TextoEncabezado
                        .CreateUniqueName()
                        .Parent = DataHeader
                        ' The x position and width are converted from centimetres to report units.
                        ' The top offset is nroRegistro as it stands.
                        .Bounds = New RectangleF(Units.Centimeters * Convert.ToSingle(TextoInicial), Convert.ToSingle(nroRegistro), Units.Centimeters * Convert.ToSingle(TextoWidth), Units.Centimeters * 0.8F)
                        .Font = New Font("Tahoma", (FontSize + 1), FontStyle.Bold)
                        .FillColor = Color.Beige
                        .WordWrap = False
                        .CanGrow = False
                        .CanShrink = True
                        .VertAlign = VertAlign.Center

                        .Text = item.Etiqueta

                        ' Header alignment follows the column's data type: numbers, dates and
                        ' booleans go right, strings go center, and anything else goes left. The
                        ' Char case sets nothing, so the TextObject keeps its default alignment.
                        Select Case dv.ToTable.Columns(item.Nombre).DataType.ToString
                            Case "System.DateTime", "System.Decimal", "System.Double", "System.Int32", "System.Int64", "System.Boolean", "System.Single"
                                .HorzAlign = HorzAlign.Right
                            Case "System.String"
                                .HorzAlign = HorzAlign.Center
                            Case "System.Char"
                            Case Else
                                .HorzAlign = HorzAlign.Left
                        End Select

                    End With

                    'Detalle
                    Dim DetalleDato As New TextObject()

                    ' Recomputed with the same formula and clamp, so each detail cell lines up
                    ' under its header cell.
                    TextoWidth = WidthMaxHojas / 100 * item.Ancho
                    If (TextoInicial + TextoWidth) > WidthMaxHojas Then
                        TextoWidth = WidthMaxHojas - TextoInicial
                    End If
                    With DetalleDato
                        .CreateUniqueName()
                        .Parent = DB
                        .Font = New Font("Tahoma", FontSize, FontStyle.Regular)
                        .Bounds = New RectangleF(Units.Centimeters * Convert.ToSingle(TextoInicial), 0, Units.Centimeters * Convert.ToSingle(TextoWidth), Units.Centimeters * 0.5F)
                        ' The bracketed column name is an expression evaluated for each row of the
                        ' data source.
                        .Text = "[" & item.Nombre & "]"
                        .WordWrap = False
                        .CanGrow = False
                        .CanShrink = True
                        .VertAlign = VertAlign.Center

                        Select Case dv.ToTable.Columns(item.Nombre).DataType.ToString
                            Case "System.DateTime", "System.Decimal", "System.Double", "System.Int32", "System.Int64", "System.Boolean", "System.Single"
                                .HorzAlign = HorzAlign.Right
                            Case "System.String", "System.Char"
                                .HorzAlign = HorzAlign.Center
                            Case Else
                                .HorzAlign = HorzAlign.Left
                        End Select

                        ' Maps Formato to a FastReport format. "Numero2" and "Moneda2" use four
                        ' decimal digits. Any other non-empty value falls back to a plain number
                        ' format, and an empty Formato leaves the cell unformatted.
                        Select Case item.Formato
                            Case "Importe", "Numero"
                                .Format = New NumberFormat()
                            Case "Numero2"
                                .Format = New NumberFormat()
                                CType(.Format, NumberFormat).DecimalDigits = 4
                            Case "Moneda", "Monto"
                                .Format = New CurrencyFormat()
                            Case "Moneda2"
                                .Format = New CurrencyFormat()
                                CType(.Format, CurrencyFormat).DecimalDigits = 4
                            Case "Fecha", "FechaHora"
                                .Format = New FastReport.Format.DateFormat()
                            Case Else
                                If item.Formato <> "" Then
                                    .Format = New NumberFormat()
                                End If
                        End Select
                    End With

                    'Totales
                    If Not SinTotales Then
                        ' Totals are added only for Decimal or Int32 columns, skipping a column
                        ' named "Fila" and any column whose Namespace is "ID".
                        If item.Nombre <> "Fila" Then
                            If dv.ToTable.Columns(item.Nombre).Namespace <> "ID" Then
                                If dv.ToTable.Columns(item.Nombre).DataType.ToString = "System.Decimal" Or dv.ToTable.Columns(item.Nombre).DataType.ToString = "System.Int32" Then

                                    ' A Sum over the same expression as the detail cell, evaluated
                                    ' on each row of DB. Its name, "Total" plus the column name,
                                    ' is what the footer text refers to.
                                    Dim TotalDato As New FastReport.Data.Total
                                    With TotalDato
                                        .Name = "Total" + item.Nombre
                                        .Expression = DetalleDato.Text
                                        .TotalType = FastReport.Data.TotalType.Sum
                                        ' Setting the evaluator to DB makes the sum accumulate
                                        ' once per printed data row.
                                        .Evaluator = DB
                                    End With
                                    ' Registering the total in the report dictionary lets the
                                    ' bracketed name in the footer text resolve to it.
                                    rep.Dictionary.Totals.Add(TotalDato)

                                    Dim txtTotal As New TextObject()

                                    TextoWidth = WidthMaxHojas / 100 * item.Ancho
                                    If (TextoInicial + TextoWidth) > WidthMaxHojas Then
                                        TextoWidth = WidthMaxHojas - TextoInicial
                                    End If

                                    With [txtTotal]
                                        .CreateUniqueName()
                                        .Font = New Font("Tahoma", CSng(Comunes.FuncionesComunes.IIf(FontSize = 0, 9, FontSize)), FontStyle.Bold)
                                        ' The total cell spans the column's width and the full
                                        ' footer height, so it centers vertically in the band.
                                        .Bounds = New RectangleF(Units.Centimeters * Convert.ToSingle(TextoInicial), 0, Units.Centimeters * Convert.ToSingle(TextoWidth), DataFooter.Height)
                                        .Text = "[" & TotalDato.Name & "]"
                                        .WordWrap = True
                                        ' FontWidth shrinks the text horizontally when a large sum
                                        ' does not fit a narrow column.
                                        .AutoShrink = AutoShrinkMode.FontWidth
                                        .VertAlign = VertAlign.Center
                                        .HorzAlign = HorzAlign.Right
                                        .Format = New NumberFormat()
                                        .CanBreak = False
                                        .Parent = DataFooter

                                    End With

                                End If
                            End If
                        End If
                    End If

                    ' The cursor advances only after header, detail and total are placed, all with
                    ' the same width. Skipped items never move it.
                    TextoInicial = TextoInicial + TextoWidth
                End If
            Next

            ' In export view, the date and page numbers go into a summary band printed once at the
            ' end. Otherwise they go into a page footer on every page.
            If VistaDeExportacion Then

                Dim ReportSummary = New ReportSummaryBand()
                DireccionActual = ReportSummary
                With ReportSummary
                    .CreateUniqueName()
                    .Anchor = AnchorStyles.Bottom
                    .Dock = DockStyle.Fill
                    .Height = Units.Centimeters * 1.0F
                End With
                page.ReportSummary = ReportSummary

            Else

                Dim PageFooter = New PageFooterBand()
                DireccionActual = PageFooter
                With PageFooter
                    .CreateUniqueName()
                    .Anchor = AnchorStyles.Bottom
                    .Dock = DockStyle.Fill
                    .Height = Units.Centimeters * 1.0F
                End With
                page.PageFooter = PageFooter

            End If

            'Pie de página
            If PieDePagina = "" Then PieDePagina = Comunes.FuncionesComunes.Now.ToShortDateString & " " & Comunes.FuncionesComunes.Now.ToShortTimeString
            ' The footer text shows PieDePagina, which the line above defaults to the current date
            ' and time, in an 8 cm box docked to the left.
            Dim PiePag As New TextObject
            With PiePag
                .CreateUniqueName()
                .Dock = DockStyle.Left
                .Bounds = New RectangleF(Units.Centimeters * 0, 0, Units.Centimeters * 8, Units.Centimeters * 1)
                .Font = New Font("Tahoma", 7, FontStyle.Italic)
                .HorzAlign = HorzAlign.Left
                .VertAlign = VertAlign.Center
                .Text = PieDePagina
                .Parent = DireccionActual
            End With

            Dim txtpag3 As New TextObject
            With txtpag3
                .CreateUniqueName()
                .Dock = DockStyle.Right
                ' [Page#] and [TotalPages#] are FastReport system variables. The count starts at
                ' InitialPageNumber when HojaInicial set it above.
                .Bounds = New RectangleF(Units.Centimeters * 10, 0, Units.Centimeters * 10, Units.Centimeters * 1)
                .Font = New Font("Tahoma", 7, FontStyle.Italic)
                .HorzAlign = HorzAlign.Right
                .VertAlign = VertAlign.Center
                .Text = "Pág. [Page#] de [TotalPages#]"
                .Parent = DireccionActual
            End With

            ' In export view the page has no PageFooter yet, so CrearLinkSabio creates one for the
            ' credit line.
            CrearLinkSabio(rep)

            Return rep
        End Function

        ''' <summary>
        ''' Shared so it can also be applied to reports that are loaded rather than built here. Rep
        ''' is declared ByRef but never reassigned. Each call adds another credit text, because the
        ''' footer is not checked for an existing one.
        ''' </summary>
        Public Shared Sub CrearLinkSabio(ByRef Rep As FastReport.Report)
            If Rep IsNot Nothing AndAlso Rep.Pages IsNot Nothing AndAlso Rep.Pages.Count > 0 Then
                For Each page As ReportPage In Rep.Pages
                    ' PaperWidth and PaperHeight are in millimetres, so pages 100 mm or smaller on
                    ' either side get no credit line.
                    If page IsNot Nothing AndAlso page.PaperWidth > 100 AndAlso page.PaperHeight > 100 Then

                        ' An existing footer is reused; otherwise a 1 cm footer is created for the
                        ' credit line.
                        If page.PageFooter Is Nothing Then
                            Dim PageFooter = New PageFooterBand()
                            With PageFooter
                                .CreateUniqueName()
                                .Anchor = AnchorStyles.Bottom
                                .Dock = DockStyle.Fill
                                .Height = Units.Centimeters * 1.0F
                            End With
                            page.PageFooter = PageFooter
                        End If

                        ' The printable width in millimetres becomes the credit text's width, so
                        ' centring happens across the whole page.
                        Dim PageWidth As Decimal = Comunes.FuncionesComunes.NNDecimal(page.PaperWidth - page.LeftMargin - page.RightMargin)
                        ' Footer height is converted from report units to millimetres, and 10 mm
                        ' is subtracted so the 1 cm text sits at the bottom of the band. A 1 cm
                        ' footer gives 10 - 10 = 0, and a 2.5 cm footer gives 15 mm.
                        Dim PageHeight As Decimal = Comunes.FuncionesComunes.NNDecimal(page.PageFooter.Height / FastReport.Utils.Units.Millimeters) - 10
                        ' Footers shorter than 1 cm would produce a negative offset, so the text
                        ' is pinned to the top instead.
                        If PageHeight < 0 Then PageHeight = 0

                        Dim txtPieDePage As New TextObject()
                        With txtPieDePage
                            .CreateUniqueName()
                            .Parent = page.PageFooter
                            .Dock = DockStyle.None
                            ' Both the offset and the width were computed in millimetres and are
                            ' scaled to report units here.
                            .Bounds = New RectangleF(0, Units.Millimeters * Convert.ToSingle(PageHeight), Units.Millimeters * Convert.ToSingle(PageWidth), Units.Centimeters * 1)
                            .Font = New Font("Arial", 8, FontStyle.Italic)
                            .TextColor = Color.Gray
                            .HorzAlign = HorzAlign.Center
                            .VertAlign = VertAlign.Bottom
                            ' The credit text is built from NombreDeProducto and drawn in small
                            ' gray italics so it stays unobtrusive.
                            .Text = "Software Powered by " & Comunes.FuncionesComunes.NombreDeProducto & "®"
                            ' The URL hyperlink kind makes the whole credit text a link target.
                            .Hyperlink.Kind = HyperlinkKind.URL
                            .Hyperlink.Value = "www.producto.example"
                            .CanGrow = True
                        End With
                    End If
                Next

            End If
        End Sub

        ''' <summary>
        ''' Rep and Img are declared ByRef but never reassigned. Every non-null page gets the same
        ''' tiled, faint watermark.
        ''' </summary>
        Public Shared Sub CrearMarcaDeAgua(ByRef Rep As FastReport.Report, ByRef Img As Image)
            If Rep IsNot Nothing AndAlso Rep.Pages IsNot Nothing AndAlso Rep.Pages.Count > 0 Then
                For Each page As ReportPage In Rep.Pages
                    If page IsNot Nothing Then
                        With page
                            .Watermark.Enabled = True
                            ' The image is resized to 150 px wide for each page, giving every page
                            ' its own bitmap. A null Img passes through ResizeImgW unchanged.
                            .Watermark.Image = ResizeImgW(Img, 150)
                            ' Tile repeats the small image across the whole page instead of
                            ' stretching it.
                            .Watermark.ImageSize = WatermarkImageSize.Tile
                            ' A transparency of 0.9 leaves the tiles at about a tenth of their
                            ' opacity, so data printed over them stays readable.
                            .Watermark.ImageTransparency = 0.9F
                        End With
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Scales an image to a given width while keeping its aspect ratio.
        ''' </summary>
        Public Shared Function ResizeImgW(img As Image, newAncho As Integer) As Image
            If newAncho > 0 AndAlso Not img Is Nothing Then
                ' Scale factor: a 600 × 300 image at width 150 gives 600 / 150 = 4, so the height
                ' becomes 300 / 4 = 75.
                Dim proporcion As Decimal = img.Width / newAncho
                ' Convert.ToInt32 rounds to the nearest integer, with halves going to even. For
                ' example, 500 × 333 at width 150 gives 333 / 3.333… ≈ 99.9, which rounds to 100.
                Return New Bitmap(img, newAncho, Convert.ToInt32(img.Height / proporcion))
            End If
            ' A non-positive width or a null image returns the same instance, not a copy.
            Return img
        End Function

        ''' <summary>
        ''' Height-based counterpart of ResizeImgW.
        ''' </summary>
        Public Shared Function ResizeImgH(img As Image, newAlto As Integer) As Image
            If newAlto > 0 AndAlso Not img Is Nothing Then
                ' Example: 600 × 300 scaled to a height of 100 gives a factor of 3, so the width
                ' becomes 200.
                Dim proporcion As Decimal = img.Height / newAlto
                Return New Bitmap(img, Convert.ToInt32(img.Width / proporcion), newAlto)
            End If
            Return img
        End Function

        ''' <summary>
        ''' Adds a 5 × 2 cm logo at the top-left of each page's header, creating the header when a
        ''' page has none. Repeated calls add more picture objects.
        ''' </summary>
        Public Shared Sub CrearLogoEnCabecera(ByRef Rep As FastReport.Report, ByRef Img As Image)
            If Rep IsNot Nothing AndAlso Rep.Pages IsNot Nothing AndAlso Rep.Pages.Count > 0 Then

                For Each page As ReportPage In Rep.Pages
                    If page IsNot Nothing Then
                        ' A header band created here starts at 1 cm tall, but it is resized to 2
                        ' cm just below anyway.
                        If page.PageHeader Is Nothing Then
                            Dim PageHeader = New PageHeaderBand()
                            With PageHeader
                                .CreateUniqueName()
                                .Anchor = AnchorStyles.Bottom
                                .Dock = DockStyle.Fill
                                .Height = Units.Centimeters * 1.0F
                            End With
                            page.PageHeader = PageHeader
                        End If

                        'Logo
                        Dim PWidth As Decimal = 5
                        Dim PHeight As Decimal = 2
                        ' The header height is forced to 2 cm even when the header already existed
                        ' with another height, so the logo always fits exactly.
                        page.PageHeader.Height = Units.Centimeters * Convert.ToSingle(PHeight)
                        Dim Logo As New PictureObject
                        With Logo
                            .CreateUniqueName()
                            ' Docking is turned off so the explicit bounds decide where the logo
                            ' sits.
                            .Parent = page.PageHeader
                            .Dock = DockStyle.None
                            .Bounds = New RectangleF(0, 0, Units.Centimeters * Convert.ToSingle(PWidth), Units.Centimeters * Convert.ToSingle(PHeight))
                            .Image = Img
                            .SizeMode = PictureBoxSizeMode.Zoom

                        End With

                    End If
                Next
            End If
        End Sub

#End Region

#Region "Reporte con Sintaxis"

        ''' <summary>
        ''' Grouped layout. Items with a non-empty Grupo become label/value pairs in a single group
        ''' header. The other items become columns of a data band nested under that header, with
        ''' totals in its footer. The function has no declared return type, so it returns Object,
        ''' which its callers assign to Report variables.
        ''' </summary>
        Private Function ObtenerReporteMasterDetail(Optional ByVal VistaDeExportacion As Boolean = False)
            Dim rep As New FastReport.Report

            'Font-Size by Default: 7
            If FontSize = 0 Then FontSize = 7

            ' Registered under the same name as in the classic layout, so the group condition, the
            ' sort and the cell expressions resolve against dv.
            rep.RegisterData(dv, "DataDoomments")
            rep.GetDataSource("DataDoomments").Enabled = True

            Dim page = New FastReport.ReportPage()
            With page
                .CreateUniqueName()
                .Landscape = Apaisada
                .TopMargin = 3
                .BottomMargin = 3
                .LeftMargin = 3
                .RightMargin = 3
            End With
            rep.Pages.Add(page)

            Dim DireccionActual As Base

            ' Chooses between a once-only title band and a repeating page header, as in the
            ' classic layout.
            If VistaDeExportacion Then
                Dim ReportTitle = New ReportTitleBand()
                DireccionActual = ReportTitle
                With ReportTitle
                    .CreateUniqueName()
                    .Height = Units.Centimeters * 3.5F
                    .CanGrow = True
                End With
                page.ReportTitle = ReportTitle

            Else
                Dim PageHeader = New PageHeaderBand()
                DireccionActual = PageHeader
                With PageHeader
                    .CreateUniqueName()
                    .Height = Units.Centimeters * 3.5F
                    .CanGrow = True
                End With
                page.PageHeader = PageHeader
            End If

            'Título
            Dim Titulo1 As New TextObject()
            ' As in the classic layout, the placeholder title is stored back into the field.
            If String.IsNullOrEmpty(Titulo) Then Titulo = "Obtener desde PH"
            With Titulo1
                .CreateUniqueName()
                .Dock = DockStyle.Top
                .HorzAlign = HorzAlign.Center
                .VertAlign = VertAlign.Center
                .Border.Lines = BorderLines.Bottom
                ' The title here is 10 cm wide and docked to the top of the header band.
                .Bounds = New RectangleF(Units.Centimeters * 5, 0, Units.Centimeters * 10, Units.Centimeters * 2)
                .Font = New Font("Tahoma", 12, FontStyle.Bold)
                .Text = Titulo
                .Parent = DireccionActual
            End With

            Dim Logo As New PictureObject
            With Logo
                .CreateUniqueName()
                .Bounds = New RectangleF(0, 0, Units.Centimeters * 5, Units.Centimeters * 2)
                .SizeMode = PictureBoxSizeMode.Zoom
                .Image = Imagen
                .Parent = DireccionActual
            End With

            'Subtitulos
            If String.IsNullOrEmpty(Subtitulo) Then Subtitulo = ""
            ' The subtitle is built from Filtros exactly as in the classic layout, with the
            ' trailing " - " cut off.
            If Subtitulo = "" AndAlso Filtros IsNot Nothing AndAlso Filtros.Count > 0 Then

                For Each item In Filtros
                    Subtitulo &= "" & item.Key & Comunes.FuncionesComunes.IIf(item.Value <> "", ": ", "") & "" & item.Value & " - "
                Next

                Subtitulo = Subtitulo.Remove(Subtitulo.LastIndexOf(" - "))

            End If

            ' The subtitle is docked to the top like the title. The branch on HojaInicial works
            ' the same way as in the classic layout.
            If Subtitulo <> "" Then
                Dim nroRegistro As Decimal = 2

                Dim SubTitulo2 As New TextObject()
                With SubTitulo2
                    .CreateUniqueName()
                    .Dock = DockStyle.Top
                    .HorzAlign = HorzAlign.Center
                    .VertAlign = VertAlign.Center
                    .Border.Lines = BorderLines.Bottom
                    .Bounds = New RectangleF(0, 0, Units.Centimeters * 10, Units.Centimeters * 1.5F)
                    .Font = New Font("Tahoma", 10, FontStyle.Regular)
                    .TextRenderType = TextRenderType.HtmlTags
                    ' Assigns InitialPageNumber and keeps Subtitulo; the plain branch clears it
                    ' instead, so it is rebuilt next time.
                    If Comunes.FuncionesComunes.NNInt32(HojaInicial) Then
                        rep.InitialPageNumber = HojaInicial
                        .Text = "Hoja " & Subtitulo & " de "
                    Else
                        .Text = Subtitulo
                        Subtitulo = ""
                    End If
                    .Parent = DireccionActual
                End With
            End If

            ' Creo los GrupoHead
            Dim GroupHeaderBand1c = New FastReport.GroupHeaderBand()
            ' 1.5 cm tall: grouped values are drawn 0.5 cm down and are 1 cm tall, so they end
            ' exactly at the band's bottom.
            With GroupHeaderBand1c
                .Name = "GroupHeaderBand1c"
                .Height = Units.Centimeters * 1.5F
            End With
            With GroupHeaderBand1c
                ' CreateUniqueName gives the band a generated name after the fixed one set just
                ' above.
                .CreateUniqueName()
                .CanGrow = True
            End With

            ' Create Condition
            Dim Condicion As String = ""
            ' The condition is the bracketed names of all grouped items joined as text with "|",
            ' such as [Zona] + "|" + [Vendedor]. With no grouped item it stays empty.
            For Each item As DataItem In Items
                If item.Grupo <> "" Then
                    If Condicion <> "" Then Condicion += " + ""|"" + "
                    Condicion += "[" + item.Nombre + "]"
                End If
            Next
            ' Consecutive rows with the same joined value form one group. When the value changes,
            ' a new group header prints.
            GroupHeaderBand1c.Condition = Condicion
            ' Groups are ordered by ascending value of the joined condition.
            GroupHeaderBand1c.SortOrder = FastReport.SortOrder.Ascending
            ' The group header is the page-level band; the data band is attached to it later
            ' rather than to the page.
            page.Bands.Add(GroupHeaderBand1c)

            'Encabezados
            Dim DataHeader As New DataHeaderBand
            ' Column header for the detail rows. It repeats on every page except in export view.
            With DataHeader
                .CreateUniqueName()
                .Height = Units.Centimeters * 0.8F
                ' In preview, the column header repeats on every page; in export view it prints
                ' only once.
                .RepeatOnEveryPage = Not VistaDeExportacion
            End With

            'Piedas
            Dim DataFooter As New DataFooterBand()
            Dim Total As New TextObject
            ' As in the classic layout, with SinTotales the footer stays attached to the data band
            ' but gets no configuration or text.
            If Not SinTotales Then
                With DataFooter
                    .CreateUniqueName()
                    .Anchor = AnchorStyles.Bottom
                    .Dock = DockStyle.Bottom
                    .Height = Units.Centimeters * 1.0F
                    .Border.Lines = BorderLines.Top Or BorderLines.Bottom
                    .RepeatOnEveryPage = Not VistaDeExportacion
                End With

                With Total
                    .CreateUniqueName()
                    .Font = New Font("Tahoma", FontSize, FontStyle.Bold)
                    .Bounds = New RectangleF(Units.Centimeters * 0, 0, Units.Centimeters * 2, DataFooter.Height)
                    .Text = "TOTALES"
                    .VertAlign = VertAlign.Center
                    .HorzAlign = HorzAlign.Left
                    .Parent = DataFooter
                End With

            End If

            'Cabecera: titulos
            Dim DB As New DataBand
            ' Detail band bound to the registered view; it is attached to the group header instead
            ' of being added to the page.
            With DB
                .CreateUniqueName()
                .DataSource = rep.GetDataSource("DataDoomments")
                .Height = Units.Centimeters * 0.4F
                .Header = DataHeader
                .Footer = DataFooter
                ' StartNewPage False lets a new group continue on the same page instead of forcing
                ' a page break.
                .StartNewPage = False
            End With
            ' create sort
            Dim sort1 = New FastReport.Sort()
            ' Detail rows are sorted by the first item that has no Grupo, using the Sort's default
            ' direction. If every item is grouped, the sort keeps its default empty expression.
            ' The sort is then attached to DB, and DB is nested under the group header with
            ' AddChild so its rows print inside each group.
            For Each item As DataItem In Items
                If item.Grupo = "" Then
                    sort1.Expression = "[" + item.Nombre + "]"
                    Exit For
                End If
            Next
            ' add sort to DataBand
            DB.Sort.Add(sort1)
            'add DataBand into GroupHeader1Band
            GroupHeaderBand1c.AddChild(DB)

            ' A separate x cursor, in centimetres, for the grouped items in the group header. Each
            ' grouped item takes 13.5 cm: a 3 cm label, a 0.5 cm gap and a 10 cm value.
            Dim ValorPrimer As Decimal = 0
            ' Running x position for the detail columns, as in the classic layout. Grouped items
            ' do not move it.
            Dim TextoInicial As Decimal = 0
            Dim TextoWidth As Decimal
            ' Printable width in centimetres, computed the same way as in the classic layout (20.4
            ' cm for a 210 mm page).
            Dim WidthMaxHojas As Decimal = Comunes.FuncionesComunes.NNDecimal((page.PaperWidth - page.LeftMargin - page.RightMargin) / 10)

            For Each item As DataItem In Items
                ' Unlike the classic layout, this check does not consult Oculto, so every item
                ' with a matching column is laid out.
                If (TextoInicial < WidthMaxHojas) And dv.ToTable.Columns.Contains(item.Nombre) Then

                    'Encabezado
                    Dim TextoEncabezado As New TextObject()
                    With TextoEncabezado
                        .CreateUniqueName()
                        .Font = New Font("Tahoma", (FontSize + 1), FontStyle.Bold)
                        .FillColor = Color.Beige
                        .WordWrap = False
                        .CanGrow = False
                        .CanShrink = True
                        .VertAlign = VertAlign.Center

                        .Text = item.Etiqueta

                        ' Ungrouped items get a header cell in DataHeader sized by Ancho. Grouped
                        ' items get a label in the group header instead, placed at the ValorPrimer
                        ' cursor.
                        If item.Grupo = "" Then
                            TextoWidth = WidthMaxHojas / 100 * item.Ancho

                            If (TextoInicial + TextoWidth) > WidthMaxHojas Then
                                TextoWidth = WidthMaxHojas - TextoInicial
                            End If

                            .Parent = DataHeader
                            .Bounds = New RectangleF(Units.Centimeters * Convert.ToSingle(TextoInicial), Units.Centimeters * 0, Units.Centimeters * Convert.ToSingle(TextoWidth), DataHeader.Height)
                        Else
                            ' Group labels use a font three points larger than the detail font so
                            ' they stand out from the detail rows.
                            .Font = New Font("Tahoma", (FontSize + 3), FontStyle.Bold)
                            ' The centring set here is overwritten by the data-type alignment
                            ' below for every type except Char, which keeps it.
                            .HorzAlign = HorzAlign.Center
                            .Parent = GroupHeaderBand1c
                            .Bounds = New RectangleF(Units.Centimeters * Convert.ToSingle(ValorPrimer), Units.Centimeters * 0.5F, Units.Centimeters * 3, Units.Centimeters * 1)
                            ' Advances past the 3 cm label so the value placed below can start
                            ' after a gap.
                            ValorPrimer = ValorPrimer + 3
                        End If
                        ' The same data-type alignment rule as in the classic header: numbers,
                        ' dates and booleans go right, strings center, other types left.
                        Select Case dv.ToTable.Columns(item.Nombre).DataType.ToString
                            Case "System.DateTime", "System.Decimal", "System.Double", "System.Int32", "System.Int64", "System.Boolean", "System.Single"
                                .HorzAlign = HorzAlign.Right
                            Case "System.String"
                                .HorzAlign = HorzAlign.Center
                            Case "System.Char"
                            Case Else
                                .HorzAlign = HorzAlign.Left
                        End Select

                    End With

                    'Detalle
                    Dim DetalleDato As New TextObject()

                    With DetalleDato
                        .CreateUniqueName()
                        .Font = New Font("Tahoma", FontSize, FontStyle.Regular)
                        .Text = "[" + item.Nombre + "]"
                        ' WordWrap comes from CortaPalabras. CanGrow is True here, unlike the
                        ' classic layout, so wrapped detail cells can become taller.
                        .WordWrap = CortaPalabras
                        ' With CanGrow, a detail row can grow to fit its wrapped text instead of
                        ' clipping it.
                        .CanGrow = True
                        .CanShrink = True
                        .VertAlign = VertAlign.Center
                        ' Ungrouped items become detail cells in DB, using the same width formula
                        ' and clamp as their header cells.
                        If item.Grupo = "" Then
                            TextoWidth = WidthMaxHojas / 100 * item.Ancho

                            If (TextoInicial + TextoWidth) > WidthMaxHojas Then
                                TextoWidth = WidthMaxHojas - TextoInicial
                            End If

                            .Parent = DB
                            .Bounds = New RectangleF(Units.Centimeters * Convert.ToSingle(TextoInicial), 0, Units.Centimeters * Convert.ToSingle(TextoWidth), Units.Centimeters * 0.5F)
                        Else
                            .Parent = GroupHeaderBand1c
                            ' The value starts 0.5 cm after the label's end. The first grouped
                            ' item has its label at 0–3 cm and its value at 3.5–13.5 cm, so the
                            ' next label starts at 13.5 cm.
                            .Bounds = New RectangleF((Units.Centimeters * Convert.ToSingle(ValorPrimer)) + (Units.Centimeters * 0.5F), Units.Centimeters * 0.5F, Units.Centimeters * 10, Units.Centimeters * 1)
                            ' Moves the cursor past the 10 cm value plus the 0.5 cm gap, ready for
                            ' the next grouped item.
                            ValorPrimer = ValorPrimer + 10.5D
                            .Font = New Font("Tahoma", (FontSize + 2), FontStyle.Bold)

                        End If

                        Select Case dv.ToTable.Columns(item.Nombre).DataType.ToString
                            Case "System.DateTime", "System.Decimal", "System.Double", "System.Int32", "System.Int64", "System.Boolean", "System.Single"
                                .HorzAlign = HorzAlign.Right
                            Case "System.String", "System.Char"
                                .HorzAlign = HorzAlign.Center
                            Case Else
                                .HorzAlign = HorzAlign.Left
                        End Select

                        Select Case item.Formato
                            Case "Importe", "Numero"
                                .Format = New NumberFormat()
                            Case "Numero2"
                                .Format = New NumberFormat()
                                CType(.Format, NumberFormat).DecimalDigits = 4
                            Case "Moneda", "Monto"
                                .Format = New CurrencyFormat()
                            Case "Moneda2"
                                .Format = New CurrencyFormat()
                                CType(.Format, CurrencyFormat).DecimalDigits = 4
                            Case "Fecha", "FechaHora"
                                .Format = New FastReport.Format.DateFormat()
                            Case Else
                                If item.Formato <> "" Then
                                    .Format = New NumberFormat()
                                End If
                        End Select
                    End With

                    'Totales
                    If Not SinTotales Then
                        If item.Nombre <> "Fila" Then
                            ' Totals are added only for ungrouped Decimal or Int32 columns. The
                            ' Namespace "ID" exclusion from the classic layout is not applied
                            ' here.
                            If item.Grupo = "" Then
                                ' A Sum over the detail expression, evaluated on each row of DB
                                ' and named "Total" plus the column name for the footer text.
                                If dv.ToTable.Columns(item.Nombre).DataType.ToString = "System.Decimal" Or dv.ToTable.Columns(item.Nombre).DataType.ToString = "System.Int32" Then

                                    Dim TotalDato As New FastReport.Data.Total
                                    With TotalDato
                                        .Name = "Total" + item.Nombre
                                        .Expression = DetalleDato.Text
                                        .TotalType = FastReport.Data.TotalType.Sum
                                        .Evaluator = DB
                                    End With
                                    rep.Dictionary.Totals.Add(TotalDato)

                                    Dim txtTotal As New TextObject()

                                    ' The total uses the same width and clamp as its column, so it
                                    ' lines up under the detail cells.
                                    TextoWidth = WidthMaxHojas / 100 * item.Ancho
                                    If (TextoInicial + TextoWidth) > WidthMaxHojas Then TextoWidth = WidthMaxHojas - TextoInicial

                                    With [txtTotal]
                                        .CreateUniqueName()
                                        .Font = New Font("Tahoma", CSng(Comunes.FuncionesComunes.IIf(FontSize = 0, 9, FontSize)), FontStyle.Bold)
                                        .Bounds = New RectangleF(Units.Centimeters * Convert.ToSingle(TextoInicial), 0, Units.Centimeters * Convert.ToSingle(TextoWidth), DataFooter.Height)
                                        .Text = "[" & TotalDato.Name & "]"
                                        .WordWrap = True
                                        .AutoShrink = AutoShrinkMode.FontWidth
                                        .VertAlign = VertAlign.Center
                                        .HorzAlign = HorzAlign.Right
                                        .Format = New NumberFormat()
                                        .CanBreak = False
                                        .Parent = DataFooter
                                    End With

                                End If
                            End If
                        End If
                    End If

                    ' Only detail columns advance the cursor; grouped items sit in the group header.
                    If item.Grupo = "" Then TextoInicial = TextoInicial + TextoWidth
                End If
            Next

            ' The footer bands and texts follow the same rules as the classic layout.
            If VistaDeExportacion Then

                Dim ReportSummary = New ReportSummaryBand()
                DireccionActual = ReportSummary
                With ReportSummary
                    .CreateUniqueName()
                    .Anchor = AnchorStyles.Bottom
                    .Dock = DockStyle.Fill
                    .Height = Units.Centimeters * 1.0F
                End With
                page.ReportSummary = ReportSummary

            Else

                Dim PageFooter = New PageFooterBand()
                DireccionActual = PageFooter
                With PageFooter
                    .CreateUniqueName()
                    .Anchor = AnchorStyles.Bottom
                    .Dock = DockStyle.Fill
                    .Height = Units.Centimeters * 1.0F
                End With
                page.PageFooter = PageFooter

            End If

            'Pie de página
            If PieDePagina = "" Then PieDePagina = Comunes.FuncionesComunes.Now.ToShortDateString & " " & Comunes.FuncionesComunes.Now.ToShortTimeString

            ' Left-docked footer text holding PieDePagina, defaulted above to the current date and
            ' time.
            Dim PiePag As New TextObject
            With PiePag
                .CreateUniqueName()
                .Dock = DockStyle.Left
                .Bounds = New RectangleF(Units.Centimeters * 0, 0, Units.Centimeters * 8, Units.Centimeters * 1)
                .Font = New Font("Tahoma", 7, FontStyle.Italic)
                .HorzAlign = HorzAlign.Left
                .VertAlign = VertAlign.Center
                .Text = PieDePagina
                .Parent = DireccionActual
            End With

            Dim txtpag3 As New TextObject
            With txtpag3
                .CreateUniqueName()
                .Dock = DockStyle.Right
                .Bounds = New RectangleF(Units.Centimeters * 10, 0, Units.Centimeters * 10, Units.Centimeters * 1)
                .Font = New Font("Tahoma", 7, FontStyle.Italic)
                .HorzAlign = HorzAlign.Right
                .VertAlign = VertAlign.Center
                .Text = "Pág. [Page#] de [TotalPages#]"
                .Parent = DireccionActual
            End With

            ' In export view the page has no PageFooter yet, so CrearLinkSabio creates one for the
            ' credit line.
            CrearLinkSabio(rep)

            Return rep

        End Function

#End Region

#Region "Reporte con gráficos"

        ''' <summary>
        ''' Chart layout: one MSChart, sized to the space between the page header and footer, placed
        ''' in the footer of a zero-height data band. There is one series for each distinct Grupo
        ''' value in Items. The tipo argument chooses pie or column series.
        ''' </summary>
        Public Function ObtenerReporteChart(ByVal tipo As TiposDeReportes) As FastReport.Report

            ' FontSize is defaulted to 8 below, and that value is written back to the field.
            Dim rep As New FastReport.Report

            'Font-Size by Default: 8
            If FontSize = 0 Then FontSize = 8

            rep.RegisterData(dv, "DataDoomments")
            rep.GetDataSource("DataDoomments").Enabled = True

            Dim page = New FastReport.ReportPage()
            With page
                .CreateUniqueName()
                .Landscape = Apaisada
                .TopMargin = 3
                .BottomMargin = 3
                .LeftMargin = 3
                .RightMargin = 3
            End With
            rep.Pages.Add(page)

            Dim Direccion_Actual As Base

            'Encabezado
            Dim PageHeader = New PageHeaderBand()
            ' Always uses a page header and a page footer; the chart layout has no export-view
            ' variant.
            Direccion_Actual = PageHeader
            With PageHeader
                .CreateUniqueName()
                .Height = Units.Centimeters * 3.5F
                .CanGrow = True
            End With
            page.PageHeader = PageHeader

            Dim Titulo1 As New TextObject()
            ' As in the other builders, the placeholder title is stored back into the field.
            If String.IsNullOrEmpty(Titulo) Then Titulo = "Obtener desde PH"
            With Titulo1
                .CreateUniqueName()
                .Dock = DockStyle.Top
                .HorzAlign = HorzAlign.Center
                .VertAlign = VertAlign.Center
                .Border.Lines = BorderLines.Bottom
                .Bounds = New RectangleF(Units.Centimeters * 5, 0, Units.Centimeters * 10, Units.Centimeters * 2)
                .Font = New Font("Tahoma", 12, FontStyle.Bold)
                .Text = Titulo
                .Parent = Direccion_Actual
            End With

            Dim Logo As New PictureObject
            With Logo
                .CreateUniqueName()
                .Bounds = New RectangleF(0, 0, Units.Centimeters * 5, Units.Centimeters * 2)
                .SizeMode = PictureBoxSizeMode.Zoom
                .Image = Imagen
                .Parent = Direccion_Actual
            End With

            'Subtitulos
            If String.IsNullOrEmpty(Subtitulo) Then Subtitulo = ""
            ' The subtitle is built from Filtros the same way as in the other builders.
            If Subtitulo = "" AndAlso Filtros IsNot Nothing AndAlso Filtros.Count > 0 Then

                For Each item In Filtros
                    Subtitulo &= "" & item.Key & Comunes.FuncionesComunes.IIf(item.Value <> "", ": ", "") & "" & item.Value & " - "
                Next

                Subtitulo = Subtitulo.Remove(Subtitulo.LastIndexOf(" - "))

            End If

            If Subtitulo <> "" Then

                Dim nroRegistro As Decimal = 2

                Dim SubTitulo2 As New TextObject()
                With SubTitulo2
                    .CreateUniqueName()
                    .Dock = DockStyle.Top
                    .HorzAlign = HorzAlign.Center
                    .VertAlign = VertAlign.Center
                    .Border.Lines = BorderLines.Bottom
                    .Bounds = New RectangleF(0, 0, Units.Centimeters * 10, Units.Centimeters * 1.5F)
                    .Font = New Font("Tahoma", 10, FontStyle.Regular)
                    .TextRenderType = TextRenderType.HtmlTags
                    ' Assigns InitialPageNumber and keeps Subtitulo; otherwise Subtitulo is
                    ' cleared after use.
                    If Comunes.FuncionesComunes.NNInt32(HojaInicial) Then
                        rep.InitialPageNumber = HojaInicial
                        .Text = "Hoja " & Subtitulo & " de "
                    Else
                        .Text = Subtitulo
                        Subtitulo = ""
                    End If
                    .Parent = Direccion_Actual
                End With

            End If

            'Piedas
            Dim PageFooter = New PageFooterBand()
            ' The footer is created before the chart is measured so its height can be subtracted
            ' from the space available to the chart.
            Direccion_Actual = PageFooter

            With PageFooter
                .CreateUniqueName()
                .Anchor = AnchorStyles.Bottom
                .Dock = DockStyle.Fill
                .Height = Units.Centimeters * 1.0F
            End With
            ' The footer is attached to the page here; the footer texts are added after the chart
            ' is built.
            page.PageFooter = PageFooter

            'Configuración de charts
            Dim AnchoTotal As Decimal = Comunes.FuncionesComunes.NNDecimal(page.PaperWidth - page.LeftMargin - page.RightMargin)
            ' Band heights are in report units, so they are divided by Units.Millimeters to match
            ' the page sizes. A 297 mm page with a 3.5 cm header and a 1 cm footer gives 297 - 3 -
            ' 3 - 35 - 10 = 246 mm.
            Dim AltoTotal As Decimal = Comunes.FuncionesComunes.NNDecimal(page.PaperHeight - page.BottomMargin - page.TopMargin - page.PageHeader.Height / FastReport.Utils.Units.Millimeters - page.PageFooter.Height / FastReport.Utils.Units.Millimeters)

            ' creo la banda para los datos (NO CAMBIAR)
            Dim DB As New DataBand
            ' The data footer is sized to the whole remaining page height so the chart fills it.
            Dim DetFoo As New DataFooterBand
            With DetFoo
                .Height = Units.Millimeters * Convert.ToSingle(AltoTotal)
            End With

            With DB
                .CreateUniqueName()
                ' Zero height means iterating the rows prints nothing visible. The chart in the
                ' footer, which prints after the last row, draws all the rows.
                .Height = 0
                .DataSource = rep.GetDataSource("DataDoomments")
                .Footer = DetFoo
            End With

            page.Bands.Add(DB)

            'creo los chart y los agrego en el footer del detalle.
            Dim Chart As New FastReport.MSChart.MSChartObject

            ' The chart's width and height are converted from millimetres to report units, filling
            ' the space computed above.
            With Chart
                .Width = Units.Millimeters * Convert.ToSingle(AnchoTotal)
                .Height = Units.Millimeters * Convert.ToSingle(AltoTotal)
                .CanGrow = True
                ' Parenting the chart to the data footer makes it print once, after the data rows.
                .Parent = DetFoo
            End With

            'relleno el chart
            Chart.DataSource = rep.GetDataSource("DataDoomments")
            ' True until the first chart area exists, so the first group always gets an area and a
            ' legend.
            Dim ChartCreado = True
            ' The current area and legend persist across loop iterations. With stacked series,
            ' every later group reuses the first ones.
            Dim AreaGrafico As FastReport.DataVisualization.Charting.ChartArea = Nothing
            Dim Legend As Legend = Nothing
            ' creo los series con un area para cada uno
            For Each GroupItems In Items.GroupBy(Function(x) x.Grupo)
                ' Lisco los items del mimo grupo
                Dim LitItems = From x In Items Where x.Grupo = GroupItems.Key
                ' With SeriesApiladas False, every group gets its own area and legend. Otherwise
                ' only the first group creates them and later series share them.
                If ChartCreado Or SeriesApiladas = False Then
                    AreaGrafico = New ChartArea(GroupItems.Key)
                    AreaGrafico.Name = GroupItems.Key
                    With AreaGrafico
                        .AxisX.LabelStyle.Font = New Font("Arial", 10, FontStyle.Bold)
                        .AxisX.Interval = 1
                        .AxisX.LabelStyle.Angle = 45
                        .AxisY.LabelStyle.Font = New Font("Arial", 10, FontStyle.Bold)

                        ' Axes(0) is the X axis. Its title is the label of the group's first item,
                        ' which also supplies the X values.
                        .Axes(0).Title = LitItems(0).Etiqueta
                        .Axes(0).TitleFont = New Font("Arial", 14, FontStyle.Bold)
                        .Axes(0).LabelStyle.Font = New Font("Arial", 10, FontStyle.Bold)
                        .Axes(0).LabelStyle.Angle = 45
                        ' 3D is enabled only when all items share a single Grupo value.
                        .Area3DStyle.Enable3D = Items.GroupBy(Function(x) x.Grupo).Count = 1
                        ' The new area is added to the chart before the legend is created and
                        ' linked to it.
                        Chart.Chart.ChartAreas.Add(AreaGrafico)
                        ChartCreado = False
                        Legend = New Legend(GroupItems.Key)
                        With Legend
                            .Title = ""
                            .Docking = Docking.Top
                            .Font = New Font("Arial", 9, FontStyle.Regular)
                        End With
                        ' Each created area gets its own legend, named after the group key and
                        ' docked at the top.
                        Chart.Chart.Legends.Add(Legend)
                    End With
                End If
                ' Each group always adds one series, whether or not it created a new area.
                Dim Serie As FastReport.MSChart.MSChartSeries
                ' eChartTorta produces pie series; every other report type produces column series.
                Select Case tipo
                    Case TiposDeReportes.eChartTorta
                        Serie = Chart.AddSeries(SeriesChartType.Pie)
                    Case Else
                        Serie = Chart.AddSeries(SeriesChartType.Column)
                End Select
                With Serie.SeriesSettings
                    ' Ties the series to the current area and legend by name. With stacked series,
                    ' these are the ones created by the first group.
                    .ChartArea = AreaGrafico.Name
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    ' The group key names the series, and that name is what the legend shows.
                    .Name = GroupItems.Key
                    .Legend = Legend.Name
                    .LabelAngle = 45
                End With
                ' Each group needs at least two items: the first supplies the X values, the second
                ' the Y values. Both are bracketed column expressions evaluated for each row.
                Serie.XValue = "[" + LitItems(0).Nombre + "]"
                Serie.YValue1 = "[" + LitItems(1).Nombre + "]"
                AreaGrafico.AxisX.LabelStyle.Angle = 45
            Next

            'Pie de página
            If PieDePagina = "" Then PieDePagina = Comunes.FuncionesComunes.Now.ToShortDateString & " " & Comunes.FuncionesComunes.Now.ToShortTimeString

            ' Left-docked footer text with the date, followed by the page-number text, as in the
            ' other builders.
            Dim PiePag As New TextObject
            With PiePag
                .CreateUniqueName()
                .Dock = DockStyle.Left
                .Bounds = New RectangleF(Units.Centimeters * 0, 0, Units.Centimeters * 8, Units.Centimeters * 1)
                .Font = New Font("Tahoma", 7, FontStyle.Italic)
                .HorzAlign = HorzAlign.Left
                .VertAlign = VertAlign.Center
                .Text = PieDePagina
                .Parent = Direccion_Actual
            End With

            Dim txtpag3 As New TextObject
            With txtpag3
                .CreateUniqueName()
                .Dock = DockStyle.Right
                .Bounds = New RectangleF(Units.Centimeters * 10, 0, Units.Centimeters * 10, Units.Centimeters * 1)
                .Font = New Font("Tahoma", 7, FontStyle.Italic)
                .HorzAlign = HorzAlign.Right
                .VertAlign = VertAlign.Center
                .Text = "Pág. [Page#] de [TotalPages#]"
                .Parent = Direccion_Actual
            End With

            ' The credit line goes into the page footer created above, since the chart page always
            ' has one.
            CrearLinkSabio(rep)
            Return rep
        End Function
#End Region

        ''' <summary>
        ''' Preview path for a saved layout. It loads xml against DSource, applies the filter
        ''' subtitle and the credit line, and opens a non-modal preview. The form gets neither FR
        ''' nor dt, and CantidPag is not updated.
        ''' </summary>
        Private Sub PreviewCustom()
            Dim rep As New FastReport.Report
            rep.Clear()
            ' DSource is registered before LoadFromString so the layout's data sources can bind to
            ' it.
            rep.RegisterData(DSource)
            rep.LoadFromString(xml)

            ' Fills the template's Subtitulos object before the credit line is added and the
            ' report is shown.
            SetFiltrosAplicados(rep)
            CrearLinkSabio(rep)

            ' Only PH, Titulo and the mail-related strings are passed to the form.
            Dim frmPrev As New FrmPreview With {
                .PH = PH,
                .Titulo = Titulo,
                .Destinatarios = Destinatarios,
                .CC = CC,
                .Asunto = Asunto,
                .Archivo = Archivo,
                .Body = Body
            }
            ' False is always passed, whatever ModoDialog holds.
            frmPrev.Mostrar(rep, False)
        End Sub

        ''' <summary>
        ''' Fills a report object named Subtitulos with the current filters, or hides it when there
        ''' are none. If the report has no object with that name, nothing changes.
        ''' </summary>
        Private Sub SetFiltrosAplicados(rep As FastReport.Report)
            ' FindObject searches the whole report by name. A missing object gives Nothing, which
            ' both branches below check for.
            Dim subtitulos As TextObject = CType(rep.FindObject("Subtitulos"), TextObject)
            ' The text is rebuilt from Filtros regardless of the Subtitulo field, so a custom
            ' subtitle set on the field does not reach templates.
            If Filtros IsNot Nothing AndAlso Not subtitulos Is Nothing AndAlso Filtros.Count > 0 Then
                subtitulos.TextRenderType = TextRenderType.HtmlTags
                subtitulos.Text = ""
                For Each item In Filtros
                    ' Example: {"Zona" → "Norte", "Activos" → ""} builds "Zona: Norte - Activos -
                    ' ". The colon is left out when a value is empty.
                    subtitulos.Text &= "" & item.Key & Comunes.FuncionesComunes.IIf(item.Value <> "", ": ", "") & "" & item.Value & " - "
                Next
                ' Removes the trailing separator; one is always present because Filtros holds at
                ' least one entry here.
                subtitulos.Text = subtitulos.Text.Remove(subtitulos.Text.LastIndexOf(" - "))
            Else
                ' With no filters, the object is hidden instead of printing its design-time text.
                If Not subtitulos Is Nothing Then
                    subtitulos.Visible = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the column list of the report dictionary's first data source from the columns
        ''' of dv that match an item. DataSources(0) must exist and be usable as a
        ''' FastReport.Data.Column, or the DirectCast throws.
        ''' </summary>
        Private Sub Configurar(ByRef poReport As Report)
            Dim NombreColumna As String = ""
            Dim oListColumns As New List(Of DataColumn)
            DataTable_ = New DataTable
            ' A null report leaves everything unchanged except DataTable_, which is reset just
            ' above in either case.
            If Not IsNothing(poReport) Then
                ' The existing column list is cleared first, so only the matched columns end up in
                ' the data source.
                DirectCast(poReport.Dictionary.DataSources(0), FastReport.Data.Column).Columns.Clear()
                For Each Columna As DataColumn In Me.dv.ToTable.Columns
                    NombreColumna = Columna.ColumnName
                    ' Column names are matched without regard to case, so "Importe" in dv matches
                    ' an item named "importe".
                    If Items.Any(Function(woDr) woDr.Nombre.ToLower = NombreColumna.ToLower) Then
                        Dim Columnas As New FastReport.Data.Column
                        Columnas.Alias = Items.FirstOrDefault(Function(woDr) woDr.Nombre.ToLower = NombreColumna.ToLower).Etiqueta
                        Columnas.DataType = Columna.DataType
                        Columnas.Name = NombreColumna
                        ' The expression is "[SubTotal]" when the matching item has SubTotal set,
                        ' and empty otherwise.
                        Columnas.Expression = Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(Items.FirstOrDefault(Function(woDr) woDr.Nombre.ToLower = NombreColumna.ToLower).SubTotal, "[SubTotal]", ""))
                        CType(poReport.Dictionary.DataSources(0), FastReport.Data.Column).Columns.Add(Columnas)
                    Else
                        ' Columns with no matching item are collected here and removed after the
                        ' loop.
                        oListColumns.Add(Columna)
                    End If
                Next
                For Each Columna As DataColumn In oListColumns
                    Me.dv.ToTable.Columns.Remove(Columna)
                Next
            End If
        End Sub

    End Class

End Namespace
