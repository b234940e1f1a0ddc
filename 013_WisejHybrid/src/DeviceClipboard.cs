using System;
using Wisej.Core;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.Device;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the clipboard.
	/// </summary>
	[ApiCategory("Sharing")]
	public class DeviceClipboard
	{
		private bool? _hasText;

		/// <summary>
		/// Constructor
		/// </summary>
		public DeviceClipboard()
		{
            // Subscribe to the device events.
            Device.RegisterEventListener(_handler, (e) =>
			{
				// Other event types for this handler are ignored.
				if (e.Type == "contentChanged")
				{
					this.OnContentChanged(e.Data);
				}
			});
		}

		/// <summary>
		/// Raised when the clipboard text changes.
		/// </summary>
		public event EventHandler ContentChanged;

		private void OnContentChanged(dynamic data)
		{
			// Clearing the cache makes the next HasText read query the device instead of returning
			// a stale answer.
			_hasText = null;
			this.ContentChanged?.Invoke(this, EventArgs.Empty);
		}

		/// <summary>
		/// One name ties the event subscription and every message to the same device handler.
		/// </summary>
		private string _handler { get { return "clipboard"; } }

		/// <summary>
		/// Gets a value indicating whether the clipboard contains text.
		/// </summary>
		public bool HasText 
		{ 
			get
			{
				// Null means unknown: the device is asked once, then the answer is reused until
				// the content changes.
				if (_hasText == null)
				{
					var response = Device.PostModalMessage(_handler, "hasText");
					_hasText = response.Data;
				}
				return _hasText.Value;
			}
		}

		/// <summary>
		/// Returns the text from the clipboard.
		/// </summary>
		/// <returns>The text currently in the clipboard.</returns>
		public string GetText()
		{
			var response = Device.PostModalMessage(_handler, "getText");
			return response.Data;
		}

		/// <summary>
		/// Copies the text to the clipboard.
		/// </summary>
		/// <param name="text">The text to copy.</param>
		public void SetText(string text)
		{
			// Fire-and-forget: no reply is awaited, and HasText keeps its cached value until the
			// device reports the change.
			Device.PostMessage(_handler, "setText", text);
		}
	}
}
