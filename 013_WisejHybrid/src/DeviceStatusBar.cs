/*
 * Mirrors the device status bar's background and text colors, caching each after its first modal
 * read and posting to the device only when a setter changes the cached value. The constructor's
 * refresh handler clears both caches, so the next read asks the device again.
 */
using System.Runtime.CompilerServices;
using Wisej.Hybrid.Shared.New;
using Wisej.Hybrid.Shared.Notification;
using Wisej.Hybrid.Shared.PageLoader;
using Wisej.Hybrid.Shared.StatusBar;
using Wisej.Web;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the application status bar.
	/// </summary>
	[ApiCategory("UI")]
	public class DeviceStatusBar
	{
		/// <summary>
		/// Gets or sets the StatusBar background color.
		/// </summary>
		public System.Drawing.Color BackColor
		{
			get
			{
				if (!this._backColor.HasValue)
					this._backColor = System.Drawing.ColorTranslator.FromHtml(Device.PostModalMessage("statusBar", "getBackColor").Data);

				return this._backColor.Value;
			}

			set
			{
				// A cache still null never equals a color, so the first assignment always posts.
				if (this._backColor != value)
				{
					this._backColor = value;
					Device.PostMessage("statusBar", "setBackColor", ColorHelper.GetHtmlColor(value));
				}
			}
		}

		private System.Drawing.Color? _backColor;

		/// <summary>
		/// Gets or sets the text color.
		/// </summary>
		public StatusBarTextColor TextColor
		{
			get
			{
				if (!this._textColor.HasValue)
					this._textColor = (StatusBarTextColor)Device.PostModalMessage("statusBar", "getTextColor").Data;

				return this._textColor.Value;
			}

			set
			{
				if (this._textColor != value)
				{
					this._textColor = value;
					// The text color travels as its integer enum value.
					Device.PostMessage("statusBar", "setTextColor", (int)value);
				}
			}
		}

		private StatusBarTextColor? _textColor;

		public DeviceStatusBar()
		{
			Application.ApplicationRefresh += (s, e) =>
			{
				// reset.
				this._backColor = null;
				this._textColor = null;
			};
		}
	}
}
