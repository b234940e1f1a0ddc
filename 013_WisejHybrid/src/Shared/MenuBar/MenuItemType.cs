namespace Wisej.Hybrid.Shared.MenuBar
{
    /// <summary>
    /// Represents the type of a menu bar items.
    /// </summary>
    [ApiCategory("UI")]
    public enum MenuItemType
    {
        /// <summary>
        /// Gets or sets the type of a MenuBarItem menu.
        /// </summary>
        MenuBarItem = 0,

        /// <summary>
        /// Gets or sets the type of a MenuFlyoutItem menu.
        /// </summary>
        MenuFlyoutItem = 1,

        /// <summary>
        /// Gets or sets the type of a MenuFlyoutSubItem menu.
        /// </summary>
        MenuFlyoutSubItem = 2,

        /// <summary>
        /// Gets or sets the type of a MenuFlyoutSeparator menu.
        /// </summary>
        MenuFlyoutSeparator = 3
    }
}
