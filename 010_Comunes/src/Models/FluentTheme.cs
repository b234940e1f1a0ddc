/*
 * Theme choice, starting in "light" mode with a fixed primary color.
 */
namespace Comunes.Models
{
    public class FluentTheme
    {
        public string mode { get; set; } = "light";
        public string? primarycolor { get; set; } = "#adc73f";
    }
}
