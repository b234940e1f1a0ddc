/*
 * Declares a component whose render tree is empty, so placing it on a page adds no markup.
 */
using Comunes.Models;
using Comunes.Utilities;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.FluentUI.AspNetCore.Components;
using System.ComponentModel.DataAnnotations;

namespace SabioWeb.Shared.Components
{
    public class SabioDropdown : ComponentBase
    {
        protected override void BuildRenderTree(RenderTreeBuilder __builder)
        {
        }

    }
}
