namespace Wisej.Hybrid.Shared.Browser
{
    /// <summary>
    ///  Values that decide if the web content displays a title bar
    /// </summary>
    [ApiCategory("Navigation")]
    public enum BrowserTitleMode
    {
        /// <summary>
        /// Uses the default position of the title bar
        /// </summary>
        Default,

        /// <summary>
        /// Displays the title bar
        /// </summary>
        Show,

        /// <summary>
        /// Hides the title bar
        /// </summary>
        Hide
    }
}
