using Wisej.Core;
using Wisej.Web;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.Device;
using System.Drawing;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the hybrid navigation bar appeared at the bottom of the screen on mobile devices.
	/// </summary>
	[ApiCategory("UI")]
	public class DeviceBottomBar
	{
		Color? _backColor;

		/// <summary>
		/// The cached colour is dropped on application refresh so the next read asks the device
		/// again.
		/// </summary>
		public DeviceBottomBar()
		{
			Application.ApplicationRefresh += (s, e) =>
			{
				_backColor = null;
			};
		}

		/// <summary>
		/// Gets or sets the background color of the navigation bar.
		/// </summary>
		public Color BackColor
		{
			get
			{
				// Only the first read after a reset costs a blocking round trip to the device.
				if (_backColor == null)
				{
					var response = Device.PostModalMessage("bottomBar", "getBackColor");
					_backColor = ColorTranslator.FromHtml(response.Data);
				}
				return _backColor.Value;
			}
			set
			{
				// Writes that match the cached value send nothing to the device.
				if (_backColor != value)
				{
					_backColor = value;
					Device.PostMessage("bottomBar", "setBackColor", ColorHelper.GetHtmlColor(value));
				}
			}
		}
	}
}
