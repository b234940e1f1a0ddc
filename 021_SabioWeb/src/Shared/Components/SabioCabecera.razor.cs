/*
 * Holds the header's theme state: it resolves a primary color from the app settings, tracks a
 * light or dark design mode, and offers theme toggling and navigation to the admin page.
 * Initialization ensures Settings exists and holds a color, which the render, load and toggle
 * handlers then read without null checks.
 */
using Microsoft.FluentUI.AspNetCore.Components.Icons.Regular;
using Blazored.LocalStorage;
using Comunes.Models;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using Microsoft.FluentUI.AspNetCore.Components.Extensions;
using Microsoft.FluentUI.AspNetCore.Components.Icons.Color;

namespace SabioWeb.Shared.Components
{
    public partial class SabioCabecera : ComponentBase
    {
        [Parameter] public AppSettings AppSettings { get; set; } = default!;
        [Parameter] public UserState User { get; set; } = default!;

        [Inject] private ILocalStorageService localStorage { get; set; } = default!;
        [Inject] private NavigationManager NavigationManager { get; set; } = default!;

        /// <summary>
        /// If the settings carry no color, the default is written back into Settings, which is
        /// created when missing, so later handlers find a color.
        /// </summary>
        protected override async Task OnInitializedAsync()
        {
            primaryColor = "#0078d4";
            if (AppSettings.Settings?.ColorPrimario != null)
            {
                primaryColor = AppSettings.Settings.ColorPrimario;
            }
            else
            {
                (AppSettings.Settings ??= new Settings()).ColorPrimario = primaryColor;
            }

            // A null User parameter is replaced by an empty UserState, so the component does not
            // hold a null user.
            if (User is null)
            {
                User = new UserState();
            }
        }

        /// <summary>
        /// Runs after every render because firstRender is not checked. A stored theme whose mode is
        /// "dark" selects Dark, and any other mode selects Light.
        /// </summary>
        protected override async Task OnAfterRenderAsync(bool firstRender)
        {
            var ft = await localStorage.GetItemAsync<FluentTheme>("theme");
            if (ft != null)
            {
                modeTheme = ft.mode == "dark" ? DesignThemeModes.Dark : DesignThemeModes.Light;
                primaryColor = AppSettings.Settings.ColorPrimario;
            }
        }

        public DesignThemeModes modeTheme { get; set; }
        public string primaryColor { get; set; }

        private void OnLoaded(LoadedEventArgs e)
        {
            primaryColor = AppSettings.Settings.ColorPrimario;
        }

        private void ToggleTheme()
        {
            primaryColor = AppSettings.Settings.ColorPrimario;
            // Any mode other than Dark becomes Dark.
            modeTheme = modeTheme == DesignThemeModes.Dark ? DesignThemeModes.Light : DesignThemeModes.Dark;
        }

        private void AbrePaginaDeAdmin()
        {
            NavigationManager.NavigateTo($"/adminweb");
        }
    }
}
