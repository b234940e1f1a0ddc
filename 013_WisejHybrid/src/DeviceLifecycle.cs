using System;

using Wisej.Core;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Manages the activation and deactivation of the Wisej.Hybrid application.
    /// </summary>
    [ApiCategory("System")]
    public class DeviceLifecycle
    {
        #region Constructors

        public DeviceLifecycle()
        {
            // Each instance adds its own listener, so every instance raises its events for the
            // same device notification.
            Device.RegisterEventListener(_handler,
                (e) =>
                {
                    // Event types not listed here are ignored without error.
                    switch (e.Type)
                    {
                        case "activated":
                            ProcessActivated(this, e);
                            break;
                        case "deactivated":
                            ProcessDeactivated(this, e);
                            break;
                        case "stopped":
                            ProcessStopped(this, e);
                            break;
                        case "resumed":
                            ProcessResumed(this, e);
                            break;
                        case "destroying":
                            ProcessDestroying(this, e);
                            break;
                        case "backgrounding":
                            ProcessBackgrounding(this, e);
                            break;
                    }
                });
        }

        #endregion

        #region Methods

        /// <summary>
        /// Channel name shared with the device for lifecycle messages.
        /// </summary>
        string _handler { get { return "lifecycle"; } }

        /// <summary>
        /// Occurs when the application becomes active.
        /// </summary>
        public event EventHandler Activated;

        /// <summary>
        /// Occurs when the application becomes inactive.
        /// </summary>
        public event EventHandler Deactivated;

        /// <summary>
        /// Occurs when the application stops.
        /// </summary>
        public event EventHandler Stopped;

        /// <summary>
        /// Occurs when the application resumes.
        /// </summary>
        public event EventHandler Resumed;

        /// <summary>
        /// Occurs when the application is destroying.
        /// </summary>
        public event EventHandler Destroying;

        /// <summary>
        /// Occurs when the application is backgrounding.
        /// </summary>
        public event EventHandler Backgrounding;


        /// <summary>
        /// The device event's data is not passed on; every handler receives this and
        /// EventArgs.Empty.
        /// </summary>
        void ProcessActivated(object sender, DeviceEvent e)
		{
			Activated?.Invoke(this, EventArgs.Empty);
		}

		void ProcessDeactivated(object sender, DeviceEvent e)
		{
			Deactivated?.Invoke(this, EventArgs.Empty);
		}

        void ProcessStopped(object sender, DeviceEvent e)
        {
            Stopped?.Invoke(this, EventArgs.Empty);
        }

        void ProcessResumed(object sender, DeviceEvent e)
        {
            // Application.Refresh runs before Resumed handlers, and runs even when none are
            // attached.
            Wisej.Web.Application.Refresh();
            Resumed?.Invoke(this, EventArgs.Empty);
        }

        void ProcessDestroying(object sender, DeviceEvent e)
        {
            Destroying?.Invoke(this, EventArgs.Empty);
        }

        void ProcessBackgrounding(object sender, DeviceEvent e)
        {
            Backgrounding?.Invoke(this, EventArgs.Empty);
        }

        #endregion

    }
}
