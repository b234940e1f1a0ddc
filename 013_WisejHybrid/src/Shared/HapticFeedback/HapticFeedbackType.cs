namespace Wisej.Hybrid.Shared.HapticFeedback
{
    /// <summary>
    /// A type of haptic feedback to produce.
    /// </summary>
    public enum HapticFeedbackType
    {
        /// <summary>
        /// A haptic effect typically used to indicate interface manipulation starting or completing. 
        /// The look and feel for a Click or a LongPress gestures expected by users is dependent on the device and/or the platform. 
        /// </summary>
        Click,

        /// <summary>
        /// A haptic effect typically used to indicate a manipulation that will provide or has provided
        /// additional detail or options.
        /// </summary>
        LongPress
    }
}
