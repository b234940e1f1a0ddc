using System;
using System.Drawing;
using ColorTranslator = System.Drawing.ColorTranslator;
using System.Linq;
using Newtonsoft.Json;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.Toolbar;
using ItemClickedEventArgs = Wisej.Hybrid.Shared.Toolbar.ToolbarItemClickedEventArgs;
using Wisej.Web;

namespace Wisej.Hybrid {
	/// <summary>
	/// Provides access to the device toolbar capabilities.
	/// </summary>
	[ApiCategory("UI")]
	public class DeviceToolbar {

		/// <summary>
		/// Null means not yet read from the device; the getters fetch on first access and cache the
		/// result.
		/// </summary>
		private Color? _backColor;
		private Color? _foreColor;
		private ToolbarItem[] _items;
		private bool? _visible;

		/// <summary>
		/// Creates a new instance.
		/// </summary>
		public DeviceToolbar() {

			Device.RegisterEventListener("toolbar",
				e => {
					// get the item text from the event data passed back from toolbar
					string itemText = (string)e.Data;

					// find the item corresponding to the item text
					var item = Array.Find(Items ?? new ToolbarItem[0], i => i.Text == itemText);

					// fire the ItemClicked event.
					if (item != null && e.Type == "click") {
						// Only a "click" whose text matches an item raises ItemClicked; unknown
						// texts and other event types are ignored.
						ProcessToolbarItemClicked(item);
					}
				});

			// A browser refresh reloads the device side, so every cached value is dropped and the
			// next read asks the device again.
			Application.ApplicationRefresh += (s, e) => {
				_foreColor = null;
				_backColor = null;
				_visible = null;
				_items = null;
			};
		}


		/// <summary>
		/// Occurs when the user clicks a toolbar item.
		/// </summary>
		public event EventHandler<ItemClickedEventArgs> ItemClicked;

		/// <summary>
		/// Processes the click event of the toolbar item clicked by the user.
		/// </summary>
		private void ProcessToolbarItemClicked(dynamic data) {

			ToolbarItem item = data;
			var args = new ItemClickedEventArgs(item);

			ItemClicked?.Invoke(this, args);
		}

		/// <summary>
		/// Gets or sets the backcolor property for the toolbar.
		/// </summary>
		public Color BackColor {
			get {
				if (!_backColor.HasValue) {
					// This blocks until the device replies; the value is then cached until the
					// next refresh or set.
					var response = Device.PostModalMessage("toolbar", "getBackColor");
					_backColor = ColorTranslator.FromHtml(response.Data);
				}
				return _backColor.Value;
			}
			set {
				// Setting the cached value again sends no message to the device.
				if (_backColor != value) {
					_backColor = value;
					Device.PostMessage("toolbar", "setBackColor", ColorHelper.GetHtmlColor(value));
				}
			}
		}

		/// <summary>
		/// Gets or sets the forecolor property for the toolbar.
		/// </summary>
		public Color ForeColor {
			get {
				if (!_foreColor.HasValue) {
					var response = Device.PostModalMessage("toolbar", "getForeColor");
					_foreColor = ColorTranslator.FromHtml(response.Data);
				}

				return _foreColor.Value;
			}
			set {
				if (_foreColor != value) {
					_foreColor = value;
					Device.PostMessage("toolbar", "setForeColor", ColorHelper.GetHtmlColor(value));
				}
			}
		}

		/// <summary>
		/// Gets or sets the items to show in the toolbar.
		/// </summary>
		public ToolbarItem[] Items {
			get { return _items; }
			set {
				// A null assignment is always sent so the device clears its items; otherwise the
				// message goes only when the new array differs item by item.
				if (value == null || _items?.SequenceEqual(value) != true) {
					_items = value;

					string json = JsonConvert.SerializeObject(value);

					Device.PostMessage("toolbar", "setItems", json);
				}
			}
		}

		/// <summary>
		/// Gets or sets whether the toolbar is visible or not.
		/// </summary>
		public bool Visible {
			get {
				if (!_visible.HasValue) {
					var response = Device.PostModalMessage("toolbar", "getVisible");
					_visible = response.Data;
				}
				return _visible.Value;
			}
			set {
				// A cleared cache compares unequal to any value, so the first set after a refresh
				// is always sent.
				if (_visible != value) {
					_visible = value;
					Device.PostMessage("toolbar", "setVisible", value);
				}
			}
		}
	}
}
