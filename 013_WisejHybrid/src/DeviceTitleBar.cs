using Newtonsoft.Json;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.Navigation;
using Wisej.Web;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the title bar text and color properties.
	/// </summary>
	[ApiCategory("Shell")]
	public class DeviceTitleBar
	{
		/// <summary>
		/// Every message from this class is addressed to the device's title bar handler.
		/// </summary>
		private string identifier = "titleBar";

		/// <summary>
		/// Gets or sets the background color.
		/// </summary>
		public System.Drawing.Color BackgroundColor
		{
			get
			{
				// Cached after the first read; the device is asked only while no value is stored.
				if (this._backgroundColor == null)
					this._backgroundColor = System.Drawing.ColorTranslator.FromHtml(Device.PostModalMessage(identifier, "getBackColor").Data);

				return this._backgroundColor.Value;
			}

			set
			{
				if (this._backgroundColor != value)
				{
					this._backgroundColor = value;
					Device.PostMessage(identifier, "setBackColor", ColorHelper.GetHtmlColor(value));
				}
			}
		}
		private System.Drawing.Color? _backgroundColor;

		/// <summary>
		/// Gets or sets the color of the label's text.
		/// </summary>
		public System.Drawing.Color TextColor
		{
			get
			{
				if (this._textColor == null)
					this._textColor = System.Drawing.ColorTranslator.FromHtml(Device.PostModalMessage(identifier, "getTextColor").Data);

				return this._textColor.Value;
			}

			set
			{
				if (this._textColor != value)
				{
					this._textColor = value;
					Device.PostMessage(identifier, "setTextColor", ColorHelper.GetHtmlColor(value));
				}
			}
		}
		private System.Drawing.Color? _textColor;

		/// <summary>
		/// Gets or sets the text caption.
		/// </summary>
		public string Text
		{
			get
			{
				// An empty caption counts as not cached, so while the title is empty every read
				// goes back to the device.
				if (string.IsNullOrEmpty(this._text))
					this._text = Device.PostModalMessage(identifier, "getText").Data;

				return _text;
			}

			set
			{
				// Only a changed caption is sent, so repeated assignments of the same text cost no
				// round trip.
				if (_text != value)
				{
					this._text = value;
					Device.PostMessage(identifier, "setText", value);
				}
			}
		}
		private string _text;

		/// <summary>
		/// Gets or sets a value that determines if the title bar is visible or not.
		/// </summary>
		public bool Visible
		{
			get
			{
				// The reply data is stored as the visibility flag and cached after the first read.
				if (this._visible == null)
					this._visible = Device.PostModalMessage(identifier, "getVisible").Data;

				return this._visible.Value;
			}

			set
			{
				if (this._visible != value)
				{
					this._visible = value;
					Device.PostMessage(identifier, "setVisible", value);
				}
			}
		}
		private bool? _visible;
	}
}
