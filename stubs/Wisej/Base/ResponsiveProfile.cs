// Stand-in for Wisej.Base.ResponsiveProfile, TextUtils and the designer attributes of Wisej.Base.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;

namespace Wisej.Base
{
    /// <summary>
    /// A set of property values a control takes on a kind of device. In a resource file it is
    /// written as its name, or as "name;device" (see <see cref="ResponsiveProfileConverter"/>).
    /// </summary>
    [TypeConverter(typeof(ResponsiveProfileConverter))]
    public class ResponsiveProfile
    {
        public ResponsiveProfile()
        {
        }

        public ResponsiveProfile(string name, string device = null)
        {
            Name = name;
            Device = device;
        }

        public string Name { get; set; } = "";

        /// <summary>"Desktop", "Mobile" or "Tablet".</summary>
        public string Device { get; set; }

        public int MinWidth { get; set; }

        public int MaxWidth { get; set; }

        public override string ToString() => string.IsNullOrEmpty(Device) ? Name : Name + ";" + Device;
    }

    public class ResponsiveProfileConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) =>
            sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);

        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) =>
            destinationType == typeof(string) || base.CanConvertTo(context, destinationType);

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if (value is string s)
            {
                var parts = s.Split(';');
                return new ResponsiveProfile(parts[0].Trim(), parts.Length > 1 ? parts[1].Trim() : null);
            }
            return base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string) && value is ResponsiveProfile p)
                return p.ToString();
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }

    public static class TextUtils
    {
        /// <summary>The size the text takes in the font, wrapped at the proposed width.</summary>
        public static Size MeasureText(string text, Font font, Size proposedSize)
        {
            text = text ?? "";
            float size = font?.SizeInPoints ?? 9f;
            int charWidth = Math.Max(1, (int)Math.Round(size * 0.6 * 96 / 72));
            int lineHeight = Math.Max(1, (int)Math.Round(size * 1.4 * 96 / 72));
            int maxWidth = proposedSize.Width > 0 ? proposedSize.Width : int.MaxValue;
            int perLine = Math.Max(1, maxWidth / charWidth);
            int lines = 0;
            int widest = 0;
            foreach (var line in text.Replace("\r", "").Split('\n'))
            {
                int n = Math.Max(1, (line.Length + perLine - 1) / perLine);
                lines += n;
                widest = Math.Max(widest, Math.Min(line.Length, perLine) * charWidth);
            }
            int height = lines * lineHeight;
            if (proposedSize.Height > 0)
                height = Math.Min(height, proposedSize.Height);
            return new Size(widest, height);
        }

        public static Size MeasureText(string text, Font font) => MeasureText(text, font, Size.Empty);
    }

    [AttributeUsage(AttributeTargets.All)]
    public sealed class SRCategoryAttribute : CategoryAttribute
    {
        public SRCategoryAttribute(string category)
            : base(category)
        {
        }
    }

    [AttributeUsage(AttributeTargets.All)]
    public sealed class SRDescriptionAttribute : DescriptionAttribute
    {
        public SRDescriptionAttribute(string description)
            : base(description)
        {
        }
    }
}
