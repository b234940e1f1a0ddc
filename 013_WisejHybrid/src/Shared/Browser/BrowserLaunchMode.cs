namespace Wisej.Hybrid.Shared.Browser
{
    /// <summary>
    /// Values that decide if the web site launches on an external browser
    /// or an independent internal web viewer.
    /// </summary>
    [ApiCategory("Navigation")]
    public enum BrowserLaunchMode
    {
        /// <summary>
        /// Tries first to launch in OS's preferred browser and defaults to
        /// an independent window if cannot open in external browser.
        /// </summary>
        SystemPreferred,

        /// <summary>
        /// Opens in system external browser.
        /// </summary>
        External,
    }
}
