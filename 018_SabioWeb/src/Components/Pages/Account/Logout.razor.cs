/*
 * Signs the current user out with the default authentication scheme, then forces a full reload of
 * /logout. On that reload the user is no longer authenticated, so the guard skips the block and
 * nothing loops.
 */
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Authentication;
using Microsoft.AspNetCore.Components.Authorization;
using SabioWeb.Services;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components.Pages.Account
{
    public partial class Logout
    {
        [CascadingParameter] public HttpContext HttpContext { get; set; }

        [Inject] private NavigationManager navigationManager { get; set; }
        [Inject] private IconService IconService { get; set; }
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject] private UserStateService UserStateService { get; set; }
        [Inject] private IAppSettingsService AppSettingsService { get; set; }


        protected override async Task OnInitializedAsync()
        {
            await base.OnInitializedAsync();
            if (HttpContext.User.Identity.IsAuthenticated)
            {


                await HttpContext.SignOutAsync();

                // forceLoad true sends a fresh browser request, so the page is evaluated without
                // the signed-out identity.
                navigationManager.NavigateTo("/logout", true);
            }
        }
    }
}
