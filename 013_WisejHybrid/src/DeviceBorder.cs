using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.Device;
using System.Drawing;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides control over the border of the application on larger screens.
	/// </summary>
	[ApiCategory("UI")]
	public class DeviceBorder
	{
		public DeviceBorder() { }

		/// <summary>
		/// Sets the color of the border around the application on larger screens.
		/// </summary>
		/// <param name="color">The color to use for the border.</param>
		public void SetColor(Color color)
		{
			// One colour drives the bottom bar, status bar and background together so the border
			// looks uniform.
			Device.BottomBar.BackColor = color;
			Device.StatusBar.BackColor = color;
			Device.Background.BackColor = color;
		}
	}
}
