// Stand-in for SkiaSharp.Extended.Svg.SKSvg: loads an SVG into a picture through the served Svg.Skia package.
namespace SkiaSharp.Extended.Svg
{
    /// <summary>An SVG document drawn as a picture: Load reads it and Picture holds it.</summary>
    public class SKSvg : global::Svg.Skia.SKSvg
    {
    }
}
