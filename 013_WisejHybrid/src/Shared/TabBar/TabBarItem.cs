using Newtonsoft.Json;
using System.ComponentModel;
using Wisej.Hybrid.Core.Converters;

namespace Wisej.Hybrid.Shared.TabBar
{
    /// <summary>
    /// Represents a tab button in the <see cref="TabBar"/> control.
    /// </summary>
    [ApiCategory("UI")]
    public class TabBarItem
    {
        /// <summary>
        /// Gets or sets the text on the tab button.
        /// </summary>
        public string Title { get; set; }

        /// <summary>
        /// Gets or sets the image to be rendered on the tab button.
        /// </summary>
        [JsonConverter(typeof(HybridImageSourceConverter))]
        public string ImageSource { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the tab button is selected.
        /// </summary>
        /// <value>true if the tab button is selected; otherwise false. The default is false.</value>
        public bool Selected { get; set; }

        /// <summary>
        /// Gets or sets a value whether the tab button is available..
        /// </summary>
        /// <value>true if the tab button can be selected; otherwise false. The default is true.</value>
        public bool Enabled { get; set; } = true;

        /// <summary>
        /// Gets or sets a number representing a badge on the tab button.
        /// </summary>
        public int Badge { get; set; }

        /// <summary>
        /// Gets or sets a value storing optional user data for this <see cref="TabBarItem"/>.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object Tag { get; set; }
    }
}
