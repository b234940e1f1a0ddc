namespace Wisej.Hybrid.Shared.Theme
{
    /// <summary>
    /// Represents the app theme.
    /// </summary>
    [ApiCategory("UI")]
    public enum AppTheme
    {
        /// <summary>
        /// Gets or sets unspecified. This resets the app theme value to the default value for the platform.
        /// </summary>
        Unspecified = 0,

        /// <summary>
        /// Gets or sets the theme's color for a light theme.
        /// </summary>
        Light = 1,

        /// <summary>
        /// Gets or sets the theme's color for a dark theme.
        /// </summary>
        Dark = 2
    }
}
