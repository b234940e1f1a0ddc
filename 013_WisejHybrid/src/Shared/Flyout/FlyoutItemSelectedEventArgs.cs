namespace Wisej.Hybrid.Shared.Flyout
{
    /// <summary>
    /// A delegate type for hooking up event handlers.
    /// </summary>
    public delegate void FlyoutItemSelectedEventHandler(object sender, FlyoutItemSelectedEventArgs e);
}
