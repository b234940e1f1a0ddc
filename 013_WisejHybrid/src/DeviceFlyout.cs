using System;
using System.Drawing;
using System.Linq;
using Newtonsoft.Json;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.Flyout;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides access to the application flyout.
    /// </summary>
	[ApiCategory("Shell")]
    public class DeviceFlyout
    {
        /// <summary>
        /// Constructs a new instance of the DeviceFlyout class.
        /// </summary>
        public DeviceFlyout()
        {
            // The listener is keyed by the "flyout" identifier, so only events posted for the
            // flyout reach this handler; events of any type other than "select" are ignored.
            Device.RegisterEventListener(_handler, (DeviceEvent e) =>
            {
                if (e.Type == "select")
                    this.ProcessSelected(this, e);
            });
        }

        /// <summary>
        /// Occurs when the user clicks on a flyout item.
        /// </summary>
        public event FlyoutItemSelectedEventHandler ItemSelected;

        /// <summary>
        /// Processes the click event raised by a flyout item.
        /// </summary>
        private void ProcessSelected(object sender, DeviceEvent e)
		{
			// Items are matched by title, so the first item with that title wins when titles
			// repeat, and reading Items here may fetch the list from the device if it is not
			// cached yet.
			var item = Items.FirstOrDefault(i => i.Title == e.Data);
			// A title that matches no item raises no event.
			if (item != null)
				this.ItemSelected?.Invoke(this, new FlyoutItemSelectedEventArgs(item));
		}

        // identifier
        private string _handler => "flyout";

		#region BackgroundColor

		private Color? _backgroundColor;
        /// <summary>
        /// Gets or sets the flyout background color.
        /// </summary>
        public Color BackgroundColor
        {
            get
            {
                // The color is fetched from the device only once and then cached; later reads
                // return the cached value even if the device changes it.
                if (!this._backgroundColor.HasValue)
                    this._backgroundColor = ColorTranslator.FromHtml(Device.PostModalMessage(_handler, "getBackgroundColor")?.Data);

                return this._backgroundColor.Value;
            }

            set
            {
                // Setting the same color again sends nothing to the device.
                if (this._backgroundColor != value)
                {
                    this._backgroundColor = value;
                    Device.PostMessage(_handler, "setBackgroundColor", ColorHelper.GetHtmlColor(value));
                }
            }
        }
		#endregion

		#region Behavior

		private FlyoutBehavior? _behavior;
        /// <summary>
        /// Gets or sets the flyout behavior
        /// </summary>
        public FlyoutBehavior? Behavior
        {
            get
            {
                // Cached after the first read, like the other properties; the device reply is cast
                // directly to the enum.
                if (!this._behavior.HasValue)
                    this._behavior = (FlyoutBehavior)Device.PostModalMessage(_handler, "getFlyoutBehavior").Data;

                return this._behavior;
            }

            set
            {
                if (this._behavior != value)
                {
                    this._behavior = value;
                    // Assigning null clears the cache, so the next read asks the device again.
                    Device.PostMessage(_handler, "setFlyoutBehavior", value);
                }
            }
        }

        #endregion

        #region Items
        private FlyoutItem[] _items;
        /// <summary>
        /// Gets or sets the flyout items.
        /// </summary>
        public FlyoutItem[] Items
		{
			get
			{
				// The item list is fetched once and deserialized from JSON; later reads return the
				// same array instance.
				if (this._items == null)
				{
					var response = Device.PostModalMessage(_handler, "getItems");
					this._items = JsonConvert.DeserializeObject<FlyoutItem[]>(response.Data);
				}

				return this._items;
			}

			set
			{
                // Compared element by element, so assigning an equal list posts nothing, but
                // changing items inside the returned array never reaches the device.
                if (this._items == null || !_items.SequenceEqual(value))
                {
                    this._items = value;
                    Device.PostMessage(_handler, "setItems", JsonConvert.SerializeObject(value));
                }
			}
		}
        #endregion
    }
}
