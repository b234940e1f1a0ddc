namespace Wisej.Hybrid.Shared.Flyout
{
    /// <summary>
    /// Specifies how the header is displayed when the content is scrolled.
    /// </summary>
    [ApiCategory("Shell")]
    public enum FlyoutHeaderBehavior
    {
        /// <summary>
        /// For Shell, this is the same as the Fixed behavior.
        /// </summary>
        Default,

        /// <summary>
        /// The header doesn't move when the content is scrolled.
        /// </summary>
        Fixed,

        /// <summary>
        /// The header moves off the top & isn't accessible by scrolling up when the content is scrolled.
        /// </summary>
        Scroll,

        /// <summary>
        /// The header height will collapse while the page is being scrolled.
        /// </summary>
        CollapseOnScroll
    }
}
