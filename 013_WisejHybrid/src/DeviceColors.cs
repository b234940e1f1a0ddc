using System;
using System.Drawing;
using Wisej.Hybrid.Core;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the device's colors and theme information from the app.
	/// </summary>
	[ApiCategory("UI")]
	public class DeviceColors : DeviceInfoBase
	{
		/// <summary>
		/// Initializes a new instance of the DeviceColors class.
		/// </summary>
		public DeviceColors() : base("colors")
		{
		}

		/// <summary>
		/// Occurs when the device colors are updated.
		/// </summary>
		public event EventHandler ColorsChanged;

		/// <summary>
		/// Updates the dynamic device colors from the app.
		/// </summary>
		/// <param name="info"></param>
		public override void OnWebUpdate(dynamic info)
		{
			// A missing systemBackground falls back to white; any other value must be an HTML
			// color name or hex string that ColorTranslator.FromHtml accepts, or it throws.
			SystemBackground = ColorTranslator.FromHtml(info.systemBackground ?? "#FFFFFF");
			// Raised only after the property is assigned, so handlers read the new color.
			this.ColorsChanged?.Invoke(this, EventArgs.Empty);
		}

		/// <summary>
		/// Gets the system background color in the device.
		/// </summary>
		public Color SystemBackground { get; internal set; }
	}
}
