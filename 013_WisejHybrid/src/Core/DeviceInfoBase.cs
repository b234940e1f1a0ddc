using System;
using System.ComponentModel;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid.Core
{
    /// <summary>
    /// Represents the base implementation for retrieving and updating OS specific information.
    /// </summary>
    [ApiCategory("General")]
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class DeviceInfoBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="DeviceInfoBase"/> class.
        /// </summary>
        /// <param name="handler">The native handler name.</param>
        public DeviceInfoBase(string handler = null)
        {
            // Handler is set before the listener is registered, because registration uses it to
            // route native events to this instance.
            this.Handler = handler;

            // register for events updates.
            Device.RegisterEventListener(Handler, (e) =>
            {
                // The callback runs on native events; exceptions are logged rather than thrown so
                // a bad payload cannot break the event dispatch.
                try
                {
                    // Only "update" events change state; other event types are ignored.
                    if (e.Type == "update")
                        this.UpdateInternal(e.Data);
                }
                catch (Exception ex)
                {
                    LogManager.Log(ex);
                }
            });
        }

        /// <summary>
        /// Gets the native handler name to update events.
        /// </summary>
        internal virtual string Handler { get; set; }

        /// <summary>
        /// Updates this instance with the values from the specifed json string.
        /// </summary>
        /// <param name="data">The java script object in compact notation.</param>
        void UpdateInternal(string data)
        {
            // Parse errors propagate to the caller: the listener logs them, while Restore lets
            // them reach its caller.
            var o = JSON.Parse(data);
            this.OnWebUpdate(o);
        }

        /// <summary>
        /// Forces an update of this instance.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Restore()
        {
            // Pulls the last known state for this handler, for when updates were sent before this
            // instance existed.
            var o = Device.Info.Restore(Handler);

            // A null result means no stored state, so the instance stays unchanged.
            if (o != null)
                this.UpdateInternal((string)o);
        }

        /// <summary>
        /// Called when the device sends and update to a device info object.
        /// </summary>
        /// <param name="info">The update information.</param>
        public virtual void OnWebUpdate(dynamic info) { }
    }
}
