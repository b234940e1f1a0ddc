namespace Comunes.Models.Cuentas
{
    /// <summary>
    /// Shared texts of the account screens: the unset value of the filter texts and the names,
    /// captions and look of the buttons of the profile models.
    /// </summary>
    public static class cs
    {
        public const string no = "";
        public const string cambiar_contraseña_Name = "CambiarContraseña";
        public const string cambiar_contraseña_Text = "Cambiar contraseña";
        public const string cambiar_contraseña_ToolTip = "Cambiar la contraseña del usuario";
        public const string función_GuardarInfo = "GuardarInfo";
        public const string función_GuardarInfo_Text = "Guardar";
        public const string función_GuardarInfo_ToolTip = "Guardar los datos del usuario";
        public const string EstiloBoton = "Accent";
        public const string GetRgbColorModal = "#00523b";
    }
}
