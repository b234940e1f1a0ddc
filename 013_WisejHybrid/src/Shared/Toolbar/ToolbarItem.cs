using Newtonsoft.Json;
using System;
using System.ComponentModel;
using Wisej.Hybrid.Core.Converters;

namespace Wisej.Hybrid.Shared.Toolbar
{
    /// <summary>
    /// Represents a button in the <see cref="Toolbar"/> control.
    /// </summary>
    [ApiCategory("UI")]
    public class ToolbarItem
    {
        /// <summary>
        /// Gets or sets the text on the button.
        /// </summary>
        /// <value>A string that contains the text on the button.</value>
        /// <remarks>
        ///   The text of the button is displayed just to the right of the button's 
        ///   icon, where applicable.
        /// </remarks>
        public string Text { get; set; }

        /// <summary>
        /// Gets or sets the image to be rendered on the label.
        /// </summary>
        [JsonConverter(typeof(HybridImageSourceConverter))]
        public string ImageSource { get; set; }

        /// <summary>
        /// Gets or sets a value whether the button is available..
        /// </summary>
        /// <value>true if the button can be selected; otherwise, false. The default is true.</value>
        public bool Enabled { get; set; } = true;

        /// <summary>
        /// Gets or sets the type of the button; text, image or spacer.
        /// </summary>
        public ToolbarItemType Type;

        /// <summary>
        /// Gets or sets the width, in dips, of the spacer buttons.
        /// </summary>
        public int Width { get; set; }

        /// <summary>
        /// Gets or sets a value storing optional user data for this <see cref="ToolbarItem"/>.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object Tag { get; set; }
    }
}
