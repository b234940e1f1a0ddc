/*
 * Admin page that loads the application settings and shows three editable panels: the top-level
 * Settings object, its Modulos section and its HomePage section. The Guardar button writes the
 * whole object back. OnInitialized must run before the first render, because it guarantees that
 * settings, Modulos and HomePage are non-null, and the render tree dereferences all three. Every
 * panel gets the same lookup from GetDataSources, which turns the Empresas dictionary into a
 * key-to-name list named "Empresa". SaveSettings then hands the held settings object to
 * AppSettingsService for persistence.
 */
namespace SabioWeb.Components.Pages.Admin;

using SabioWeb.Client;
using Comunes;
using Comunes.Models;
using Comunes.Servicios;
using Components.Layout;
using Components.Sections;
using Components.Shared.Controles.Buttons;
using Data;
using Entities;
using Extensions;
using FastReport.Utils;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Options;
using Microsoft.FluentUI.AspNetCore.Components;
using Quartz.Impl;
using Quartz.Spi;
using SabioWeb.Services;
using SabioWeb.Services.Quartz;
using SabioWeb.Shared.Components;
using SabioWeb.Shared.Controles.Buttons;
using SabioWeb.Shared.Controles.Grids;
using SabioWeb.Shared.PropertyGrid;
using SabioWeb.Shared.Services;
using System.Text.Json;
using SabioWeb.Components.Shared;

public class GeneralSettings: ComponentBase
{
    /// <summary>
    /// The Settings instance the page edits. All three panels share it, since Modulos and HomePage
    /// are its own sub-objects, and SaveSettings writes it back as a whole.
    /// </summary>
    private Settings settings;
    /// <summary>
    /// Companies as stored in the settings. Never null after OnInitialized, because a missing
    /// Settings or Empresas falls back to an empty dictionary.
    /// </summary>
    private Dictionary<string, Empresa> empresas;

    [Inject]
    private IOptions<AppSettings> AppSettings { get; set; }

    [Inject]
    private IconService IconService { get; set; }

    [Inject]
    private EntornoFactoryService EntornoFactoryService { get; set; }

    [Inject]
    private UserStateService UserStateService { get; set; }

    [Inject]
    private IAppSettingsService AppSettingsService { get; set; }

