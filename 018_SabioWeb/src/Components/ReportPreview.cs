/*
 * Page at /reportViewer that shows one PDF report in a Syncfusion viewer filling its container.
 * OnInitialized Base64-encodes the report bytes and appends them to the data-URI prefix held in
 * the path field. BuildRenderTree then hands that field to the viewer as its DocumentPath.
 */
using Comunes;
using Comunes.Models;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using SabioWeb.Services;
using SabioWeb.Shared.Services;
using Syncfusion.Blazor.SfPdfViewer;

namespace SabioWeb.Components {
    [Route("/reportViewer")]
    public class ReportPreview : ComponentBase {

        [Inject] private IconService IconService { get; set; } = default!;
        [Inject] private UserStateService UserStateService { get; set; } = default!;
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; } = default!;
        [Inject] private IAppSettingsService AppSettingsService { get; set; } = default!;
        [Inject] private IImpresionService ImpresionService { get; set; } = default!;

        /// <summary>
        /// Holds only the data-URI prefix until OnInitialized appends the payload, which happens
        /// before the first render.
        /// </summary>
        string path = "data:application/pdf;base64,";

        protected override void BuildRenderTree(RenderTreeBuilder builder) {
            builder.OpenComponent<SfPdfViewer2>(0);
            builder.AddAttribute(1, "DocumentPath", path);
            builder.AddAttribute(2, "Height", "100%");
            builder.AddAttribute(3, "Width", "100%");
            builder.CloseComponent();
        }

        protected override void OnInitialized() {
            // Convert.ToBase64String encodes the bytes from ObtenerReporteBase64. Since this
            // appends with +=, running it a second time on the same instance would add a second
            // payload to the URI.
            path += Convert.ToBase64String(ImpresionService.ObtenerReporteBase64());
        }
    }
}
