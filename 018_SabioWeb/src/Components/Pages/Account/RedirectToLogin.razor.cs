/*
 * Sends the browser to /login as soon as the component initializes. The current address is passed
 * as the returnUrl query value.
 */
using Microsoft.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components.Pages.Account
{
    public partial class RedirectToLogin
    {
        [Inject] private NavigationManager NavigationManager { get; set; }
        [Inject] private IconService IconService { get; set; }
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject] private UserStateService UserStateService { get; set; }
        [Inject] private IAppSettingsService AppSettingsService { get; set; }

        protected override void OnInitialized()
        {
            // EscapeDataString encodes the whole URI, including "/", "?" and "&", so its own query
            // cannot merge into login's. forceLoad makes this a full page request.
            NavigationManager.NavigateTo($"/login?returnUrl={Uri.EscapeDataString(NavigationManager.Uri)}", true);
        }

    }
}
