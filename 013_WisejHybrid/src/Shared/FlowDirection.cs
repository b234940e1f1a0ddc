namespace Wisej.Hybrid.Shared
{
    /// <summary>
    /// Specifies the languages text flow direction.
    /// </summary>
    public enum FlowDirection
    {
        /// <summary>
        /// Gets or sets the left to right flow direction.
        /// </summary>
        LeftToRight,

        /// <summary>
        /// Gets or sets the right to left flow direction
        /// </summary>
        RightToLeft
    }
}
