/*
 * Admin page for scheduled jobs. It lists each configured service from the app settings as an
 * editable card, lets the admin add, update or remove one, and starts or stops the job scheduler.
 * Every change follows the same order: edit the in-memory servicios dictionary, tell
 * IJobSchedulerService about the job by its key, then persist through SaveAppSettings.
 * OnInitializedAsync must load servicios and empresas before rendering, because the render loop
 * and GetDataSources iterate both. A service's dictionary key is also its scheduler job name, and
 * on add or update it becomes the service's Nombre.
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
using SabioWeb.Shared.Controles.Buttons;
using SabioWeb.Shared.Controles.Grids;
using SabioWeb.Shared.PropertyGrid;
using SabioWeb.Shared.Services;
using System.Text.Json;
using SabioWeb.Components.Shared;
using SabioWeb.Shared.Components;

public class Services : ComponentBase
{
    /// <summary>
    /// Default CRON for every new job. In Quartz syntax, with seconds first, it fires at second 0
    /// of minute 0 every hour.
    /// </summary>
    private string cronExpression = "0 0 * * * ?";
    /// <summary>
    /// Allowed service types. The first entry is the type given to new jobs, and the list also
    /// feeds the Tipo choice in each card.
    /// </summary>
    private List<string> tiposDeServicio = new List<string> { "Backups", "Transacciones", "Novedades" };
    /// <summary>
    /// Mirrors the scheduler state. It is loaded from the scheduler at init and inverted by
    /// ToggleScheduler after a start or stop call returns.
    /// </summary>
    private bool isSchedulerRunning;
    /// <summary>
    /// Services keyed by job name. The same key is passed to the scheduler, so the dictionary and
    /// the scheduler's jobs line up by name.
    /// </summary>
    private Dictionary<string, Servicio> servicios;
    private Dictionary<string, Empresa> empresas;

    [Inject]
    private IOptions<AppSettings> AppSettings { get; set; }

    [Inject]
    private IJobSchedulerService JobSchedulerService { get; set; }

    [Inject]
    private IconService IconService { get; set; }

    [Inject]
    private EntornoFactoryService EntornoFactoryService { get; set; }

    [Inject]
    private UserStateService UserStateService { get; set; }

    [Inject]
    private IAppSettingsService AppSettingsService { get; set; }

    protected override void BuildRenderTree(RenderTreeBuilder builder)
    {
        builder.AddMarkupContent(0, "<h3>Administración de Tareas</h3>\r\n\r\n");
        builder.OpenComponent<FluentButton>(1);
        builder.AddComponentParameter(2, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, AddJob));
        builder.AddComponentParameter(3, "Appearance", (Appearance?)Appearance.Accent);
        builder.AddAttribute(4, "ChildContent", (RenderFragment)(buttonBuilder =>
        {
            buttonBuilder.AddContent(5, "Agregar Trabajo");
        }));
        builder.CloseComponent();
        builder.AddMarkupContent(6, "\r\n\r\n");

        // The switch is bound to isSchedulerRunning, and its change event runs ToggleScheduler.
        builder.OpenComponent<FluentSwitch>(7);
        builder.AddComponentParameter(8, "onchange", EventCallback.Factory.Create<ChangeEventArgs>(this, ToggleScheduler));
        builder.AddComponentParameter(9, "value", isSchedulerRunning);
        builder.AddComponentParameter(10, "valueChanged", EventCallback.Factory.Create<bool>(this, value => isSchedulerRunning = value));
        builder.AddAttribute(11, "ChildContent", (RenderFragment)(switchBuilder =>
        {
            switchBuilder.AddMarkupContent(12, "Programador de tareas en ejecución");
        }));
        builder.CloseComponent();
        builder.AddMarkupContent(13, "\r\n\r\n");

        builder.AddMarkupContent(14, "<h3>Servicios Configurados</h3>\r\n");
        builder.OpenComponent<FluentGrid>(15);
        builder.AddComponentParameter(16, "Spacing", 2);
        builder.AddComponentParameter(17, "AdaptiveRendering", true);
        builder.AddComponentParameter(18, "Justify", JustifyContent.FlexStart);
        builder.AddAttribute(19, "ChildContent", (RenderFragment)(gridBuilder =>
        {
            // Renders one card per service, in dictionary order. The sequence numbers repeat on
            // each pass, which Blazor expects, since they mark source positions rather than items.
            foreach (var servicio in servicios)
            {
                gridBuilder.OpenComponent<FluentGridItem>(20);
                gridBuilder.AddAttribute(21, "ChildContent", (RenderFragment)(itemBuilder =>
                {
                    itemBuilder.OpenComponent<FluentCard>(22);
                    itemBuilder.AddComponentParameter(23, "MinimalStyle", true);
                    itemBuilder.AddComponentParameter(24, "AreaRestricted", false);
                    itemBuilder.AddAttribute(25, "ChildContent", (RenderFragment)(cardBuilder =>
                    {
                        cardBuilder.OpenComponent<SabioDataPanel<Servicio>>(26);
                        cardBuilder.AddComponentParameter(27, "Model", servicio.Value);
                        cardBuilder.AddComponentParameter(28, "DataSources", GetDataSources());
                        cardBuilder.CloseComponent();
                        cardBuilder.AddMarkupContent(29, "\r\n                ");

                        cardBuilder.OpenComponent<FluentGridItem>(30);
                        cardBuilder.AddComponentParameter(31, "Justify", (JustifyContent?)JustifyContent.FlexEnd);
                        cardBuilder.AddComponentParameter(32, "Gap", "10px");
                        cardBuilder.AddAttribute(33, "ChildContent", (RenderFragment)(actionsBuilder =>
                        {
                            actionsBuilder.OpenComponent<FluentButton>(34);
                            // These lambdas capture the loop variable. C# gives each foreach
                            // iteration its own variable, so each button acts on its own service.
                            // The Value passed is the same object the card's panel received as
                            // Model.
                            actionsBuilder.AddComponentParameter(35, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => UpdateService(servicio.Key, servicio.Value)));
                            actionsBuilder.AddComponentParameter(36, "Appearance", (Appearance?)Appearance.Accent);
                            actionsBuilder.AddComponentParameter(37, "Style", "width: 100%;min-width: 100px;");
                            actionsBuilder.AddAttribute(38, "ChildContent", (RenderFragment)(buttonBuilder =>
                            {
                                buttonBuilder.AddContent(39, "Actualizar");
                            }));
                            actionsBuilder.CloseComponent();
                            actionsBuilder.AddMarkupContent(40, "\r\n                    ");

                            actionsBuilder.OpenComponent<FluentButton>(41);
                            actionsBuilder.AddComponentParameter(42, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => RemoveService(servicio.Key)));
                            actionsBuilder.AddComponentParameter(43, "Appearance", (Appearance?)Appearance.Accent);
                            actionsBuilder.AddComponentParameter(44, "Style", "width: 100%;min-width: 100px;");
                            actionsBuilder.AddAttribute(45, "ChildContent", (RenderFragment)(buttonBuilder =>
                            {
                                buttonBuilder.AddContent(46, "Eliminar");
                            }));
                            actionsBuilder.CloseComponent();
                        }));
                        cardBuilder.CloseComponent();
                    }));
                    itemBuilder.CloseComponent();
                }));
                gridBuilder.CloseComponent();
            }
        }));
        builder.CloseComponent();
    }

    /// <summary>
    /// Loads both dictionaries, replacing a null with an empty one, so rendering and GetDataSources
    /// can iterate them.
    /// </summary>
    protected override async Task OnInitializedAsync()
    {
        servicios = AppSettingsService.GetAppSettings().Settings.Servicios;

        if (servicios == null)
        {
            servicios = new();
        }

        empresas = AppSettingsService.GetAppSettings().Settings.Empresas;

        if (empresas == null)
        {
            empresas = [];
        }

        // The scheduler itself is queried, so the switch opens in the scheduler's current state.
        isSchedulerRunning = await JobSchedulerService.IsSchedulerRunningAsync();
    }

    /// <summary>
    /// Adds a job only when at least one company exists, assigning it to the first company key. The
    /// name is job{n}, with n starting at count + 1 and moving past taken names. With job1 and job3
    /// stored, count 2 gives job3, which is taken, so job4 is used; with nothing stored, job1 is
    /// used.
    /// </summary>
    private async Task AddJob()
    {
        var empresa = empresas.Keys.FirstOrDefault();
        if (empresa is not null)
        {
            var jobNumber = servicios.Count + 1;
            while (servicios.ContainsKey($"job{jobNumber}"))
            {
                jobNumber++;
            }
            var jobName = $"job{jobNumber}";
            // A new service gets the hourly CRON, the first type, no mail and an empty notice
            // address.
            servicios[jobName] = new Servicio() { Nombre = jobName, Empresa = empresa, CRON = cronExpression, Tipo = tiposDeServicio[0], MandaMail = false, CorreoAviso = string.Empty };
            // The scheduler is told before saving. If this call throws, the new entry exists only
            // in memory and is not persisted.
            await JobSchedulerService.AddOrUpdateJobAsync(jobName, cronExpression);
            SaveAppSettings();
        }
    }

    /// <summary>
    /// Stops a running scheduler or starts a stopped one, then inverts the flag. If the awaited
    /// call throws, the flag keeps its old value.
    /// </summary>
    private async Task ToggleScheduler()
    {
        if (isSchedulerRunning)
        {
            await JobSchedulerService.StopSchedulerAsync();
        }
        else
        {
            await JobSchedulerService.StartSchedulerAsync();
        }
        isSchedulerRunning = !isSchedulerRunning;
    }


    /// <summary>
    /// Does nothing for an unknown key. The remove and re-add keep the same key, and Nombre is
    /// forced back to it, so a Nombre edited in the card is overwritten. The scheduler then gets
    /// the service's current CRON, and the settings are saved.
    /// </summary>
    private async Task UpdateService(string key, Servicio updatedService)
    {
        if (servicios.ContainsKey(key))
        {
            servicios.Remove(key);
            updatedService.Nombre = key;
            servicios[key] = updatedService;
            await JobSchedulerService.AddOrUpdateJobAsync(key, updatedService.CRON);
            SaveAppSettings();
        }
    }

    private async Task RemoveService(string key)
    {
        // Dictionary.Remove returns false for a missing key instead of throwing, so the scheduler
        // removal and the save still run.
        servicios.Remove(key);
        await JobSchedulerService.RemoveJobAsync(key);
        SaveAppSettings();
    }

    /// <summary>
    /// Fetches the current app settings, replaces only Servicios with the page's dictionary and
    /// persists the result. The other sections go back as GetAppSettings returned them.
    /// </summary>
    private void SaveAppSettings()
    {
        var appSettings = AppSettingsService.GetAppSettings();
        appSettings.Settings.Servicios = servicios;
        AppSettingsService.SaveAppSettings(appSettings);
    }

    /// <summary>
    /// Builds each card's choice lists. Empresa maps a company key to its Nombre, and Tipo maps
    /// each type to itself, such as Backups to Backups. Both sources hold unique values, so
    /// ToDictionary meets no duplicate keys.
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
            },
            {
                "Tipo", 
                tiposDeServicio.ToDictionary(
                    t => t,t => t)
            }
        };
    }
}
