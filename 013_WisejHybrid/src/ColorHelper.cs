/*
 * Turns a color into an HTML color string, first resolving colors whose name starts with "@"
 * through the application theme.
 */
using System;
using System.CodeDom.Compiler;
using System.Drawing;
using Wisej.Web;

namespace Wisej.Hybrid
{
    public static class ColorHelper
    {
        public static string GetHtmlColor(Color color)
        {
            if (color.Name.StartsWith("@"))
                return System.Drawing.ColorTranslator.ToHtml(Application.Theme.TranslateColor(color));

            // Rebuilding the color from its ARGB value drops any color name, so the result is a
            // hex string.
            return ColorTranslator.ToHtml(System.Drawing.Color.FromArgb(color.ToArgb()));
        }
    }
}
