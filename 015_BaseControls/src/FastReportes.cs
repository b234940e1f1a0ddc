/*
 * Builds FastReport reports and delivers them as a Wisej preview panel, a PDF stream or a PDF
 * file. Callers fill the public fields (the DataView, the Items column list, titles, filters,
 * flags, and optionally an xml layout with its DataSet) and then call one output method. When xml
 * is empty, each output method builds a layout in code through ObtenerReporteClasico or
 * ObtenerReporteMasterDetail, chosen by Tipo. Otherwise it loads xml over DSource. Every path adds
 * the footer link through CrearLinkSabio before Prepare and PDFSimpleExport, and the generators
 * write defaults back into FontSize, Titulo, Subtitulo and PieDePagina, so those values carry over
 * to later calls on the same instance.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using Comunes;
using FastReport;
using FastReport.Data;
using FastReport.Export.PdfSimple;
using FastReport.Format;
using FastReport.Utils;
using SistemaDeInformes.Parametros;
using Wisej.Base;
using System.Drawing.Printing;
using Wisej.Web;
using System.IO;
using Wisej.Web.Ext.ColumnFilter;

public class FastReportes
{
    /// <summary>
    /// Columns to draw, in order. An item is drawn only when its Nombre matches a column of dv.
    /// Etiqueta gives the heading text, Ancho is a percentage of the printable width, Formato picks
    /// the cell format, Grupo marks grouping columns in master-detail, and Oculto hides an item in
    /// the classic layout.
    /// </summary>
    public DataItems Items;
    /// <summary>
    /// Registered under the name "dt" in generated layouts, so every cell expression reads
    /// "[dt.Column]". PreView also copies it to the panel on both paths, so it must be set even
    /// when xml is used.
    /// </summary>
    public System.Data.DataView dv;
    public string Titulo;
    public string Subtitulo;
    public string PieDePagina;
    public string Observacion;
    public string Fecha;
    public string Total;
    /// <summary>
    /// Fecha, Total, master_numero and the images below are plain values that callers may set; of
    /// the images, only Imagen feeds the generated header logo.
    /// </summary>
    public string master_numero;
    public System.Drawing.Image Imagen;
    public System.Drawing.Image imgFoto;
    public System.Drawing.Image imgFirma;
    public Comunes.IParametrosHelper PH;
    public string Destinatarios = "";
    public string CC = "";
    public string Asunto = "";
    public string Archivo = "";
    public string Body = "";
    /// <summary>
    /// Apaisada sets Landscape on the generated page before the usable width is read, so it changes
    /// how much room the column percentages share.
    /// </summary>
    public bool Apaisada;
    /// <summary>
    /// Body font size in points. Zero makes the generators store 7, and headings use FontSize + 1
    /// (the master-detail group lines use + 2 and + 3).
    /// </summary>
    public float  FontSize;
    /// <summary>
    /// Written by PreView with the number of prepared pages, so it is meaningful only after a
    /// successful preview.
    /// </summary>
    public int CantidPag;
    public bool ModoDialog;
    /// <summary>
    /// When true, no TOTALES label and no Sum totals are built; the footer band is still created
    /// and attached to the data band, but it stays empty.
    /// </summary>
    public bool SinTotales;
    public bool PuedeCrecer;
    /// <summary>
    /// Word wrap for detail and group values, applied only by the master-detail layout.
    /// </summary>
    public bool CortaPalabras;
    public bool SeriesApiladas = true;    
    /// <summary>
    /// When NNInt32 of this text is not zero, it is parsed as the first page number and the
    /// subtitle gets a "Hoja [Page#] - " prefix.
    /// </summary>
    public string HojaInicial;
    private TiposDeReportes Tipo_;
    public FastReportes()
    {
        // Tipo is assigned through the property so its setter runs; eClasico creates no lists, so
        // Datos and Numeros stay null until assigned.
        Items = new DataItems();
        Tipo = TiposDeReportes.eClasico;
    }
    /// <summary>
    /// Only Configurar writes this, giving it a new empty table on each call.
    /// </summary>
    private System.Data.DataTable DataTable_;
    /// <summary>
    /// Filled by PreviewCustom and read by PreView right after that call, so the two calls must
    /// stay in that order.
    /// </summary>
    private FastReport.Report mrCustom_;
    public TiposDeReportes Tipo
    {
        get
        {
            return Tipo_;
        }
        set
        {
            // Each assignment of eDatosYNumeros replaces Datos and Numeros with new empty lists,
            // which drops earlier entries; other values leave both lists as they are.
            Tipo_ = value;
            if (Tipo_ == TiposDeReportes.eDatosYNumeros)
            {
                Datos = new List<DatoReporte>();
                Numeros = new List<NumeroReporte>();
            }
        }
    }
    public List<DatoReporte> Datos;
    public List<NumeroReporte> Numeros;
    /// <summary>
    /// Each key becomes "&lt;b&gt;key:&lt;/b&gt; value &lt;b&gt;|&lt;/b&gt;" in the subtitle or in
    /// txtFiltros; an empty value drops the colon. Null or empty means no filter text.
    /// </summary>
    public Dictionary<string, string> Filtros;
    public string logo1;
    public string logo2;
    /// <summary>
    /// Non-empty selects the stored-layout path in all three output methods; empty selects a
    /// generated layout by Tipo.
    /// </summary>
    public string xml;
    /// <summary>
    /// Registered into the report before xml is loaded on the stored-layout path.
    /// </summary>
    public System.Data.DataSet DSource;
    /// <summary>
    /// Builds the report, prepares it, exports it to PDF in memory and returns a PreviewPanel that
    /// carries the stream, the rows of dv and the mail fields. Any failure shows a message box and
    /// returns null, so callers must check the result.
    /// </summary>
    public BasePanel PreView()
    {
        try
        {
            BaseControls.PreviewPanel w = new BaseControls.PreviewPanel() { PH = PH, FR = this, Titulo = Titulo, Destinatarios = Destinatarios, CC = CC, Asunto = Asunto, Archivo = Archivo, Body = Body };
            FastReport.Report mrReporte = null;
            // With no xml, Tipo picks the generator, and eDatosYNumeros reuses the classic layout.
            // Any other Tipo leaves mrReporte null, so Prepare throws, and the user sees the error
            // box with a null result.
            if (string.IsNullOrEmpty(xml))//reportes viejos
            {
                switch (Tipo)
                {
                    case TiposDeReportes.eDatosYNumeros:
                        {
                            mrReporte = ObtenerReporteClasico();
                            break;
                        }
                    case TiposDeReportes.eClasico:
                        {
                            mrReporte = ObtenerReporteClasico();
                            break;
                        }
                    case TiposDeReportes.eMasterDetail:
                        {
                            mrReporte = (FastReport.Report)ObtenerReporteMasterDetail();
                            break;
                        }
                    default:
                        {
                            break;
                        }
                }                
            }
            else
            {               
                // The filter text and footer link are applied inside PreviewCustom; on the
                // generated path, filter text is not applied in preview.
                PreviewCustom();                        
                mrReporte = mrCustom_;
            }
            try
            {
                // Prepare must run before PreparedPages is counted and before export, since both
                // read the prepared pages.
                mrReporte.Prepare();
                // dv is read on both paths, so a null dv throws here even for an xml layout and
                // ends in the error box.
                w.dt = dv.ToTable();
                CantidPag = mrReporte.PreparedPages.Count;
                // The PDF is written into a MemoryStream that goes to the viewer; it is not
                // disposed here, and the panel keeps using it.
                PDFSimpleExport mrTemp = new FastReport.Export.PdfSimple.PDFSimpleExport();
                MemoryStream mrStream = new MemoryStream();
                mrReporte.Export(mrTemp, mrStream);
                w.pdfViewer1.PdfStream = mrStream;
                // The panel already received Titulo when it was created, so this fallback only
                // changes the field for later calls on this instance.
                if (string.IsNullOrEmpty(Titulo))
                {
                    Titulo = "Reporte";
                }
            }
            catch (Exception ex)
            {
                // Wrapping replaces the message, so the outer handler shows this fixed text rather
                // than the library's.
                throw new Exception("No se pudo generar ni mostrar el reporte.", ex);
            }
            return w;
        }
        catch (Exception ex)
        {
            // ex.Message here is the wrapper's text for report failures, or the original message
            // when the panel constructor or PreviewCustom throws.
            MessageBox.Show("Ocurrió un error al generar la impresión. Verifique si está correctamente instalado el sistema." + System.Environment.NewLine + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop);
            return null;
        }
    }
    /// <summary>
    /// Any Tipo other than eMasterDetail, eDatosYNumeros included, falls back to the classic
    /// layout. The returned MemoryStream holds the exported PDF, and the caller owns it.
    /// </summary>
    public System.IO.Stream GetStreamPDF()
    {
        FastReport.Report mrReporte;
        if (string.IsNullOrEmpty(xml))//reportes viejos
        {
            switch (Tipo)
            {
                case TiposDeReportes.eClasico:
                    {
                        mrReporte = (FastReport.Report)ObtenerReporteClasico();
                        break;
                    }
                case TiposDeReportes.eMasterDetail:
                    {
                        mrReporte = (FastReport.Report)ObtenerReporteMasterDetail();
                        break;
                    }
                default:
                    {
                        mrReporte = (FastReport.Report)ObtenerReporteClasico();
                        break;
                    }
            }
        }
        else //reportes vistadio
        {
            // A fresh report is built directly here instead of through PreviewCustom, which only
            // fills the field used by PreView.
            mrReporte = new Report();
            mrReporte.RegisterData(DSource);
            mrReporte.LoadFromString(xml);
            CrearLinkSabio(mrReporte);
        }
        // Runs for both sources. On a generated layout it changes nothing unless an object named
        // txtFiltros exists.
        SetFiltrosAplicados(mrReporte);
        mrReporte.Prepare();
        FastReport.Export.PdfSimple.PDFSimpleExport mrTemp = new FastReport.Export.PdfSimple.PDFSimpleExport();
        System.IO.MemoryStream mrStream = new System.IO.MemoryStream();
        mrReporte.Export(mrTemp, mrStream);
        return mrStream;
    }
    /// <summary>
    /// Same build and selection as GetStreamPDF, but the PDF is written straight to the file at
    /// sPath.
    /// </summary>
    public void ExportPDF(string sPath)
    {
        FastReport.Report mrReporte;
        if (string.IsNullOrEmpty(xml))//reportes viejos
        {
            switch (Tipo)
            {
                case TiposDeReportes.eClasico:
                    {
                        mrReporte = (FastReport.Report)ObtenerReporteClasico();
                        break;
                    }
                case TiposDeReportes.eMasterDetail:
                    {
                        mrReporte = (FastReport.Report)ObtenerReporteMasterDetail();
                        break;
                    }
                default:
                    {
                        mrReporte = (FastReport.Report)ObtenerReporteClasico();
                        break;
                    }
            }
        }
        else //reportes vistadio
        {
            mrReporte = new Report();
            mrReporte.RegisterData(DSource);
            mrReporte.LoadFromString(xml);
            CrearLinkSabio(mrReporte);
        }        
        SetFiltrosAplicados(mrReporte);
        mrReporte.Prepare();
        FastReport.Export.PdfSimple.PDFSimpleExport mrTemp = new FastReport.Export.PdfSimple.PDFSimpleExport();
        mrReporte.Export(mrTemp, sPath);
    }
    /// <summary>
    /// Generates a one-band table from dv and Items. VistaDeExportacion picks bands that print once
    /// (report title and report summary, headings not repeated); the default false uses a page
    /// header and a page footer on every page. The output methods here call it with the default.
    /// </summary>
    public FastReport.Report ObtenerReporteClasico(bool VistaDeExportacion = false)
    {
        var ctrl = new FastReport.Report();
        // The default is written into the field, so it stays 7 for later builds on this instance.
        if (FontSize == 0f)
        {
            //si no se le da fontsize se coloca la mas chica
            FontSize = 7f;
        }
        // The data source must be enabled, as FastReport requires for registered data, before the
        // data band can iterate its rows.
        ctrl.RegisterData(dv, "dt");
        FastReport.Data.DataComponentBase mrCol = (FastReport.Data.DataComponentBase)ctrl.GetDataSource("dt");
        mrCol.Enabled = true;
        FastReport.ReportPage mrReportPage = new FastReport.ReportPage();
        mrReportPage.CreateUniqueName();
        ctrl.Pages.Add(mrReportPage);
        mrReportPage.Landscape = System.Convert.ToBoolean(Apaisada);
        // FastReport page margins are in millimetres, so each edge keeps 3 mm.
        mrReportPage.TopMargin = 3;
        mrReportPage.BottomMargin = 3;
        mrReportPage.LeftMargin = 3;
        mrReportPage.RightMargin = 3;
        ReportTitleBand mrTitulo = null;
        PageHeaderBand mrCabecera = null;
        FastReport.BandBase mrEncabezado;
        // The heading content below is parented to whichever band is chosen here, so it prints
        // once or on every page.
        if (VistaDeExportacion)
        {
            mrTitulo = new ReportTitleBand();
            mrTitulo.CreateUniqueName();
            mrTitulo.Height = Units.Centimeters * 3.5f;
            mrTitulo.CanGrow = true;
            mrReportPage.ReportTitle = mrTitulo;
            mrEncabezado = mrTitulo;
        }
        else
        {
            mrCabecera = new PageHeaderBand();
            mrCabecera.CreateUniqueName();
            mrCabecera.Height = FastReport.Utils.Units.Centimeters * 3.5f;
            mrCabecera.CanGrow = true;
            mrReportPage.PageHeader = mrCabecera;
            mrEncabezado = mrCabecera;
        }
        TextObject mrTitulo2 = new TextObject();
        //si no se le da un titulo se le pone uno generico
        if (string.IsNullOrEmpty(Titulo))
        {
            Titulo = "Informe Genérico";
        }
        mrTitulo2.CreateUniqueName();
        mrTitulo2.HorzAlign = HorzAlign.Center;
        mrTitulo2.VertAlign = VertAlign.Center;
        mrTitulo2.Border.Lines = BorderLines.Bottom;
        // The title sits 5 cm from the left because the logo occupies the first 5 cm of the same 2
        // cm strip.
        mrTitulo2.Bounds = new System.Drawing.RectangleF(Units.Centimeters * 5f, 0f, Units.Centimeters * 14f, Units.Centimeters * 2f);
        mrTitulo2.Font = new System.Drawing.Font("Roboto Condensed", 12, System.Drawing.FontStyle.Bold);
        mrTitulo2.Text = Titulo;
        mrTitulo2.Parent = mrEncabezado;
        mrTitulo2.CanGrow = true;
        PictureObject mrLogo = new PictureObject();
        mrLogo.CreateUniqueName();
        mrLogo.Bounds = new System.Drawing.RectangleF(0f, 0f, Units.Centimeters * 5f, Units.Centimeters * 2f);
        mrLogo.Image = Imagen;
        mrLogo.Parent = mrEncabezado;

        //si no se le da generan uno con la sintesis de los filtros
        if (string.IsNullOrEmpty(Subtitulo))
        {
            // Turns null into an empty string so the filter text below starts from empty.
            Subtitulo = "";
        }
        if (string.IsNullOrEmpty(Subtitulo))
        {
            // Example: Filtros {Zona: Norte, Activos: ""} gives "<b>Zona:</b> Norte <b>|</b>
            // <b>Activos</b>  <b>|</b> ".
            if (Filtros != null && Filtros.Count > 0)
            {
                foreach (String Filtro in Filtros.Keys)
                {
                    Subtitulo += $"<b>{Filtro}{(string.IsNullOrEmpty(Filtros[Filtro]) ? "" : ":")}</b> {Filtros[Filtro]} <b>|</b> ";
                }
                // Cuts from the last separator to the end, dropping the trailing "<b>|</b> " from
                // the example above.
                Subtitulo = Subtitulo.Remove(Subtitulo.LastIndexOf("<b>|</b>"));
            }
        }
        // Becomes the vertical offset of every column heading cell: 1 without a subtitle, 2 with
        // one.
        decimal oTop = 1;
        if (string.IsNullOrEmpty(Subtitulo) == false)
        {
            oTop = 2;
            TextObject mrTitulo3 = new TextObject();
            mrTitulo3.CreateUniqueName();
            mrTitulo3.HorzAlign = HorzAlign.Center;
            mrTitulo3.VertAlign = VertAlign.Center;
            mrTitulo3.Border.Lines = BorderLines.Bottom;
            // The subtitle uses the 2 cm to 3.5 cm strip under the title; CanGrow lets long filter
            // text push the header band taller.
            mrTitulo3.Bounds = new System.Drawing.RectangleF(0f, Units.Centimeters * 2f, Units.Centimeters * 19f, Units.Centimeters * 1.5f);
            mrTitulo3.Font = new System.Drawing.Font("Arial", 10, FontStyle.Regular);
            mrTitulo3.TextRenderType = FastReport.TextRenderType.HtmlTags;
            mrTitulo3.CanGrow = true;
            // In this branch Subtitulo keeps its value, so a later build on this instance reuses
            // it instead of rebuilding it from Filtros; the else branch clears it, so the next
            // build starts again from the filters.
            if (Comunes.FuncionesComunes.NNInt32(HojaInicial) != 0)
            {
                ctrl.InitialPageNumber = int.Parse(HojaInicial);
                mrTitulo3.Text = "<b>Hoja [Page#] - " + Subtitulo + "</b>";
            }
            else
            {
                mrTitulo3.Text = Subtitulo;
                Subtitulo = "";
            }
            mrTitulo3.Parent = mrEncabezado;
        }

        // Column headings, 0.8 cm tall. They repeat on every page unless the export view is
        // requested.
        FastReport.DataHeaderBand mrBandTitulo = new FastReport.DataHeaderBand();
        mrBandTitulo.CreateUniqueName();
        mrBandTitulo.Height = FastReport.Utils.Units.Centimeters * 0.8f;
        mrBandTitulo.Border.Lines = FastReport.BorderLines.None;
        mrBandTitulo.RepeatOnEveryPage = !VistaDeExportacion;

        // Both objects are always created and the footer is always attached to the data band; only
        // the setup depends on SinTotales.
        var mrBandTotal = new FastReport.DataFooterBand();
        var mrTitulo5 = new TextObject();
        if (SinTotales == false)
        {
            mrBandTotal.CreateUniqueName();
            mrBandTotal.Height = FastReport.Utils.Units.Centimeters * 1f;
            mrBandTotal.Border.Lines = FastReport.BorderLines.Top | FastReport.BorderLines.Bottom;
            // Pushes the totals band to the bottom of the page instead of directly after the last
            // row.
            mrBandTotal.PrintOnBottom = true;
            mrBandTotal.RepeatOnEveryPage = !VistaDeExportacion;

            mrTitulo5.CreateUniqueName();
            mrTitulo5.Font = new System.Drawing.Font("Arial", FontSize, FontStyle.Bold);
            mrTitulo5.Bounds = new System.Drawing.RectangleF(Units.Centimeters * 0, 0f, Units.Centimeters * 2, Units.Centimeters * 1);
            mrTitulo5.Text = "TOTALES";
            mrTitulo5.VertAlign = VertAlign.Center;
            mrTitulo5.HorzAlign = HorzAlign.Left;
            mrTitulo5.Parent = mrBandTotal;
        }

        // One 0.4 cm row per record of "dt", with the heading band above and the totals band
        // below.
        DataBand mrData = new DataBand();
        mrData.CreateUniqueName();
        mrData.DataSource = ctrl.GetDataSource("dt");
        mrData.Height = Units.Centimeters * 0.4f;
        mrData.Header = mrBandTitulo;
        mrData.Footer = mrBandTotal;
        mrReportPage.Bands.Add(mrData);

        decimal oWTotal = 0m;
        decimal oWColumna = 0m;
        // Printable width in centimetres. Example: a page 210 mm wide with 3 mm margins gives (210
        // - 3 - 3) / 10 = 20.4 cm.
        decimal oWPaperW = Convert.ToDecimal((mrReportPage.PaperWidth - mrReportPage.LeftMargin - mrReportPage.RightMargin) / 10);

        foreach (DataItem mrDr in Items)
        {
            // The non-short-circuit & evaluates both tests. Hidden items are skipped, and
            // placement stops once the running width reaches the printable width; items whose
            // Nombre is not a dv column use no width.
            if (mrDr.Oculto == false & oWTotal < oWPaperW)
            {
                if (dv.ToTable().Columns.Contains(mrDr.Nombre))
                {
                    //si esta oculto o me pase de las paginas / 10
                    TextObject mrTemp = new TextObject();

                    //calcula cuan se toma la columna por su porcentaje
                    oWColumna = oWPaperW / 100 * mrDr.Ancho;
                    //si salgo de la hoja me quedo con el ultimo tamaño disponible
                    if (oWTotal + oWColumna > oWPaperW)
                    {
                        // Example with 20.4 cm usable: Ancho 25 gives 5.1 cm, but with 18 cm
                        // already used the column is cut to 2.4 cm, and every later item fails the
                        // width test.
                        oWColumna = oWPaperW - oWTotal;
                    }
                    mrTemp.CreateUniqueName();
                    // Heading cells live in the header band at the running x offset, so they line
                    // up with the value cells placed below.
                    mrTemp.Parent = (FastReport.Base)mrBandTitulo;
                    mrTemp.Bounds = new System.Drawing.RectangleF(Units.Centimeters * Convert.ToSingle(oWTotal), Convert.ToSingle(oTop), Units.Centimeters * Convert.ToSingle(oWColumna), Units.Centimeters * 0.8f);
                    mrTemp.Font = new System.Drawing.Font("Arial", FontSize + 1, FontStyle.Bold);
                    mrTemp.FillColor = System.Drawing.Color.Beige;
                    mrTemp.WordWrap = false;
                    mrTemp.CanGrow = false;
                    mrTemp.CanShrink = true;
                    mrTemp.VertAlign = FastReport.VertAlign.Center;
                    mrTemp.Text = mrDr.Etiqueta;
                    // Headings follow the column type: numbers right, dates centred, text left,
                    // while booleans keep the default alignment.
                    switch ((dv.ToTable().Columns[mrDr.Nombre].DataType.ToString() ?? ""))
                    {
                        case "System.Int64":
                        case "System.Int32":
                        case "System.Int16":
                        case "System.Byte":
                        case "System.Double":
                        case "System.Single":
                        case "System.Decimal":
                            {
                                mrTemp.HorzAlign = FastReport.HorzAlign.Right;
                                break;
                            }
                        case "System.DateTime":
                            {
                                mrTemp.HorzAlign = FastReport.HorzAlign.Center;
                                break;
                            }
                        case "System.Boolean":
                            {
                                break;
                            }
                        default:
                            {
                                mrTemp.HorzAlign = FastReport.HorzAlign.Left;
                                break;
                            }
                    }
                    TextObject mrTemp2 = new TextObject();
                    // oWTotal has not moved yet, so this gives the same width as the heading, and
                    // heading, value and total share one x and width.
                    oWColumna = oWPaperW / 100 * mrDr.Ancho;
                    if (oWTotal + oWColumna > oWPaperW)
                    {
                        oWColumna = oWPaperW - oWTotal;
                    }
                    mrTemp2.CreateUniqueName();
                    mrTemp2.Parent = mrData;
                    mrTemp2.Font = new System.Drawing.Font("Arial", FontSize, FontStyle.Regular);
                    mrTemp2.Bounds = new System.Drawing.RectangleF(Units.Centimeters * Convert.ToSingle(oWTotal), 0, Units.Centimeters * Convert.ToSingle(oWColumna), Units.Centimeters * 0.5f);
                    // A bracketed data expression; FastReport replaces it with the column value of
                    // each row.
                    mrTemp2.Text = "[dt." + mrDr.Nombre + "]";
                    mrTemp2.WordWrap = false;
                    mrTemp2.CanGrow = false;
                    mrTemp2.CanShrink = true;
                    mrTemp2.VertAlign = FastReport.VertAlign.Center;
                    // Values use the same type rule as the headings, except that booleans are
                    // centred here.
                    switch ((dv.ToTable().Columns[mrDr.Nombre].DataType.ToString() ?? ""))
                    {
                        case "System.Int64":
                        case "System.Int32":
                        case "System.Int16":
                        case "System.Byte":
                        case "System.Double":
                        case "System.Single":
                        case "System.Decimal":
                            {
                                mrTemp2.HorzAlign = FastReport.HorzAlign.Right;
                                break;
                            }
                        case "System.Boolean":
                        case "System.DateTime":
                            {
                                mrTemp2.HorzAlign = FastReport.HorzAlign.Center;
                                break;
                            }
                        default:
                            {
                                mrTemp2.HorzAlign = FastReport.HorzAlign.Left;
                                break;
                            }
                    }

                    // "n" or "n2" gives the default number format, "n4" four decimals, "c" or "c2"
                    // currency, "c4" currency with four decimals, the two date patterns a date
                    // format, any other non-empty text a number format, and null or empty no
                    // format.
                    switch ((mrDr.Formato ?? ""))
                    {
                        case "n2":
                        case "n":
                            {
                                mrTemp2.Format = new FastReport.Format.NumberFormat();
                                break;
                            }
                        case "n4":
                            {
                                mrTemp2.Format = new FastReport.Format.NumberFormat();
                                ((NumberFormat)mrTemp2.Format).DecimalDigits = 4;
                                break;
                            }
                        case "c":
                        case "c2":
                            {
                                mrTemp2.Format = new FastReport.Format.CurrencyFormat();
                                break;
                            }
                        case "c4":
                            {
                                mrTemp2.Format = new FastReport.Format.CurrencyFormat();
                                ((FastReport.Format.CurrencyFormat)mrTemp2.Format).DecimalDigits = 4;
                                break;
                            }
                        case "dd/MM/yyyy":
                        case "dd/MM/yy":
                            {
                                mrTemp2.Format = new FastReport.Format.DateFormat();
                                break;
                            }
                        default:
                            {
                                if (string.IsNullOrEmpty(mrDr.Formato) == false)
                                {
                                    mrTemp2.Format = new FastReport.Format.NumberFormat();
                                }
                                break;
                            }
                    }

                    //si aplica total listo el total de una columna
                    if (SinTotales == false)
                    {
                        // Because | binds tighter than &&, the test is: Nombre is not ALICU, the
                        // column Namespace is not NOSUMAR, and the type is Decimal or Double.
                        // Integer columns get no total.
                        if (mrDr.Nombre != "ALICU" && dv.ToTable().Columns[mrDr.Nombre].Namespace != "NOSUMAR" && dv.ToTable().Columns[mrDr.Nombre].DataType.ToString() == "System.Decimal" | dv.ToTable().Columns[mrDr.Nombre].DataType.ToString() == "System.Double")
                        {
                            // A Sum total named "tot" plus Nombre; with mrData as Evaluator it
                            // adds the cell expression once per printed row, and the footer text
                            // "[totNombre]" prints the result.
                            FastReport.Data.Total mrNuevoTotal = new FastReport.Data.Total();
                            mrNuevoTotal.Name = "tot" + mrDr.Nombre;
                            mrNuevoTotal.Expression = mrTemp2.Text;
                            mrNuevoTotal.TotalType = FastReport.Data.TotalType.Sum;
                            mrNuevoTotal.Evaluator = mrData;
                            ctrl.Dictionary.Totals.Add(mrNuevoTotal);

                            //crea el control para mostrar el total en el pie
                            var mrTotales = new TextObject();
                            oWColumna = oWPaperW / 100 * mrDr.Ancho;
                            //si salgo de la hoja me quedo con el ultimo tamaño disponible
                            if (oWTotal + oWColumna > oWPaperW)
                            {
                                oWColumna = oWPaperW - oWTotal;
                            }
                            mrTotales.CreateUniqueName();
                            mrTotales.Font = new System.Drawing.Font("Arial", System.Convert.ToSingle(Comunes.FuncionesComunes.IIf(FontSize == 0, 9, FontSize)), FontStyle.Bold);
                            // The total takes the full 1 cm band height at the column's x and
                            // width. AutoShrink reduces the font width when a large sum does not
                            // fit, and CanBreak false keeps it from splitting across pages.
                            mrTotales.Bounds = new System.Drawing.RectangleF(Units.Centimeters * Convert.ToSingle(oWTotal), 0f, Units.Centimeters * Convert.ToSingle(oWColumna), mrBandTotal.Height);
                            mrTotales.Text = "[" + mrNuevoTotal.Name + "]";
                            mrTotales.WordWrap = true;
                            mrTotales.AutoShrink = AutoShrinkMode.FontWidth;
                            mrTotales.VertAlign = FastReport.VertAlign.Center;
                            mrTotales.HorzAlign = FastReport.HorzAlign.Right;
                            mrTotales.Format = new FastReport.Format.NumberFormat();
                            mrTotales.CanBreak = false;
                            mrTotales.Parent = mrBandTotal;


                        }
                    }
                    // Moving the running offset last lets the heading, the value and the total of
                    // one item share the same start.
                    oWTotal = oWTotal + oWColumna;
                }



            }
        }

        FastReport.BandBase mrBrazo;
        if (VistaDeExportacion)
        {
            ReportSummaryBand mrPieReporte = new ReportSummaryBand();
            mrPieReporte.CreateUniqueName();
            mrPieReporte.Height = Units.Centimeters * 1f;
            mrReportPage.ReportSummary = mrPieReporte;
            mrBrazo = mrPieReporte;
        }
        else
        {
            PageFooterBand mrPiePagina = new PageFooterBand();
            mrPiePagina.CreateUniqueName();
            mrPiePagina.Height = Units.Centimeters * 1f;
            mrReportPage.PageFooter = mrPiePagina;
            mrBrazo = mrPiePagina;
        }
        // The timestamp comes from FuncionesComunes.Now() and is stored in the field, so later
        // builds on this instance print the first build's time.
        if (string.IsNullOrEmpty(PieDePagina))
        {
            PieDePagina = FuncionesComunes.Now().ToShortDateString() + " " + FuncionesComunes.Now().ToShortTimeString();
        }
        TextObject textoPie = new TextObject();
        textoPie.CreateUniqueName();
        // The footer holds two texts: the left 8 cm shows PieDePagina, and the block from 10 to 20
        // cm shows date and page numbering.
        textoPie.Bounds = new System.Drawing.RectangleF(Units.Centimeters * 0, 0, Units.Centimeters * 8, Units.Centimeters * 1);
        textoPie.Font = new System.Drawing.Font("Arial", 7, FontStyle.Italic);
        textoPie.Text = PieDePagina;
        textoPie.HorzAlign = FastReport.HorzAlign.Left;
        textoPie.VertAlign = FastReport.VertAlign.Center;
        textoPie.Parent = mrBrazo;
        TextObject textoHoja = new TextObject();
        textoHoja.CreateUniqueName();
        textoHoja.Bounds = new System.Drawing.RectangleF(Units.Centimeters * 10, 0, Units.Centimeters * 10, Units.Centimeters * 1);
        textoHoja.Font = new System.Drawing.Font("Arial", 7, FontStyle.Italic);
        // [Date], [Page#] and [TotalPages#] are FastReport system variables filled in during
        // Prepare.
        textoHoja.Text = "Fecha: [Date]                    Hoja [Page#] / [TotalPages#]";
        textoHoja.HorzAlign = FastReport.HorzAlign.Right;
        textoHoja.VertAlign = FastReport.VertAlign.Center;
        textoHoja.Parent = mrBrazo;
        // In the page-footer view the link lands in mrPiePagina. The export view has no page
        // footer, so CrearLinkSabio creates a 1 cm one for it.
        CrearLinkSabio(ctrl);
        return ctrl;
    }
    /// <summary>
    /// Adds a grey centred line with NombreDeProducto and a URL hyperlink to the page footer of
    /// every page larger than 100 x 100 mm, creating the footer when it is missing. Null reports,
    /// empty page lists and null pages are passed over, and each call adds another line.
    /// </summary>
    public static void CrearLinkSabio(FastReport.Report Rep)
    {
        if (Rep != null)
        {
            if (Rep.Pages != null && Rep.Pages.Count > 0)
            {
                foreach (FastReport.ReportPage Pag in Rep.Pages)
                {
                    if (Pag != null)
                    {
                        //estamos mayor a 10cm x 10cm
                        if (Pag.PaperWidth > 100 && Pag.PaperHeight > 100)
                        {
                            if (Pag.PageFooter == null)
                            {
                                FastReport.PageFooterBand pFooter = new FastReport.PageFooterBand();
                                pFooter.CreateUniqueName();
                                pFooter.Height = Units.Centimeters * 1;
                                Pag.PageFooter = pFooter;
                            }
                            // oWW is the printable width in mm. oWH is the footer height in mm
                            // minus 10, so the 1 cm line sits at the footer bottom: a 1 cm footer
                            // gives 0, a 1.5 cm footer gives 5.
                            var oWW = Convert.ToDecimal(Pag.PaperWidth - Pag.LeftMargin - Pag.RightMargin);
                            var oWH = Convert.ToDecimal(Pag.PageFooter.Height / FastReport.Utils.Units.Millimeters) - 10;
                            // Footers under 1 cm would give a negative top, so the line starts at
                            // the footer top instead.
                            if (oWH < 0)
                            {
                                oWH = 0;
                            }
                            TextObject mrTitulo = new TextObject();
                            mrTitulo.CreateUniqueName();
                            mrTitulo.Bounds = new System.Drawing.RectangleF(0, Units.Millimeters * Convert.ToSingle(oWH), Units.Millimeters * Convert.ToSingle(oWW), Units.Centimeters * 1);
                            mrTitulo.Font = new System.Drawing.Font("Roboto Condensed", 8, FontStyle.Italic);
                            mrTitulo.TextColor = System.Drawing.Color.Gray;
                            mrTitulo.HorzAlign = FastReport.HorzAlign.Center;
                            mrTitulo.VertAlign = FastReport.VertAlign.Bottom;
                            mrTitulo.Text = "Generado por " + Comunes.FuncionesComunes.NombreDeProducto + " www.melvaza.com";

                            // A URL hyperlink makes the line clickable in exports that keep links.
                            mrTitulo.Hyperlink.Kind = FastReport.HyperlinkKind.URL;
                            mrTitulo.Hyperlink.Value = "https://www.melvaza.com/";

                            mrTitulo.Parent = (FastReport.Base)Pag.PageFooter;
                            mrTitulo.CanGrow = true;

                        }
                    }
                }
            }
        }
    }
    /// <summary>
    /// Turns on a tiled watermark with Img on every non-null page. The ref parameters are never
    /// reassigned.
    /// </summary>
    public static void CrearMarcaDeAgua(ref FastReport.Report Rep, ref System.Drawing.Image Img)
    {
        if (Rep != null)
        {
            if (Rep.Pages != null && Rep.Pages.Count > 0)
            {
                foreach (FastReport.ReportPage Pag in Rep.Pages)
                {
                    if (Pag != null)
                    {
                        Pag.Watermark.Enabled = true;
                        // A new 150 px wide copy is made for each page; a null Img passes through
                        // unchanged.
                        Pag.Watermark.Image = ResizeImgW(Img, 150);
                        Pag.Watermark.ImageSize = WatermarkImageSize.Tile;
                        Pag.Watermark.ImageTransparency = 0.9F;


                    }
                }
            }
        }
    }

    /// <summary>
    /// Scales to a new width while keeping proportions. Example: 600 x 400 to 150 wide gives ratio
    /// 4 and height 100. Decimal Math.Round rounds halves to even, so 300 x 101 gives 50.5 and then
    /// 50. A width of zero or less, or a null image, returns the input itself and not a copy.
    /// </summary>
    public static System.Drawing.Image ResizeImgW(System.Drawing.Image img, int newAncho)
    {
        if (newAncho > 0 && img != null)
        {
            Decimal aspRatio = Convert.ToDecimal(img.Width / (double)newAncho);
            return new Bitmap(img, newAncho, Convert.ToInt32(Math.Round(Convert.ToDecimal(img.Height) / aspRatio)));
        }
        return img;
    }
    /// <summary>
    /// The same scaling by height. Example: 400 x 600 to 150 high gives ratio 4 and width 100. A
    /// height of zero or less, or a null image, returns the input.
    /// </summary>
    public static System.Drawing.Image ResizeImgH(System.Drawing.Image img, int newAlto)
    {
        if (newAlto > 0 && img != null)
        {
            Decimal aspRatio = Convert.ToDecimal(img.Height / (double)newAlto);
            return new Bitmap(img, Convert.ToInt32(Math.Round(Convert.ToDecimal(img.Width) / aspRatio)), newAlto);
        }
        return img;
    }
    /// <summary>
    /// Puts Img as a 5 x 2 cm picture at the top left of each page header, creating a 1 cm header
    /// first when the page has none.
    /// </summary>
    public static void CrearLogoEnCabecera(ref FastReport.Report Rep, ref System.Drawing.Image Img)
    {
        if (Rep != null)
        {
            if (Rep.Pages != null && Rep.Pages.Count > 0)
            {
                foreach (FastReport.ReportPage Pag in Rep.Pages)
                {
                    if (Pag != null)
                    {
                        if (Pag.PageHeader == null)
                        {
                            //si no tengo cabecera creo una antes
                            var mrPageH = new PageHeaderBand();
                            mrPageH.CreateUniqueName();
                            mrPageH.Height = Units.Centimeters * 1;
                            Pag.PageHeader = mrPageH;
                        }

                        //tomo el espacio de la cabecera y lo agrando para que entre el logo
                        Decimal oWW = 5;
                        Decimal oWH = 2;

                        // The height is always set to 2 cm, so an existing taller header is also
                        // reduced to 2 cm.
                        Pag.PageHeader.Height = Units.Centimeters * Convert.ToSingle(oWH);

                        PictureObject lo = new PictureObject();
                        lo.CreateUniqueName();
                        lo.Parent = Pag.PageHeader;
                        lo.Bounds = new System.Drawing.RectangleF(0, 0, Units.Centimeters * Convert.ToSingle(oWW), Units.Centimeters * Convert.ToSingle(oWH));
                        lo.Image = Img;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Builds a grouped layout: a group header band on the page with the data band as its child, so
    /// detail rows print under each group's values. It returns object, and callers cast it to
    /// Report.
    /// </summary>
    private object ObtenerReporteMasterDetail(bool VistaDeExportacion = false)
    {
        var ctrl = new FastReport.Report();
        if (FontSize == 0)
        {
            FontSize = 7;
        }
        ctrl.RegisterData(dv, "dt");
        FastReport.Data.DataComponentBase col = (FastReport.Data.DataComponentBase)ctrl.GetDataSource("dt");
        col.Enabled = true;

        FastReport.ReportPage page1 = new FastReport.ReportPage();
        page1.CreateUniqueName();
        ctrl.Pages.Add(page1);
        page1.Landscape = Convert.ToBoolean(Apaisada);
        page1.TopMargin = 3;
        page1.BottomMargin = 3;
        page1.LeftMargin = 3;
        page1.RightMargin = 3;
        ReportTitleBand mrTitulo = null;
        PageHeaderBand mrCabecera = null;
        FastReport.BandBase mrEncabezado;
        if (VistaDeExportacion)
        {
            mrTitulo = new ReportTitleBand();
            mrTitulo.CreateUniqueName();
            mrTitulo.Height = Units.Centimeters * 3.5f;
            mrTitulo.CanGrow = true;
            page1.ReportTitle = mrTitulo;
            mrEncabezado = mrTitulo;
        }
        else
        {
            mrCabecera = new PageHeaderBand();
            mrCabecera.CreateUniqueName();
            mrCabecera.Height = Units.Centimeters * 3.5f;
            mrCabecera.CanGrow = true;
            page1.PageHeader = mrCabecera;
            mrEncabezado = mrCabecera;
        }
        // Unlike the classic title, this one uses Arial and a 10 cm width.
        var mrTitulo2 = new TextObject();
        if (string.IsNullOrEmpty(Titulo))
        {
            Titulo = "Informe Genérico";
        }
        mrTitulo2.CreateUniqueName();
        mrTitulo2.HorzAlign = HorzAlign.Center;
        mrTitulo2.VertAlign = VertAlign.Center;
        mrTitulo2.Border.Lines = BorderLines.Bottom;
        mrTitulo2.Bounds = new System.Drawing.RectangleF(Units.Centimeters * 5f, 0f, Units.Centimeters * 10f, Units.Centimeters * 2f);
        mrTitulo2.Font = new System.Drawing.Font("Arial", 12, FontStyle.Bold);
        mrTitulo2.Text = Titulo;
        mrTitulo2.Parent = mrEncabezado;
        PictureObject mrLogo = new PictureObject();
        mrLogo.CreateUniqueName();
        mrLogo.Bounds = new System.Drawing.RectangleF(0f, 0f, Units.Centimeters * 5f, Units.Centimeters * 2f);
        mrLogo.Image = Imagen;
        mrLogo.Parent = mrEncabezado;

        if (string.IsNullOrEmpty(Subtitulo))
        {
            Subtitulo = "";
        }
        if (string.IsNullOrEmpty(Subtitulo))
        {
            if (Filtros != null && Filtros.Count > 0)
            {
                foreach (String Filtro in Filtros.Keys)
                {
                    Subtitulo += "<b>" + Filtro + (string.IsNullOrEmpty(Filtros[Filtro]) == false ? ":" : "") + "</b> " + Filtros[Filtro] + " <b>|</b> ";
                }
                Subtitulo = Subtitulo.Remove(Subtitulo.LastIndexOf("<b>|</b>"));
            }
        }
        // This subtitle starts at the band top and is 10 cm wide; the HojaInicial prefix and the
        // clearing of Subtitulo work as in the classic layout.
        if (string.IsNullOrEmpty(Subtitulo) == false)
        {
            TextObject mrTitulo3 = new TextObject();
            mrTitulo3.CreateUniqueName();
            mrTitulo3.HorzAlign = HorzAlign.Center;
            mrTitulo3.VertAlign = VertAlign.Center;
            mrTitulo3.Border.Lines = BorderLines.Bottom;
            mrTitulo3.Bounds = new System.Drawing.RectangleF(0f, Units.Centimeters * 0f, Units.Centimeters * 10f, Units.Centimeters * 1.5f);
            mrTitulo3.Font = new System.Drawing.Font("Arial", 10, FontStyle.Regular);
            mrTitulo3.TextRenderType = FastReport.TextRenderType.HtmlTags;
            if (Comunes.FuncionesComunes.NNInt32(HojaInicial) != 0)
            {
                ctrl.InitialPageNumber = int.Parse(HojaInicial);
                mrTitulo3.Text = "<b>Hoja [Page#] - " + Subtitulo + "</b>";
            }
            else
            {
                mrTitulo3.Text = Subtitulo;
                Subtitulo = "";
            }

            mrTitulo3.Parent = mrEncabezado;
        }

        GroupHeaderBand mrGrupo = new GroupHeaderBand();
        mrGrupo.Name = "CabeceraGrupo";
        mrGrupo.Height = Units.Centimeters * 1.5f;
        // Groups are ordered ascending by the joined condition text.
        mrGrupo.CreateUniqueName();
        mrGrupo.CanGrow = true;
        string oWGrupos = "";
        // The group condition joins every grouped column as text, for example
        // [dt.Zona] + "|" + [dt.Cliente]. A row starts a new group when that joined text
        // changes. With no grouped items the condition is empty.
        foreach (DataItem mrDr in Items)
        {
            if (string.IsNullOrEmpty(mrDr.Grupo) == false)
            {
                oWGrupos = oWGrupos + (oWGrupos == "" ? "" : " + \"|\" + ") + "[dt." + mrDr.Nombre + "]";
            }
        }
        mrGrupo.Condition = oWGrupos;
        mrGrupo.SortOrder = FastReport.SortOrder.Ascending;
        page1.Bands.Add(mrGrupo);


        FastReport.DataHeaderBand mrBandTitulo = new FastReport.DataHeaderBand();
        mrBandTitulo.CreateUniqueName();
        mrBandTitulo.Height = FastReport.Utils.Units.Centimeters * 0.8f;
        mrBandTitulo.RepeatOnEveryPage = !VistaDeExportacion;

        var mrBandTotal = new FastReport.DataFooterBand();
        var mrTitulo5 = new TextObject();
        if (SinTotales == false)
        {
            mrBandTotal.CreateUniqueName();
            mrBandTotal.Height = FastReport.Utils.Units.Centimeters * 1f;
            mrBandTotal.Border.Lines = FastReport.BorderLines.Top | FastReport.BorderLines.Bottom;
            mrBandTotal.RepeatOnEveryPage = !VistaDeExportacion;

            mrTitulo5.CreateUniqueName();
            mrTitulo5.Font = new System.Drawing.Font("Arial", FontSize, FontStyle.Bold);
            mrTitulo5.Bounds = new System.Drawing.RectangleF(Units.Centimeters * 0f, 0f, Units.Centimeters * 2, mrBandTotal.Height);
            mrTitulo5.Text = "TOTALES";
            mrTitulo5.VertAlign = VertAlign.Center;
            mrTitulo5.HorzAlign = HorzAlign.Left;
            mrTitulo5.Parent = mrBandTotal;
        }

        DataBand mrData = new DataBand();
        mrData.CreateUniqueName();
        mrData.DataSource = ctrl.GetDataSource("dt");
        mrData.Height = Units.Centimeters * 0.4f;
        mrData.Header = mrBandTitulo;
        // The same totals footer as the classic layout, but without PrintOnBottom, so it follows
        // the rows directly.
        mrData.Footer = mrBandTotal;

        // Groups keep flowing on the same page rather than each opening a new one.
        mrData.StartNewPage = false;

        // Rows inside each group are sorted by the first item that has no Grupo. When every item
        // is grouped or Items is empty, the Sort keeps its own default expression.
        FastReport.Sort sor = new Sort();
        foreach (DataItem mrDr in Items)
        {
            if (string.IsNullOrEmpty(mrDr.Grupo))
            {
                sor.Expression = "[dt." + mrDr.Nombre + "]";
                break;
            }

        }

        mrData.Sort.Add(sor);
        mrGrupo.AddChild(mrData);

        // oWTotal tracks detail width only; oWTote2 places grouped labels 3 cm apart in the group
        // header, counted in centimetres.
        var oWTotal = 0m;
        var oWColumna = 0m;
        var oWTote2 = 0m;

        decimal oWPaperW = Comunes.FuncionesComunes.NNDecimal((page1.PaperWidth - page1.LeftMargin - page1.RightMargin) / 10f);

        foreach (DataItem mrDr in Items)
        {
            // Oculto is not tested here, so every item whose column exists is drawn while width
            // remains.
            if (oWTotal < oWPaperW & dv.ToTable().Columns.Contains(mrDr.Nombre))
            {
                //si esta oculto o me pase de las paginas / 10

                var mrTemp = new TextObject();
                mrTemp.CreateUniqueName();
                mrTemp.Font = new System.Drawing.Font("Arial", FontSize + 1, FontStyle.Bold);
                mrTemp.FillColor = System.Drawing.Color.Beige;
                mrTemp.WordWrap = false;
                mrTemp.CanGrow = false;
                mrTemp.CanShrink = true;
                mrTemp.VertAlign = VertAlign.Center;
                mrTemp.Text = mrDr.Etiqueta;
                // Detail items get heading cells in the column header band; grouped items get a
                // larger label in the group header instead.
                if (string.IsNullOrEmpty(mrDr.Grupo))
                {
                    //calcula cuan se toma la columna por su porcentaje
                    oWColumna = oWPaperW / 100 * mrDr.Ancho;
                    //si salgo de la hoja me quedo con el ultimo tamaño disponible
                    if (oWTotal + oWColumna > oWPaperW)
                    {
                        oWColumna = oWPaperW - oWTotal;
                    }

                    mrTemp.Parent = mrBandTitulo;
                    mrTemp.Bounds = new System.Drawing.RectangleF(Units.Centimeters * (float)oWTotal, 0f, Units.Centimeters * (float)oWColumna, mrBandTitulo.Height);
                }
                else
                {
                    mrTemp.Font = new System.Drawing.Font("Arial", FontSize + 3, FontStyle.Bold);
                    mrTemp.HorzAlign = HorzAlign.Center;
                    mrTemp.Parent = mrGrupo;
                    mrTemp.Bounds = new System.Drawing.RectangleF(Units.Centimeters * (float)oWTote2, Units.Centimeters * 0.5f, Units.Centimeters * 3, Units.Centimeters * 1);
                    oWTote2 = oWTote2 + 3;
                }
                // This switch runs after the Center set for grouped labels, so it replaces that
                // alignment for every type except Boolean.
                switch ((dv.ToTable().Columns[mrDr.Nombre].DataType.ToString() ?? ""))
                {
                    case "System.Int64":
                    case "System.Int32":
                    case "System.Int16":
                    case "System.Byte":
                    case "System.Double":
                    case "System.Single":
                    case "System.Decimal":
                        {
                            mrTemp.HorzAlign = HorzAlign.Right;
                            break;
                        }
                    case "System.DateTime":
                        {
                            mrTemp.HorzAlign = HorzAlign.Center;
                            break;
                        }
                    case "System.Boolean":
                        {
                            break;
                        }
                    default:
                        {
                            mrTemp.HorzAlign = HorzAlign.Left;
                            break;
                        }
                }
                var mrTemp2 = new TextObject();

                mrTemp2.CreateUniqueName();
                mrTemp2.Font = new System.Drawing.Font("Arial", FontSize, FontStyle.Regular);
                mrTemp2.Text = "[dt." + mrDr.Nombre + "]";
                // Grouped values sit 0.5 cm right of the current detail offset and 0.5 cm down, 10
                // cm wide and two points larger and bold.
                if (string.IsNullOrEmpty(mrDr.Grupo))
                {
                    //calcula cuan se toma la columna por su porcentaje
                    oWColumna = oWPaperW / 100 * mrDr.Ancho;
                    //si salgo de la hoja me quedo con el ultimo tamaño disponible
                    if (oWTotal + oWColumna > oWPaperW)
                    {
                        oWColumna = oWPaperW - oWTotal;
                    }

                    mrTemp2.Parent = mrData;
                    mrTemp2.Bounds = new System.Drawing.RectangleF(Units.Centimeters * (float)oWTotal, 0, Units.Centimeters * (float)oWColumna, Units.Centimeters * 0.5f);
                }
                else
                {

                    mrTemp2.Parent = mrGrupo;
                    mrTemp2.Bounds = new System.Drawing.RectangleF(Units.Centimeters * (float)oWTotal + Units.Centimeters * 0.5f, Units.Centimeters * 0.5f, Units.Centimeters * 10, Units.Centimeters * 1);
                    mrTemp2.Font = new System.Drawing.Font("Arial", FontSize + 2, FontStyle.Bold);
                }
                // Unlike the classic layout, values may wrap (when CortaPalabras is set) and grow
                // taller.
                mrTemp2.WordWrap = CortaPalabras;
                mrTemp2.CanGrow = true;
                mrTemp2.CanShrink = true;
                mrTemp2.VertAlign = VertAlign.Center;
                switch ((dv.ToTable().Columns[mrDr.Nombre].DataType.ToString() ?? ""))
                {
                    case "System.Int64":
                    case "System.Int32":
                    case "System.Int16":
                    case "System.Byte":
                    case "System.Double":
                    case "System.Single":
                    case "System.Decimal":
                        {
                            mrTemp2.HorzAlign = HorzAlign.Right;
                            break;
                        }
                    case "System.Boolean":
                    case "System.DateTime":
                        {
                            mrTemp2.HorzAlign = HorzAlign.Center;
                            break;
                        }
                    default:
                        {
                            mrTemp2.HorzAlign = HorzAlign.Left;
                            break;
                        }
                }

                switch ((mrDr.Formato ?? ""))
                {
                    case "n2":
                    case "n":
                        {
                            mrTemp2.Format = new FastReport.Format.NumberFormat();
                            break;
                        }
                    case "n4":
                        {
                            mrTemp2.Format = new FastReport.Format.NumberFormat();
                            ((NumberFormat)mrTemp2.Format).DecimalDigits = 4;
                            break;
                        }
                    case "c":
                    case "c2":
                        {
                            mrTemp2.Format = new FastReport.Format.CurrencyFormat();
                            break;
                        }
                    case "c4":
                        {
                            mrTemp2.Format = new FastReport.Format.CurrencyFormat();
                            ((FastReport.Format.CurrencyFormat)mrTemp2.Format).DecimalDigits = 4;
                            break;
                        }
                    case "dd/MM/yyyy":
                    case "dd/MM/yy":
                        {
                            mrTemp2.Format = new FastReport.Format.DateFormat();
                            break;
                        }
                    default:
                        {
                            if (string.IsNullOrEmpty(mrDr.Formato) == false)
                            {
                                mrTemp2.Format = new FastReport.Format.NumberFormat();
                            }
                            break;
                        }
                }

                //si aplica total listo el total de una columna
                if (SinTotales == false)
                {
                    // As in the classic layout, | binds tighter than &&: the item must not be
                    // ALICU, must have no Grupo, and must be Decimal or Double. No NOSUMAR check
                    // applies here.
                    if (mrDr.Nombre != "ALICU" && string.IsNullOrEmpty(mrDr.Grupo) && dv.ToTable().Columns[mrDr.Nombre].DataType.ToString() == "System.Decimal" | dv.ToTable().Columns[mrDr.Nombre].DataType.ToString() == "System.Double")
                    {
                        FastReport.Data.Total mrNuevoTotal = new FastReport.Data.Total();
                        mrNuevoTotal.Name = "tot" + mrDr.Nombre;
                        mrNuevoTotal.Expression = mrTemp2.Text;
                        mrNuevoTotal.TotalType = FastReport.Data.TotalType.Sum;
                        mrNuevoTotal.Evaluator = mrData;
                        ctrl.Dictionary.Totals.Add(mrNuevoTotal);

                        //crea el control para mostrar el total en el pie
                        var mrTotales = new TextObject();
                        oWColumna = oWPaperW / 100 * mrDr.Ancho;
                        //si salgo de la hoja me quedo con el ultimo tamaño disponible
                        if (oWTotal + oWColumna > oWPaperW)
                        {
                            oWColumna = oWPaperW - oWTotal;
                        }
                        mrTotales.CreateUniqueName();
                        mrTotales.Font = new System.Drawing.Font("Arial", System.Convert.ToSingle(Comunes.FuncionesComunes.IIf(FontSize == 0, 9, FontSize)), FontStyle.Bold);
                        mrTotales.Bounds = new System.Drawing.RectangleF(Units.Centimeters * (float)oWTotal, 0f, Units.Centimeters * (float)oWColumna, mrBandTotal.Height);
                        mrTotales.Text = "[" + mrNuevoTotal.Name + "]";
                        mrTotales.WordWrap = true;
                        mrTotales.AutoShrink = AutoShrinkMode.FontWidth;
                        mrTotales.VertAlign = FastReport.VertAlign.Center;
                        mrTotales.HorzAlign = FastReport.HorzAlign.Right;
                        mrTotales.Format = new FastReport.Format.NumberFormat();
                        mrTotales.CanBreak = false;
                        mrTotales.Parent = mrBandTotal;


                    }
                }
                // Only detail items advance oWTotal; grouped items take no detail width.
                oWTotal = oWTotal + (string.IsNullOrEmpty(mrDr.Grupo) ? oWColumna : 0m);
            }
        }

        FastReport.BandBase mrBrazo;
        if (VistaDeExportacion)
        {
            var mrPieReporte = new ReportSummaryBand();
            mrPieReporte.CreateUniqueName();
            mrPieReporte.Height = Units.Centimeters * 1f;
            page1.ReportSummary = mrPieReporte;
            mrBrazo = mrPieReporte;
        }
        else
        {
            var mrPiePagina = new PageFooterBand();
            mrPiePagina.CreateUniqueName();
            mrPiePagina.Height = FastReport.Utils.Units.Centimeters * 1f;
            page1.PageFooter = mrPiePagina;
            mrBrazo = mrPiePagina;
        }
        // The same stored timestamp default as the classic layout.
        if (string.IsNullOrEmpty(PieDePagina))
        {
            PieDePagina = FuncionesComunes.Now().ToShortDateString() + " " + FuncionesComunes.Now().ToShortTimeString();
        }
        var textoPie = new TextObject();
        textoPie.CreateUniqueName();
        textoPie.Bounds = new System.Drawing.RectangleF(Units.Centimeters * 0, 0, Units.Centimeters * 8, Units.Centimeters * 1);
        textoPie.Font = new System.Drawing.Font("Arial", 7, FontStyle.Italic);
        textoPie.HorzAlign = FastReport.HorzAlign.Left;
        textoPie.VertAlign = FastReport.VertAlign.Center;
        textoPie.Text = PieDePagina;
        textoPie.Parent = mrBrazo;
        var textoHoja = new TextObject();
        textoHoja.CreateUniqueName();
        textoHoja.Bounds = new System.Drawing.RectangleF(Units.Centimeters * 10, 0, Units.Centimeters * 10, Units.Centimeters * 1);
        textoHoja.Font = new System.Drawing.Font("Arial", 7, FontStyle.Italic);
        textoHoja.HorzAlign = FastReport.HorzAlign.Right;
        textoHoja.VertAlign = FastReport.VertAlign.Center;
        textoHoja.Text = "Fecha: [Date]                    Hoja [Page#] / [TotalPages#]";
        textoHoja.Parent = mrBrazo;
        // In the export view this creates the page footer, since only a report summary exists.
        CrearLinkSabio(ctrl);

        return ctrl;
    }

    /// <summary>
    /// Loads the stored layout with DSource and applies the filter text and footer link. The result
    /// is kept in a field, from which PreView takes mrReporte for the shared preparation step.
    /// </summary>
    private void PreviewCustom()
    {
        // The report is cleared, DSource is registered and then xml is loaded, the same order as
        // the xml path of the other outputs.
        var Rep = new Report();
        Rep.Clear();
        Rep.RegisterData(DSource);
        Rep.LoadFromString(xml);
        SetFiltrosAplicados(Rep);
        CrearLinkSabio(Rep);
        mrCustom_ = Rep;
        var oVista = new BaseControls.PreviewPanel();
        oVista.PH = PH;
        oVista.Titulo = Titulo;
        oVista.Destinatarios = Destinatarios;
        oVista.CC = CC;
        oVista.Asunto = Asunto;
        oVista.Archivo = Archivo;
        oVista.Body = Body;
    }

    /// <summary>
    /// Fills the layout object named txtFiltros with the filter summary as HTML, or hides it when
    /// there are no filters. A report without that object is left unchanged.
    /// </summary>
    private void SetFiltrosAplicados(FastReport.Report rep)
    {
        // An object named txtFiltros must be a TextObject, or the cast throws.
        var txt = (TextObject)rep.FindObject("txtFiltros");
        if (Filtros != null && txt != null && Filtros.Count > 0)
        {
            txt.TextRenderType = TextRenderType.HtmlTags;
            txt.Text = "";
            foreach (String Filtro in Filtros.Keys)
            {
                txt.Text += $"<b>{Filtro}{(string.IsNullOrEmpty(Filtros[Filtro]) == false ? ":" : "")}</b> {Filtros[Filtro]} <b>|</b> ";
            }
            // Drops the trailing separator, as in the generated subtitle.
            txt.Text = txt.Text.Remove(txt.Text.LastIndexOf("<b>|</b>"));
        }
        else if (txt != null)
        {
            txt.Visible = false;
        }
    }

    /// <summary>
    /// Rebuilds the columns of the report's first data source from the dv columns that match an
    /// item by Nombre, ignoring case. Each gets Etiqueta as alias and the marker CONSUBTOTAL as
    /// Expression when the item has SubTotal. Columns with no matching item are collected in
    /// woFila1.
    /// </summary>
    private void Configurar(ref FastReport.Report poReport)
    {
        var wszColumnName = "";
        var woFila1 = new List<System.Data.DataColumn>();

        DataTable_ = new System.Data.DataTable();
        if (poReport != null)
        {
            var mrCol = (FastReport.Data.Column)poReport.Dictionary.DataSources[0];
            mrCol.Columns.Clear();
            foreach (System.Data.DataColumn dr in dv.ToTable().Columns)
            {
                wszColumnName = dr.ColumnName;
                // The same case-insensitive test is repeated below; with duplicate Nombre values,
                // the first matching item supplies the alias and the SubTotal flag.
                if (Items.Any(woDr => (woDr.Nombre.ToString().ToLower() ?? "") == (wszColumnName.ToLower() ?? "")))
                {
                    //oexiste el nombre en los controles se crea la columna
                    FastReport.Data.Column mrTemp = new FastReport.Data.Column();
                    mrTemp.Alias = Items.FirstOrDefault(woDr => (woDr.Nombre.ToString().ToLower() ?? "") == (wszColumnName.ToLower() ?? "")).Etiqueta;
                    mrTemp.DataType = dr.DataType;
                    mrTemp.Name = wszColumnName;
                    mrTemp.Expression = Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(Items.FirstOrDefault(woDr => (woDr.Nombre.ToString().ToLower() ?? "") == (wszColumnName.ToLower() ?? "")).SubTotal, "CONSUBTOTAL", ""));
                    mrCol.Columns.Add(mrTemp);
                }
                else
                {
                    //Me creo la fila no esta
                    woFila1.Add(dr);

                }
            }
            //ahora borro todas las columnas que no se crearon
            foreach (System.Data.DataColumn dr in woFila1)
            {
                dv.ToTable().Columns.Remove(dr);
            }
        }
    }
}
