/*
 * Holds the device display's metrics, which are filled in and refreshed only through OnWebUpdate.
 * Each update parses a dynamic payload of string fields into the properties and then raises
 * MainDisplayInfoChanged.
 */
using System;
using System.Globalization;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.Display;

namespace Wisej.Hybrid {
    [ApiCategory("Display")]
    public class DisplayInfo : DeviceInfoBase {

        #region Members
        public event EventHandler MainDisplayInfoChanged;
        #endregion

        #region Properties

        public double Width { get; internal set; }
        public double Height { get; internal set; }
        public double Density { get; internal set; }

        public DisplayRotation Rotation { get; internal set; }

        public float RefreshRate { get; internal set; }

        public DisplayOrientation Orientation { get; internal set; }

        #endregion

        #region Methods
        public DisplayInfo() : base("display") { }

        public override void OnWebUpdate(dynamic info) {

            // Invariant culture makes "2.5" parse as 2.5 even where the server culture uses a
            // comma decimal separator; a malformed field throws here, leaving earlier properties
            // updated and the event unraised.
            this.Width = (double)Double.Parse(info.width, CultureInfo.InvariantCulture);
            this.Height = (double)Double.Parse(info.height, CultureInfo.InvariantCulture);
            this.Density = (double)Double.Parse(info.density, CultureInfo.InvariantCulture);
            this.RefreshRate = (float)float.Parse(info.refreshRate, CultureInfo.InvariantCulture);
            // Integer casts keep any value, even one the enum does not define.
            this.Rotation = (DisplayRotation)int.Parse(info.rotation);
            this.Orientation = (DisplayOrientation)int.Parse(info.orientation);
            // Raised last, so handlers read all six new values together.
            MainDisplayInfoChanged?.Invoke(this, EventArgs.Empty);
        }

        #endregion
    }
}
