// Stand-in for Wisej.Web.Application: the current session, its pages, hash, settings file and modal calls.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;

namespace Wisej.Web
{
    /// <summary>
    /// What the browser of the session told about itself.
    /// </summary>
    public class Browser
    {
        /// <summary>"Desktop", "Mobile" or "Tablet".</summary>
        public string Device { get; set; } = "Desktop";

        public System.Drawing.Size Size { get; set; } = new System.Drawing.Size(1366, 768);

        public System.Drawing.Size ScreenSize { get; set; } = new System.Drawing.Size(1366, 768);

        public string UserAgent { get; set; } = "";

        public string Language { get; set; } = "es-AR";

        public string Type { get; set; } = "";

        public CultureInfo Culture => CultureInfo.GetCultureInfo(Language);
    }

    /// <summary>
    /// The settings file of the application. <see cref="Settings"/> is its "settings" section.
    /// </summary>
    public class Configuration
    {
        internal Configuration(Wisej.Core.DynamicObject file)
        {
            File = file ?? new Wisej.Core.DynamicObject();
            Settings = File["settings"] as Wisej.Core.DynamicObject ?? new Wisej.Core.DynamicObject();
        }

        internal Wisej.Core.DynamicObject File { get; }

        /// <summary>The "startup" entry: "Namespace.Class.Method, Assembly".</summary>
        public string StartupMethod => File["startup"] as string;

        public dynamic Settings { get; }
    }

    /// <summary>
    /// Theme of the application: named images and colors. Headless, it holds no entries of its
    /// own: an unknown image is null and a color stays as it is.
    /// </summary>
    public class Theme
    {
        public Dictionary<string, string> Images { get; } = new Dictionary<string, string>();

        public Dictionary<string, System.Drawing.Color> Colors { get; } = new Dictionary<string, System.Drawing.Color>();

        public string Name { get; set; } = "";

        public System.Drawing.Color TranslateColor(System.Drawing.Color color)
        {
            if (color.IsNamedColor && Colors.TryGetValue(color.Name, out var c))
                return c;
            return color;
        }
    }

    public static class Application
    {
        /// <summary>The name of the settings file, looked for in the content root.</summary>
        public const string SettingsFileName = "Default.json";

        private static Configuration _configuration;
        private static readonly Theme _theme = new Theme();
        private static string _configurationPath;

        internal static WebSession Current => WebSession.Current;

        /// <summary>Where the settings file is read from; the host sets it to its content root.</summary>
        internal static string ConfigurationPath
        {
            get
            {
                if (_configurationPath != null)
                    return _configurationPath;
                foreach (var dir in new[] { Directory.GetCurrentDirectory(), AppContext.BaseDirectory })
                {
                    var path = Path.Combine(dir, SettingsFileName);
                    if (System.IO.File.Exists(path))
                        return path;
                }
                return Path.Combine(AppContext.BaseDirectory, SettingsFileName);
            }
            set
            {
                _configurationPath = value;
                _configuration = null;
            }
        }

        public static Configuration Configuration
        {
            get
            {
                if (_configuration == null)
                {
                    var path = ConfigurationPath;
                    _configuration = new Configuration(System.IO.File.Exists(path)
                        ? Wisej.Core.DynamicObject.FromJson(System.IO.File.ReadAllText(path))
                        : null);
                }
                return _configuration;
            }
        }

        /// <summary>The session's own values, read and written as members or by key.</summary>
        public static dynamic Session => Current.Bag;

        public static string SessionId => Current.Id;

        public static Page MainPage
        {
            get => Current.MainPage;
            set
            {
                var session = Current;
                if (session.MainPage == value)
                    return;
                var old = session.MainPage;
                session.MainPage = value;
                if (old != null)
                    old.SetShown(false);
                if (value != null)
                {
                    if (!session.Pages.Contains(value))
                        session.Pages.Add(value);
                    value.Size = session.Browser.Size;
                    value.SetShown(true);
                }
            }
        }

        /// <summary>Pages created in this session and not disposed.</summary>
        public static IList<Page> OpenPages => Current.Pages.ToList().AsReadOnly();

        /// <summary>Forms shown in this session and not closed.</summary>
        public static IList<Form> OpenForms => Current.Forms.ToList().AsReadOnly();

        public static string Hash => Current.Hash;

        public static NameValueCollection QueryString => Current.QueryString;

