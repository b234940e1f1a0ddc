namespace Comunes.Models
{
    /// <summary>
    /// Colours of the buttons of the web models, as #rrggbb.
    /// </summary>
    public static class RgbColors
    {
        public const string Azul = "#0f6cbd";
    }
}
