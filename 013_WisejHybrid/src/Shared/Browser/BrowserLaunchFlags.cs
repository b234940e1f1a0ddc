using System;

namespace Wisej.Hybrid.Shared.Browser
{
    /// <summary>
    ///  Enumeration describing launch options.
    /// </summary>
    [Flags]
    public enum BrowserLaunchFlags
    {
        /// <summary>
        /// No options.
        /// </summary>
        None,

        /// <summary>
        /// When a user taps Launch Adjacent, the in-app browser launches side-by-side with the current app.
        /// </summary>
        LaunchAdjacent = 1 << 0,

        /// <summary>
        /// Present the In-App Browser as a page sheet.
        /// </summary>
        PresentAsPageSheet = 1 << 1,

        /// <summary>
        /// Present the In-App Browser as a form sheet
        /// </summary>
        PresentAsFormSheet = 1 << 2,
    }
}