        public static Browser Browser => Current.Browser;

        public static Wisej.Base.ResponsiveProfile ActiveProfile
        {
            get
            {
                var b = Current.Browser;
                return new Wisej.Base.ResponsiveProfile(b.Device, b.Device);
            }
        }

        public static Uri Uri => Current.Uri;

        public static Uri StartupUri => Current.Uri;

        public static string UserAgent => Current.UserAgent ?? "";

        public static Theme Theme => _theme;

        public static string ProductVersion
        {
            get
            {
                var asm = Assembly.GetEntryAssembly();
                var info = asm?.GetCustomAttribute<AssemblyInformationalVersionAttribute>()?.InformationalVersion;
                // The build may append "+<source revision>"; the product version is what comes before.
                return info?.Split('+')[0] ?? asm?.GetName().Version?.ToString() ?? "1.0.0.0";
            }
        }

        public static string ProductName => Assembly.GetEntryAssembly()?.GetName().Name ?? "";

        public static string StartupPath => AppContext.BaseDirectory;

        public static CultureInfo CurrentCulture
        {
            get => Current.Culture;
            set
            {
                Current.Culture = value;
                WebSession.DefaultCulture = value;
                Thread.CurrentThread.CurrentCulture = value;
                Thread.CurrentThread.CurrentUICulture = value;
            }
        }

        public static string Title
        {
            get => Current.Title;
            set => Current.Title = value;
        }

        public static string FavIconSource
        {
            get => Current.FavIconSource;
            set => Current.FavIconSource = value;
        }

        public static event HashChangedEventHandler HashChanged
        {
            add => Current.HashChanged += value;
            remove => Current.HashChanged -= value;
        }

        public static event HandledEventHandler SessionTimeout
        {
            add => Current.SessionTimeout += value;
            remove => Current.SessionTimeout -= value;
        }

        public static event EventHandler ApplicationRefresh
        {
            add => Current.ApplicationRefresh += value;
            remove => Current.ApplicationRefresh -= value;
        }

        /// <summary>Changes the hash of the browser's address, as the user would, and raises HashChanged.</summary>
        internal static void ChangeHash(string hash)
        {
            var session = Current;
            session.Hash = hash ?? "";
            session.HashChanged?.Invoke(null, new HashChangedEventArgs(session.Hash));
        }

        /// <summary>Asks the session's handlers whether it may time out; true when none kept it.</summary>
        internal static bool RaiseSessionTimeout()
        {
            var e = new HandledEventArgs(false);
            Current.SessionTimeout?.Invoke(null, e);
            return !e.Handled;
        }

        /// <summary>Redraws the whole page, as a browser refresh does.</summary>
        public static void Refresh()
        {
            Current.ApplicationRefresh?.Invoke(null, EventArgs.Empty);
        }

        /// <summary>Pushes the control's state to the browser at once. Headless, there is nothing to push.</summary>
        public static void Update(object component, Action action = null)
        {
            action?.Invoke();
        }

        /// <summary>Hands a file to the browser; the HTTP interface serves it under its name.</summary>
        public static void Download(Stream stream, string fileName)
        {
            using (var ms = new MemoryStream())
            {
                stream.CopyTo(ms);
                lock (Current.Downloads)
                    Current.Downloads[fileName ?? "download"] = ms.ToArray();
            }
        }

        public static void Download(string filePath, string fileName = null)
        {
            using (var fs = System.IO.File.OpenRead(filePath))
                Download(fs, fileName ?? Path.GetFileName(filePath));
        }

        public static void Download(byte[] data, string fileName)
        {
            using (var ms = new MemoryStream(data))
                Download(ms, fileName);
        }

        /// <summary>Parks the calling code until <see cref="EndModal"/> is called for the component.</summary>
        public static DialogResult DoModal(object component)
        {
            return Current.DoModal(component);
        }

        public static void EndModal(object component, DialogResult result)
        {
            Current.EndModal(component, result);
        }

        /// <summary>Opens an address in the browser; headless, it is kept as a notice.</summary>
        public static void Navigate(string url, string target = null)
        {
            lock (Current.Notices)
                Current.Notices.Add("navigate: " + url);
        }

        public static void Exit()
        {
            var session = Current;
            foreach (var f in session.Forms.ToList())
                f.Close();
            session.MainPage = null;
            WebSession.Remove(session);
        }
    }
}
