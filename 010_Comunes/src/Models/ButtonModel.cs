/*
 * Plain button descriptor. RgbColor keeps a fixed default color unless the creator assigns
 * another.
 */
namespace Comunes.Models

{
    public class ButtonModel
    {
        public string? Name { get; set; }
        public string? Text { get; set; }
        public string? ToolTip { get; set; }
        public string? Style { get; set; }
        public string? RgbColor { get; set; } = "#00523b";
    }
}
