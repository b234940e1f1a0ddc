// Stand-in for Syncfusion.Blazor.SfPdfViewer: SfPdfViewer2 embeds the document; a data URI that holds no PDF is shown as its text.
using System;
using System.Text;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;

namespace Syncfusion.Blazor.SfPdfViewer
{
    public class SfPdfViewer2 : ComponentBase
    {
        [Parameter] public string DocumentPath { get; set; }
        [Parameter] public string Height { get; set; }
        [Parameter] public string Width { get; set; }

        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            string style = "width:" + (Width ?? "100%") + ";height:" + (Height ?? "100%") + ";min-height:600px";
            byte[] data = DataOf(DocumentPath);
            // A data URI whose bytes do not start with a PDF header is printed as text, and any
            // other path goes to a bare iframe for the browser to render, whereas Syncfusion's
            // viewer draws the pages itself.
            if (data != null && !(data.Length > 4 && Encoding.ASCII.GetString(data, 0, 5) == "%PDF-"))
            {
                builder.OpenElement(0, "pre");
                builder.AddAttribute(1, "class", "sf-pdfviewer-text");
                builder.AddAttribute(2, "style", style + ";overflow:auto;white-space:pre-wrap");
                builder.AddContent(3, Encoding.UTF8.GetString(data));
                builder.CloseElement();
                return;
            }
            builder.OpenElement(4, "iframe");
            builder.AddAttribute(5, "class", "sf-pdfviewer");
            builder.AddAttribute(6, "src", DocumentPath);
            builder.AddAttribute(7, "style", style + ";border:0");
            builder.CloseElement();
        }

        /// <summary>The bytes of a base64 data URI; null for any other path.</summary>
        private static byte[] DataOf(string path)
        {
            const string marker = ";base64,";
            if (path == null || !path.StartsWith("data:", StringComparison.Ordinal)) return null;
            int i = path.IndexOf(marker, StringComparison.Ordinal);
            if (i < 0) return null;
            try { return Convert.FromBase64String(path.Substring(i + marker.Length)); }
            catch (FormatException) { return null; }
        }
    }
}
