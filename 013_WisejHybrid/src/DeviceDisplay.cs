namespace Wisej.Hybrid {
    [ApiCategory("Display")]
    public class DeviceDisplay {

        #region Members

        /// <summary>
        /// Null until first read or set, so the device is asked at most once unless the value is
        /// assigned.
        /// </summary>
        bool? _keepOn;
        private string _handler => "display";

        #endregion

        #region Methods

        /// <summary>
        /// Gets or sets the KeepOn flag indicating wether the device screen should stay on or not.
        /// </summary>
        /// <value>The keep on.</value>
        public bool KeepOn {
            get {
                // Only the first read goes to the device; later reads use the cached value even if
                // the device state changes elsewhere.
                if (!_keepOn.HasValue) {
                    var response = Device.PostModalMessage(this._handler, "getKeepScreenOn");
                    _keepOn = response.Data;
                }
                return _keepOn.Value;
            }
            set {
                // Skips the device message when the value is unchanged, including an unchanged
                // value after the first read.
                if (_keepOn != value) {
                    _keepOn = value;
                    Device.PostMessage(this._handler, "setKeepScreenOn", value);
                }
            }
        }

        #endregion
    }
}
