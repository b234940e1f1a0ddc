/*
 * Keeps a native menu bar's items in step with the device and turns its clicks into a .NET event.
 * The constructor routes "menubar" device events of type "clicked" through ProcessItemClicked to
 * ItemClicked subscribers, while setting Items posts the array to the device as JSON.
 */
using System;
using System.Linq;
using Wisej.Hybrid.Shared.Communication;
using Wisej.Hybrid.Shared.MenuBar;
using Newtonsoft.Json;

namespace Wisej.Hybrid
{
    [ApiCategory(ApiCategory.UI)]
    public class DeviceMenuBar
    {
        #region Fields

        private MenuItem[]? _items = null;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="DeviceMenuBar"/> class.
        /// </summary>        
        public DeviceMenuBar()
        {
            Device.RegisterEventListener("menubar", (e) =>
            {
                if (e.Type == "clicked")
                {
                    this.ProcessItemClicked(e.Data);
                }
            });
        }

        #endregion

        #region Properties

        public event EventHandler<MenuItemClickedEventArgs>? ItemClicked;

        public MenuItem[]? Items
        {
            get => _items;
            set
            {
                // Assigning null, or assigning when no list is held yet, always posts. Otherwise
                // an array whose elements are each equal in order to the current ones sends
                // nothing.
                if (value == null || _items == null || _items.SequenceEqual(value) == false)
                {
                    _items = value;
                    var json = JsonConvert.SerializeObject(value);
                    Device.PostMessage("menubar", "setItems", new[] { json });
                }
            }
        }

        #endregion

        #region Methods

        private void ProcessItemClicked(dynamic? data)
        {
            // The event data must be a string, since a dynamic cast of any other payload throws at
            // runtime.
            var e = new MenuItemClickedEventArgs((string) data);
            this.ItemClicked?.Invoke(this, e);
        }
        #endregion
    }
}
