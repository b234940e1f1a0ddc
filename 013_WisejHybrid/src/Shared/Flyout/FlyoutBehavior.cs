namespace Wisej.Hybrid.Shared.Flyout
{
    /// <summary>
    /// Specifies the interaction behavior of a flyout.
    /// </summary>
    [ApiCategory("Shell")]
    public enum FlyoutBehavior
    {
        /// <summary>
        /// The flyout is not accessible to the user.
        /// </summary>
        Disabled,

        /// <summary>
        /// The flyout is accessible to the user through a swipe gesture and by tapping a flyout icon.
        /// </summary>
        Flyout,

        /// <summary>
        /// The flyout is permanently visible in the app.
        /// </summary>
        Locked,
    }
}
