// Stand-in for the FastReport value formats: they turn a value into the text that a report prints.
using System;
using System.Globalization;

namespace FastReport.Format
{
    public class FormatBase
    {
        /// <summary>The value as the report prints it.</summary>
        public virtual string FormatValue(object value)
        {
            return value == null || value == DBNull.Value ? string.Empty : Convert.ToString(value, CultureInfo.CurrentCulture);
        }
    }

    public class GeneralFormat : FormatBase
    {
    }

    public class CustomFormat : FormatBase
    {
        public string Format { get; set; } = string.Empty;

        public override string FormatValue(object value)
        {
            return value is IFormattable f && Format.Length > 0 ? f.ToString(Format, CultureInfo.CurrentCulture) : base.FormatValue(value);
        }
    }

    public class NumberFormat : FormatBase
    {
        public bool UseLocale { get; set; } = true;
        public int DecimalDigits { get; set; } = 2;
        public string DecimalSeparator { get; set; } = ".";
        public string GroupSeparator { get; set; } = ",";
        public int NegativePattern { get; set; } = 1;

        public override string FormatValue(object value)
        {
            // Ignores UseLocale, DecimalSeparator, GroupSeparator and NegativePattern and always
            // formats with the current culture, unlike FastReport, which applies the set
            // separators and negative pattern when UseLocale is false.
            return IsNumber(value) ? Convert.ToDecimal(value).ToString("N" + DecimalDigits, CultureInfo.CurrentCulture) : base.FormatValue(value);
        }

        internal static bool IsNumber(object v) =>
            v is decimal || v is double || v is float || v is int || v is long || v is short || v is byte || v is uint || v is ulong || v is ushort;
    }

    public class CurrencyFormat : FormatBase
    {
        public bool UseLocale { get; set; } = true;
        public int DecimalDigits { get; set; } = 2;
        public string DecimalSeparator { get; set; } = ".";
        public string GroupSeparator { get; set; } = ",";
        public int NegativePattern { get; set; }

        public override string FormatValue(object value)
        {
            // As in NumberFormat, the UseLocale, separator and negative pattern settings are
            // ignored here.
            return NumberFormat.IsNumber(value) ? Convert.ToDecimal(value).ToString("C" + DecimalDigits, CultureInfo.CurrentCulture) : base.FormatValue(value);
        }
    }

    public class PercentFormat : FormatBase
    {
        public int DecimalDigits { get; set; } = 2;

        public override string FormatValue(object value)
        {
            return NumberFormat.IsNumber(value) ? Convert.ToDecimal(value).ToString("P" + DecimalDigits, CultureInfo.CurrentCulture) : base.FormatValue(value);
        }
    }

    public class DateFormat : FormatBase
    {
        public string Format { get; set; } = "d";

        public override string FormatValue(object value)
        {
            return value is DateTime d ? d.ToString(Format, CultureInfo.CurrentCulture) : base.FormatValue(value);
        }
    }

    public class TimeFormat : FormatBase
    {
        public string Format { get; set; } = "t";

        public override string FormatValue(object value)
        {
            return value is DateTime d ? d.ToString(Format, CultureInfo.CurrentCulture) : base.FormatValue(value);
        }
    }

    public class BooleanFormat : FormatBase
    {
        public string TrueText { get; set; } = "True";
        public string FalseText { get; set; } = "False";

        public override string FormatValue(object value)
        {
            return value is bool b ? (b ? TrueText : FalseText) : base.FormatValue(value);
        }
    }
}
