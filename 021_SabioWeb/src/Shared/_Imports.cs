/*
 * Declares an empty component class in the SabioWeb.Shared namespace. Its using directives bring
 * the ASP.NET Core, Fluent UI, Syncfusion, local storage and shared component namespaces into
 * scope.
 */
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Forms;
using Microsoft.AspNetCore.Components.Routing;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.AspNetCore.Components.Web.Virtualization;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Routing;
using Microsoft.FluentUI.AspNetCore.Components;
using Microsoft.JSInterop;
using Blazored.LocalStorage;
using Syncfusion.Blazor;
using Syncfusion.Blazor.Grids;
using Syncfusion.Blazor.Notifications;
using Syncfusion.Blazor.Popups;
using Syncfusion.Blazor.Navigations;
using SabioWeb.Shared.Components;
namespace SabioWeb.Shared;

/// <summary>
/// Defines no members of its own.
/// </summary>
public class _Imports : ComponentBase
{
}
