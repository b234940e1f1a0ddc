/*
 * Component whose render tree is empty, so placing it on a page adds no markup. It only declares
 * four injected services.
 */
using Comunes;
using Comunes.Models;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using SabioWeb.Services;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components {
    public class _Imports : ComponentBase {

        [Inject] private UserStateService UserStateService { get; set; } = default!;
        [Inject] private IconService IconService { get; set; } = default!;
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; } = default!;
        [Inject] private IAppSettingsService AppSettingsService { get; set; } = default!;

        protected override void BuildRenderTree(RenderTreeBuilder builder) {
        }
    }
}
