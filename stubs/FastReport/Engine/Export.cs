// Stand-in for the FastReport exports: each writes the prepared report as plain text to a file or stream.
using System;
using System.IO;
using System.Text;
using FastReport.Utils;

namespace FastReport.Export
{
    /// <summary>Writes a report's prepared text; the report is prepared first when it is not.</summary>
    public class ExportBase : Base
    {
        public bool OpenAfterExport { get; set; }
        public bool ShowProgress { get; set; }
        public PageRange PageRange { get; set; }
        public string PageNumbers { get; set; } = string.Empty;

        /// <summary>
        /// Returns true without showing any dialog, unlike FastReport, whose exports show their
        /// options dialog and return whether it was confirmed.
        /// </summary>
        public bool ShowDialog()
        {
            return true;
        }

        /// <summary>
        /// Every export type writes the prepared pages as UTF-8 text here, unlike FastReport, where
        /// each export writes its own format, such as PDF, XLSX or an image.
        /// </summary>
        public void Export(Report report, Stream stream)
        {
            if (!report.IsPrepared) report.Prepare();
            var bytes = Encoding.UTF8.GetBytes(report.PreparedPages.Text);
            stream.Write(bytes, 0, bytes.Length);
            stream.Flush();
        }

        public void Export(Report report, string fileName)
        {
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write)) Export(report, fs);
        }

        public void Export(Report report)
        {
        }
    }

    public enum PageRange { All, Current, PageNumbers }
}

namespace FastReport.Export.Pdf
{
    /// <summary>
    /// These PDF settings are only kept: the inherited Export ignores them, while FastReport
    /// applies them to the PDF it writes.
    /// </summary>
    public class PDFExport : FastReport.Export.ExportBase
    {
        public bool Background { get; set; } = true;
        public bool PrintOptimized { get; set; }
        public bool Compressed { get; set; } = true;
        public string Title { get; set; } = string.Empty;
        public string Author { get; set; } = string.Empty;
        public string Subject { get; set; } = string.Empty;
        public int JpegQuality { get; set; } = 90;
    }
}

namespace FastReport.Export.PdfSimple
{
    public class PDFSimpleExport : FastReport.Export.ExportBase
    {
        public int JpegQuality { get; set; } = 90;
    }
}

namespace FastReport.Export.OoXML
{
    public class Excel2007Export : FastReport.Export.ExportBase
    {
        public bool Wysiwyg { get; set; } = true;
        public bool DataOnly { get; set; }
        public bool PageBreaks { get; set; } = true;
        public bool Seamless { get; set; }
        public bool PrintOptimized { get; set; }
    }
}

namespace FastReport.Export.Image
{
    public enum ImageExportFormat { Bmp, Png, Jpeg, Gif, Tiff, Metafile }

    public class ImageExport : FastReport.Export.ExportBase
    {
        public ImageExportFormat ImageFormat { get; set; } = ImageExportFormat.Png;
        public int Resolution { get; set; } = 96;
        public int JpegQuality { get; set; } = 100;
    }
}

namespace FastReport.Export.Email
{
    using System.IO;
    using FastReport.Utils;

    /// <summary>Mail is a service: this stand-in writes each message's attachment to the temp folder instead of sending it.</summary>
    public class EmailExport : FastReport.Export.ExportBase
    {
        public EmailSettings Account { get; set; } = new EmailSettings();
        public string Address { get; set; } = string.Empty;
        public string CC { get; set; } = string.Empty;
        public string Subject { get; set; } = string.Empty;
        public string MessageBody { get; set; } = string.Empty;
        public FastReport.Export.ExportBase Export { get; set; }

        /// <summary>Writes the report, as the chosen export makes it, to the temp folder's outbox.</summary>
        public void SendEmail(Report report)
        {
            string dir = Path.Combine(Config.TempFolder, "outbox");
            Directory.CreateDirectory(dir);
            string name = string.Join("_", (Address + "_" + (Export?.Name ?? Subject)).Split(Path.GetInvalidFileNameChars()));
            (Export ?? new FastReport.Export.ExportBase()).Export(report, Path.Combine(dir, name + ".txt"));
        }
    }
}
