using System;
using System.Drawing;
using System.Linq;
using Newtonsoft.Json;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.TabBar;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Represents a tab bar.
    /// </summary>
    [ApiCategory("UI")]
    public class DeviceTabBar
    {
        /// <summary>
        /// Each cached field stays null until first read from the device or first set, so null
        /// means ask the device on the next get.
        /// </summary>
        private bool? _visible;
        private Shared.TabBar.TabBarItem[] _items;
        private Color? _backColor;
        private Color? _unselectedColor;
        private Color? _selectedColor;

        /// <summary>
        /// Initializes a new instance of the <see cref="DeviceTabBar"/> class.
        /// </summary>
        public DeviceTabBar()
        {
            // listen to events from the device.
            Device.RegisterEventListener(this._handler, (e) =>
            {
                // Only "select" events are handled; any other event type from the tab bar handler
                // is ignored.
                if (e.Type == "select")
                    this.ProcessTabSelected(e.Data);
            });

            // An application refresh can rebuild the app, so every cache is cleared and the next
            // get queries the device again.
            Wisej.Web.Application.ApplicationRefresh += (s, e) =>
            {
                _items = null;
                _visible = null;
                _backColor = null;
                _selectedColor = null;
                _unselectedColor = null;
            };
        }

        /// <summary>
        /// Raises when the user taps a tab.
        /// </summary>
        public event EventHandler<TabSelectedEventArgs> TabSelected;

        private void ProcessTabSelected(dynamic data)
        {
            // The device reports the tapped tab by its title, so two tabs with the same title
            // always resolve to the first match.
            var tab = Array.Find(this.Items, (i) => i.Title == data);
            // A title with no matching item raises no event.
            if (tab != null)
            {
                this.TabSelected?.Invoke(this,
                    new Shared.TabBar.TabSelectedEventArgs(tab));
            }
        }

        /// <summary>
        /// Gets the identifier of the tab bar handler on the device.
        /// </summary>
        private string _handler
        {
            get { return "tabbar"; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the tab bar is visible.
        /// </summary>
        public bool Visible
        {
            get
            {
                // The first read blocks on a modal round trip to the device; later reads return
                // the cached value.
                if (_visible == null)
                    _visible = Device.PostModalMessage(this._handler, "getVisible").Data;

                return _visible.Value;
            }
            set
            {
                // The message is sent only when the value differs from the cache, so repeated sets
                // cost no traffic.
                if (_visible != value)
                {
                    _visible = value;
                    Device.PostMessage(this._handler, "setVisible", value);
                }
            }
        }


        /// <summary>
        /// Gets or sets the tab bar items.
        /// </summary>
        public Shared.TabBar.TabBarItem[] Items
        {
            get
            {
                if (_items == null)
                    _items = Device.PostModalMessage(this._handler, "getItems").Data;

                return _items;
            }
            set
            {
                // Comparing with SequenceEqual avoids resending an identical list, and a null
                // cache always sends.
                if (_items == null || !_items.SequenceEqual(value))
                {
                    this._items = value;
                    // Items are sent as a JSON string rather than as an object.
                    var json = JsonConvert.SerializeObject(value);
                    Device.PostMessage(this._handler, "setItems", json);
                }
            }
        }

        /// <summary>
        /// Gets or sets the background color of the tab bar.
        /// </summary>
        public Color BackColor
        {
            get
            {
                // The device returns an HTML colour string, which is parsed here and then cached.
                if (_backColor == null)
                    _backColor = ColorTranslator.FromHtml(
                        Device.PostModalMessage(this._handler, "getBackColor").Data);

                return _backColor.Value;
            }
            set
            {
                if (_backColor != value)
                {
                    this._backColor = value;
                    // Colours travel as HTML strings in both directions, matching the parse in the
                    // getter.
                    Device.PostMessage(this._handler, "setBackColor", ColorHelper.GetHtmlColor(value));
                }
            }
        }

        /// <summary>
        /// Gets or sets the color of the unselected tabs.
        /// </summary>
        public Color UnselectedColor
        {
            get
            {
                if (_unselectedColor == null)
                    _unselectedColor = ColorTranslator.FromHtml(
                        Device.PostModalMessage(this._handler, "getUnselectedColor").Data);

                return _unselectedColor.Value;
            }
            set
            {
                if (_unselectedColor != value)
                {
                    this._unselectedColor = value;
                    Device.PostMessage(this._handler, "setUnselectedColor", ColorHelper.GetHtmlColor(value));
                }
            }
        }

        /// <summary>
        /// Gets or sets the color of the selected tab.
        /// </summary>
        public Color SelectedColor
        {
            get
            {
                if (_selectedColor == null)
                    _selectedColor = ColorTranslator.FromHtml(
                        Device.PostModalMessage(this._handler, "getSelectedColor").Data);

                return _selectedColor.Value;
            }
            set
            {
                if (_selectedColor != value)
                {
                    this._selectedColor = value;
                    Device.PostMessage(this._handler, "setSelectedColor", ColorHelper.GetHtmlColor(value));
                }
            }
        }
    }
}
