namespace Wisej.Hybrid.Shared.StatusBar
{
    /// <summary>
    /// Represents the text status bar content color.
    /// </summary>
    [ApiCategory("UI")]
    public enum StatusBarTextColor
    {
        /// <summary>
        /// Gets or sets text values with light color.
        /// </summary>
        White,

        /// <summary>
        /// Gets or sets text values with dark color.
        /// </summary>
        Black
    }
}
