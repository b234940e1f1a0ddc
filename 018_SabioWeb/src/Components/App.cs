/*
 * Builds the root HTML document directly through the render tree. The head holds fixed meta, base
 * and stylesheet tags plus a HeadOutlet. The body hosts the Routes component, followed by the
 * Blazor and Syncfusion scripts.
 */
using Comunes;
using Comunes.Models;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using SabioWeb.Services;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components {
    public class App : ComponentBase {

        [Inject] private IconService IconService { get; set; } = default!;
        [Inject] private UserStateService UserStateService { get; set; } = default!;
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; } = default!;
        [Inject] private IAppSettingsService AppSettingsService { get; set; } = default!;

        /// <summary>
        /// Each element and component opened here is closed in reverse nesting order. A misplaced
        /// CloseElement would put body inside head or leave html unclosed. Sequence numbers 0 to 9
        /// are fixed literals so the renderer can diff frames.
        /// </summary>
        protected override void BuildRenderTree(RenderTreeBuilder builder) {
            builder.AddMarkupContent(0, "<!DOCTYPE html>\r\n");
            builder.OpenElement(1, "html");
            builder.AddAttribute(2, "lang", "es-ar");

            builder.OpenElement(3, "head");
            builder.AddMarkupContent(4,
                "<meta charset=\"utf-8\">\r\n" +
                "    <meta name=\"viewport\" content=\"width=device-width, initial-scale=1.0\">\r\n" +
                "    <base href=\"/\">\r\n" +
                "    <link rel=\"stylesheet\" href=\"app.css\">\r\n" +
                "    <link rel=\"stylesheet\" href=\"SabioWeb.styles.css\">\r\n" +
                "    <link rel=\"icon\" type=\"image/x-icon\" href=\"favicon.ico\">\r\n    ");
            // HeadOutlet is placed inside head, so head content set by routed pages is rendered at
            // this spot.
            builder.OpenComponent<HeadOutlet>(5);
            builder.CloseComponent();
            builder.CloseElement();

            builder.AddMarkupContent(6, "\r\n\r\n");

            builder.OpenElement(7, "body");
            builder.OpenComponent<Routes>(8);
            builder.CloseComponent();
            // Both scripts are emitted after Routes inside the body, so the Blazor runtime loads
            // once the routed markup is in place.
            builder.AddMarkupContent(9,
                "\r\n    <script src=\"_framework/blazor.web.js\"></script>\r\n" +
                "    <script src=\"_content/Syncfusion.Blazor.Core/scripts/syncfusion-blazor.min.js\" type=\"text/javascript\"></script>");
            builder.CloseElement();

            builder.CloseElement();
        }
    }
}
