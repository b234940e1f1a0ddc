namespace Wisej.Hybrid
{
    using System;
    using Wisej.Hybrid.Core;
    using Wisej.Hybrid.Shared.AppActions;

    /// <summary>
    /// Manages the device app shortcuts.
    /// </summary>
    [ApiCategory("Shortcuts")]
    public class DeviceAppActionsInfo : DeviceInfoBase
    {
        public event EventHandler AppActionChanged;

        public DeviceAppActionsInfo() : base("appActions")
        {
        }

        // dynamic info = $device.info("appActions");
        public override void OnWebUpdate(dynamic info)
        {
            // The payload carries isSupported as a string, so it is parsed rather than cast.
            this.IsSupported = bool.Parse(info.isSupported);
            // With no action in the update, the previous Action is kept unchanged.
            dynamic temp = info.action;
            if (temp != null)
            {
                dynamic action = Newtonsoft.Json.JsonConvert.DeserializeObject<AppAction>(temp);
                // The event fires only when the action id differs from the stored one, including
                // the first action after none.
                dynamic changed = this.Action?.Id != action.Id;
                this.Action = action;
                if (changed)
                {
                    AppActionChanged?.Invoke(this, EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether app actions are supported on the device.
        /// </summary>
        public bool IsSupported { get; internal set; }

        /// <summary>
        /// Gets the active app action.
        /// </summary>
        public AppAction Action { get; internal set; }
    }
}