    /// <summary>
    /// The markup is built by hand. The integer in each call is the Blazor sequence number, which
    /// must stay a fixed literal, unique within its builder, so the renderer can diff frames across
    /// renders.
    /// </summary>
    protected override void BuildRenderTree(RenderTreeBuilder builder)
    {
        builder.AddMarkupContent(0, "<h3>Configuración General</h3>\r\n\r\n");
        builder.OpenComponent<FluentGrid>(1);
        builder.AddComponentParameter(2, "Spacing", 2);
        builder.AddComponentParameter(3, "AdaptiveRendering", true);
        builder.AddComponentParameter(4, "Justify", JustifyContent.FlexStart);
        builder.AddAttribute(5, "ChildContent", (RenderFragment)(gridBuilder =>
        {
            gridBuilder.OpenComponent<FluentGridItem>(6);
            // Widths in 12-column units: full width on xs and sm, 8 on md, 6 on lg and 4 on xl, so
            // up to three cards share a row on the widest screens.
            gridBuilder.AddComponentParameter(7, "xs", (int?)12);
            gridBuilder.AddComponentParameter(8, "sm", (int?)12);
            gridBuilder.AddComponentParameter(9, "md", (int?)8);
            gridBuilder.AddComponentParameter(10, "lg", (int?)6);
            gridBuilder.AddComponentParameter(11, "xl", (int?)4);
            gridBuilder.AddAttribute(12, "ChildContent", (RenderFragment)(itemBuilder =>
            {
                itemBuilder.OpenComponent<FluentCard>(13);
                itemBuilder.AddComponentParameter(14, "MinimalStyle", true);
                itemBuilder.AddComponentParameter(15, "AreaRestricted", false);
                itemBuilder.AddAttribute(16, "ChildContent", (RenderFragment)(cardBuilder =>
                {
                    cardBuilder.OpenComponent<SabioDataPanel<Settings>>(17);
                    cardBuilder.AddComponentParameter(18, "Model", settings);
                    // GetDataSources builds a fresh dictionary on every render, so each panel gets
                    // its own copy of the company list read at init.
                    cardBuilder.AddComponentParameter(19, "DataSources", GetDataSources());
                    cardBuilder.CloseComponent();
                }));
                itemBuilder.CloseComponent();
            }));
            gridBuilder.CloseComponent();
            gridBuilder.AddMarkupContent(20, "\r\n    ");

            gridBuilder.OpenComponent<FluentGridItem>(21);
            gridBuilder.AddComponentParameter(22, "xs", (int?)12);
            gridBuilder.AddComponentParameter(23, "sm", (int?)12);
            gridBuilder.AddComponentParameter(24, "md", (int?)8);
            gridBuilder.AddComponentParameter(25, "lg", (int?)6);
            gridBuilder.AddComponentParameter(26, "xl", (int?)4);
            gridBuilder.AddAttribute(27, "ChildContent", (RenderFragment)(itemBuilder =>
            {
                itemBuilder.OpenComponent<FluentCard>(28);
                itemBuilder.AddComponentParameter(29, "MinimalStyle", true);
                itemBuilder.AddComponentParameter(30, "AreaRestricted", false);
                itemBuilder.AddAttribute(31, "ChildContent", (RenderFragment)(cardBuilder =>
                {
                    cardBuilder.OpenComponent<SabioDataPanel<Modulos>>(32);
                    // This is non-null only because OnInitialized creates a Modulos when the
                    // stored settings had none.
                    cardBuilder.AddComponentParameter(33, "Model", settings.Modulos);
                    cardBuilder.AddComponentParameter(34, "DataSources", GetDataSources());
                    cardBuilder.CloseComponent();
                }));
                itemBuilder.CloseComponent();
            }));
            gridBuilder.CloseComponent();
            gridBuilder.AddMarkupContent(35, "\r\n    ");

            gridBuilder.OpenComponent<FluentGridItem>(36);
            gridBuilder.AddComponentParameter(37, "xs", (int?)12);
            gridBuilder.AddComponentParameter(38, "sm", (int?)12);
            gridBuilder.AddComponentParameter(39, "md", (int?)8);
            gridBuilder.AddComponentParameter(40, "lg", (int?)6);
            gridBuilder.AddComponentParameter(41, "xl", (int?)4);
            gridBuilder.AddAttribute(42, "ChildContent", (RenderFragment)(itemBuilder =>
            {
                itemBuilder.OpenComponent<FluentCard>(43);
                itemBuilder.AddComponentParameter(44, "MinimalStyle", true);
                itemBuilder.AddComponentParameter(45, "AreaRestricted", false);
                itemBuilder.AddAttribute(46, "ChildContent", (RenderFragment)(cardBuilder =>
                {
                    cardBuilder.OpenComponent<SabioDataPanel<HomePage>>(47);
                    // Like Modulos, HomePage is guaranteed by OnInitialized; a stored settings
                    // object without it would otherwise fail here.
                    cardBuilder.AddComponentParameter(48, "Model", settings.HomePage);
                    cardBuilder.AddComponentParameter(49, "DataSources", GetDataSources());
                    cardBuilder.CloseComponent();
                }));
                itemBuilder.CloseComponent();
            }));
            gridBuilder.CloseComponent();
            gridBuilder.AddMarkupContent(50, "\r\n    ");

            gridBuilder.OpenComponent<FluentGridItem>(51);
            // The last grid item holds only the save button, aligned to the right end of the row.
            gridBuilder.AddComponentParameter(52, "Justify", (JustifyContent?)JustifyContent.FlexEnd);
            gridBuilder.AddComponentParameter(53, "Gap", "10px");
            gridBuilder.AddAttribute(54, "ChildContent", (RenderFragment)(itemBuilder =>
            {
                itemBuilder.OpenComponent<FluentButton>(55);
                // The callback is tied to this component, so Blazor re-renders the page after
                // SaveSettings returns.
                itemBuilder.AddComponentParameter(56, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, SaveSettings));
                itemBuilder.AddComponentParameter(57, "Appearance", (Appearance?)Appearance.Accent);
                itemBuilder.AddComponentParameter(58, "Style", "min-width: 100px;");
                itemBuilder.AddAttribute(59, "ChildContent", (RenderFragment)(buttonBuilder =>
                {
                    buttonBuilder.AddContent(60, "Guardar");
                }));
                itemBuilder.CloseComponent();
            }));
            gridBuilder.CloseComponent();
        }));
        builder.CloseComponent();
    }

    /// <summary>
    /// Reads the stored settings twice. If Settings is null, empresas becomes empty and a new
    /// Settings is created, so a store with no Settings yields an empty company list plus default
    /// Modulos and HomePage objects.
    /// </summary>
    protected override void OnInitialized()
    {
        settings = AppSettingsService.GetAppSettings().Settings;
        empresas = AppSettingsService.GetAppSettings().Settings?.Empresas ?? [];

        // The sub-object checks below run after this replacement, so they also fill in a freshly
        // created Settings.
        if (settings is null)
        {
            settings = new();
        }

        if (settings.Modulos is null)
        {
            settings.Modulos = new Modulos();
        }

        if (settings.HomePage is null)
        {
            settings.HomePage = new HomePage();
        }
    }
    /// <summary>
    /// Fetches the current app settings, swaps in the page's settings object and persists the
    /// result. Every Settings field, shown in a panel or not, goes out with whatever value that
    /// object holds.
    /// </summary>
    private void SaveSettings()
    {
        var appSettings = AppSettingsService.GetAppSettings();
        appSettings.Settings = settings;
        AppSettingsService.SaveAppSettings(appSettings);
    }
    /// <summary>
    /// Maps each company key to its Nombre under "Empresa". For example, a key "01" whose Nombre is
    /// "Norte" yields {"Empresa": {"01": "Norte"}}. With no companies, the inner list is empty.
    /// Keys come from a dictionary, so ToDictionary meets no duplicates.
    /// </summary>
    private Dictionary<string, Dictionary<string, string>> GetDataSources()
    {

        return new()
        {
            {
                "Empresa",
                empresas.ToDictionary(
                    e => e.Key,
                    e => e.Value.Nombre)
            }
        };
    }
}
