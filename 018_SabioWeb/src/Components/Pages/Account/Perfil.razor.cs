/*
 * Code-behind for the profile page that only injects services. It adds no logic or state of its
 * own.
 */
using Microsoft.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components.Pages.Account
{
    public partial class Perfil
    {
        [Inject] private IconService IconService { get; set; }
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject] private UserStateService UserStateService { get; set; }
        [Inject] private IAppSettingsService AppSettingsService { get; set; }

    }
}
