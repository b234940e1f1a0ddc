using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using System;
using System.ComponentModel.DataAnnotations;
using Syncfusion.Blazor.Grids;
using Newtonsoft.Json;
using Comunes;
using Microsoft.FluentUI.AspNetCore.Components.Icons;
using static System.Runtime.InteropServices.JavaScript.JSType;
using Comunes.Models;
using Syncfusion.Blazor.Navigations;

namespace SabioWeb.Shared.Components.SabioDataPanel
{
    public partial class SabioDataPanel<T> : IDisposable
    {
    }
}
