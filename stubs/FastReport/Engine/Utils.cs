// Stand-in for the FastReport utilities: units, styles and the settings that the code sets.
using System;

namespace FastReport.Utils
{
    /// <summary>Report units in screen pixels.</summary>
    public static class Units
    {
        public const float Millimeters = 3.78f;
        public const float Centimeters = 37.8f;
        public const float Inches = 96f;
        public const float TenthsOfInch = 9.6f;
        public const float HundrethsOfInch = 0.96f;
    }

    public enum UIStyle
    {
        VisualStudio2005, Office2003, Office2007Blue, Office2007Silver, Office2007Black, VistaGlass,
        VisualStudio2010, Office2010Blue, Office2010Silver, Office2010Black, Office2013, VisualStudio2012Light,
        Office2016White, Office2016Black, Office2016Colorful, Standard, Blue, Black, Gray, Purple
    }

    /// <summary>Account used by the e-mail export.</summary>
    public class EmailSettings
    {
        public string Address { get; set; } = string.Empty;
        public string Name { get; set; } = string.Empty;
        public string MessageTemplate { get; set; } = string.Empty;
        public string Host { get; set; } = string.Empty;
        public int Port { get; set; } = 25;
        public string UserName { get; set; } = string.Empty;
        public string Password { get; set; } = string.Empty;
        public bool EnableSSL { get; set; }
    }

    public class PreviewSettings
    {
        public PreviewButtons Buttons { get; set; } = PreviewButtons.All;
        public bool ShowInTaskbar { get; set; }
        public bool TopMost { get; set; }
        public string Text { get; set; } = string.Empty;
        public bool Modal { get; set; }
    }

    public class ReportSettings
    {
        public bool ShowProgress { get; set; } = true;
    }

    public class DesignerSettings
    {
        public string Text { get; set; } = string.Empty;
        public bool ShowInTaskbar { get; set; } = true;
    }

    /// <summary>Global settings of the engine.</summary>
    public static class Config
    {
        public static EmailSettings EmailSettings { get; } = new EmailSettings();
        public static PreviewSettings PreviewSettings { get; } = new PreviewSettings();
        public static ReportSettings ReportSettings { get; } = new ReportSettings();
        public static DesignerSettings DesignerSettings { get; } = new DesignerSettings();
        public static UIStyle UIStyle { get; set; } = UIStyle.Office2010Blue;
        public static bool UseRibbon { get; set; }
        public static string TempFolder { get; set; } = System.IO.Path.GetTempPath();
    }

    /// <summary>Localized resource texts.</summary>
    public static class Res
    {

        /// <summary>
        /// This stub gives back the id itself. FastReport's Res.Get looks the id up in the loaded
        /// localization and returns the text found there.
        /// </summary>
        public static string Get(string id)
        {
            return id;
        }
    }
}
