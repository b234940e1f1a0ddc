// Stand-in for Syncfusion.Blazor (core namespace): AdaptiveMode and SfMediaQuery, which keeps the breakpoint it is bound to.
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;

namespace Syncfusion.Blazor
{
    public enum AdaptiveMode { Desktop, Mobile, Both }

    /// <summary>Has no screen to measure without script: it renders nothing and keeps the bound breakpoint.</summary>
    public class SfMediaQuery : ComponentBase
    {
        [Parameter] public string ActiveBreakpoint { get; set; }
        [Parameter] public EventCallback<string> ActiveBreakpointChanged { get; set; }

        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
        }
    }
}

// Namespaces of the Syncfusion packages that the pages import without using a type of theirs: a namespace
// reaches another assembly only through a type in it.
namespace Syncfusion.Blazor.Notifications { internal static class Namespace { } }
namespace Syncfusion.Blazor.Popups { internal static class Namespace { } }
