namespace Wisej.Hybrid.Shared.Toolbar
{
    /// <summary>
    /// Represents the type of ToolbarItem. 
    /// </summary>
    /// <remarks>Use method CreateToolbarItem to create new ToolbarItem.</remarks>
    [ApiCategory("UI")]
    public enum ToolbarItemType
    {
        /// <summary>
        /// Gets or sets regular toolbar item instance.
        /// </summary>
        Default = 0,

        /// <summary>
        /// Gets or sets an empty space toolbar item instance. 
        /// <para>This type is usally used with the Separator style type.</para>
        /// </summary>
        FlexibleSpace = 5,

        /// <summary>
        /// Gets or sets a fixed empty space toolbar item instance.
        /// <para>This type is usally used with the Separator style type.</para>
        /// </summary>
        FixedSpace = 6,
    }
}
