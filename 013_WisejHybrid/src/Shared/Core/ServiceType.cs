namespace Wisej.Hybrid.Shared.Core
{
    /// <summary>
    /// Represents the type of a service.
    /// </summary>
    public enum ServiceType
    {
        /// <summary>
        /// A service that performs an action without returning a value.
        /// </summary>
        Action,

        /// <summary>
        /// A service that registers an event listener.
        /// </summary>
        Event,

        /// <summary>
        /// A service that shows a modal UI.
        /// </summary>
        Modal,

        /// <summary>
        /// An asynchronous service that returns a value.
        /// </summary>
        Async,
    }
}
