// Stand-in for the shared types of the Wisej hybrid device library (Wisej.Hybrid.Shared.*) that 013's copy lacks; compiled into 013, whose own enums they use.
using System;
using System.Collections.Generic;
using System.Threading;
using Newtonsoft.Json;

namespace System.ComponentModel
{
    /// <summary>The API group a device class belongs to, for documentation.</summary>
    [AttributeUsage(AttributeTargets.All)]
    public class ApiCategoryAttribute : Attribute
    {
        public ApiCategoryAttribute(string category)
        {
            Category = category;
        }

        public string Category { get; }
    }
}

namespace Wisej.Hybrid
{
    /// <summary>The API group a device class belongs to, for documentation.</summary>
    [AttributeUsage(AttributeTargets.All)]
    public class ApiCategoryAttribute : System.ComponentModel.ApiCategoryAttribute
    {
        public ApiCategoryAttribute(string category)
            : base(category)
        {
        }
    }

    /// <summary>The names of the API groups.</summary>
    public static class ApiCategory
    {
        public const string Display = "Display";
        public const string Navigation = "Navigation";
        public const string Permissions = "Permissions";
        public const string Storage = "Storage";
        public const string UI = "UI";
    }

    /// <summary>JSON text to and from the dynamic values the device code reads.</summary>
    public static class JSON
    {
        public static string Stringify(object value, bool formatted = false) =>
            JsonConvert.SerializeObject(value, formatted ? Formatting.Indented : Formatting.None);

        public static dynamic Parse(string json) => json == null ? null : JsonConvert.DeserializeObject(json);
    }
}

namespace Wisej.Hybrid.Shared.Core
{
    /// <summary>A message to the device: a module (handler), its action and the arguments.</summary>
    public class DeviceRequest
    {
        private static long _lastId;

        public DeviceRequest(ServiceType type, string handler, string action, params object[] args)
        {
            Id = Interlocked.Increment(ref _lastId).ToString();
            Type = type;
            Handler = handler;
            Action = action;
            Args = args ?? new object[0];
        }

        public string Id { get; }
        public ServiceType Type { get; }
        public string Handler { get; }
        public string Action { get; }
        public object[] Args { get; }
    }

    /// <summary>The device's reply to a request: its data, or the message of its failure.</summary>
    public class DeviceResponse
    {
        public DeviceResponse(object data, string errorMessage)
        {
            Data = data;
            ErrorMessage = errorMessage;
        }

        public dynamic Data { get; }
        public string ErrorMessage { get; }
    }

    /// <summary>A notice the device sends on its own: the module, the kind of event and its data.</summary>
    public class DeviceEvent
    {
        public string Handler { get; set; }
        public string Type { get; set; }
        public string Data { get; set; }
    }

    /// <summary>Where the device code writes what it swallows.</summary>
    public static class LogManager
    {
        public static void Log(Exception ex)
        {
            if (ex != null)
                System.Diagnostics.Trace.TraceWarning("Wisej.Hybrid: " + ex);
        }

        public static void Log(string message)
        {
            System.Diagnostics.Trace.TraceInformation("Wisej.Hybrid: " + message);
        }
    }
}

namespace Wisej.Hybrid.Shared
{
    /// <summary>The on-screen keyboard a prompt asks the device for.</summary>
    public class Keyboard
    {
        public KeyboardFlags Flags { get; set; }
    }
}

namespace Wisej.Hybrid.Shared.Geolocation
{
    /// <summary>A position the device reports.</summary>
    public class Location
    {
        public double Latitude { get; set; }
        public double Longitude { get; set; }
        public double? Altitude { get; set; }
        public double? Accuracy { get; set; }
        public double? VerticalAccuracy { get; set; }
        public double? Speed { get; set; }
        public double? Course { get; set; }
        public DateTimeOffset Timestamp { get; set; }
        public bool IsFromMockProvider { get; set; }
        public AltitudeReferenceSystem AltitudeReferenceSystem { get; set; }
    }

    /// <summary>An address the device finds for a position.</summary>
    public class Placemark
    {
        public Location Location { get; set; }
        public string CountryCode { get; set; }
        public string CountryName { get; set; }
        public string FeatureName { get; set; }
        public string PostalCode { get; set; }
        public string SubLocality { get; set; }
        public string Thoroughfare { get; set; }
        public string SubThoroughfare { get; set; }
        public string Locality { get; set; }
        public string AdminArea { get; set; }
        public string SubAdminArea { get; set; }
    }

    /// <summary>How precisely and how long the device looks for the position.</summary>
    public class GeolocationRequest
    {
        public GeolocationAccuracy DesiredAccuracy { get; set; }
        public TimeSpan Timeout { get; set; }
    }
}

namespace Wisej.Hybrid.Shared.Map
{
    /// <summary>How the device's map app opens a place.</summary>
    public class MapLaunchOptions
    {
        public string Name { get; set; }
        public NavigationMode NavigationMode { get; set; }
    }
}

namespace Wisej.Hybrid.Shared.AppActions
{
    /// <summary>A shortcut of the app's icon.</summary>
    public class AppAction
    {
        public string Id { get; set; }
        public string Title { get; set; }
        public string Subtitle { get; set; }
        public string Icon { get; set; }
    }
}

namespace Wisej.Hybrid.Shared.AppLinks
{
    /// <summary>A link into the app that the device registers.</summary>
    public class AppLinkEntry
    {
        public string Title { get; set; }
        public string Description { get; set; }
        public string Thumbnail { get; set; }
        public Uri AppLinkUri { get; set; }
        public bool IsLinkActive { get; set; }
        public Dictionary<string, string> KeyValues { get; set; } = new Dictionary<string, string>();
    }
}

namespace Wisej.Hybrid.Shared.Flyout
{
    /// <summary>An entry of the shell's side menu.</summary>
    public class FlyoutItem
    {
        public string Title { get; set; }
        public string Icon { get; set; }

        public override bool Equals(object obj) => obj is FlyoutItem o && o.Title == Title && o.Icon == Icon;
        public override int GetHashCode() => (Title ?? "").GetHashCode();
    }

    public class FlyoutItemSelectedEventArgs : EventArgs
    {
        public FlyoutItemSelectedEventArgs(FlyoutItem item)
        {
            Item = item;
        }

        public FlyoutItem Item { get; }
    }
}

namespace Wisej.Hybrid.Shared.MenuBar
{
    /// <summary>An entry of the device's menu bar.</summary>
    public class MenuItem
    {
        public string Id { get; set; }
        public string Text { get; set; }
        public string ImageSource { get; set; }
        public bool Enabled { get; set; } = true;
        public MenuItemType Type { get; set; }
        public MenuItem[] Items { get; set; }

        public override bool Equals(object obj) => obj is MenuItem o && o.Id == Id && o.Text == Text && o.Type == Type;
        public override int GetHashCode() => (Id ?? Text ?? "").GetHashCode();
    }

    public class MenuItemClickedEventArgs : EventArgs
    {
        public MenuItemClickedEventArgs(string id)
        {
            Id = id;
        }

        public string Id { get; }
    }
}

namespace Wisej.Hybrid.Shared.Authenticator
{
    public class WebAuthenticatorOptions
    {
        public Uri Url { get; set; }
        public Uri CallbackUrl { get; set; }
        public bool PrefersEphemeralWebBrowserSession { get; set; }
    }

    public class WebAuthenticatorResult
    {
        public Dictionary<string, string> Properties { get; set; } = new Dictionary<string, string>();
        public string AccessToken { get; set; }
        public string RefreshToken { get; set; }
        public string IdToken { get; set; }
        public DateTimeOffset? RefreshTokenExpiresIn { get; set; }
        public DateTimeOffset Timestamp { get; set; }
    }
}

namespace Wisej.Hybrid.Shared.Communication
{
    public class Contact
    {
        public string Id { get; set; }
        public string DisplayName { get; set; }
        public string GivenName { get; set; }
        public string FamilyName { get; set; }
        public string[] Phones { get; set; }
        public string[] Emails { get; set; }
    }

    public class EmailMessage
    {
        public string Subject { get; set; }
        public string Body { get; set; }
        public EmailBodyFormat BodyFormat { get; set; }
        public List<string> To { get; set; } = new List<string>();
        public List<string> Cc { get; set; } = new List<string>();
        public List<string> Bcc { get; set; } = new List<string>();
    }

    public class SmsMessage
    {
        public string Body { get; set; }
        public List<string> Recipients { get; set; } = new List<string>();
    }
}

namespace Wisej.Hybrid.Shared.Speech
{
    /// <summary>A voice language the device offers.</summary>
    public class Locale
    {
        public string Language { get; set; }
        public string Country { get; set; }
        public string Name { get; set; }
        public string Id { get; set; }
    }
}

namespace Wisej.Hybrid.Shared.Browser
{
    public class BrowserLaunchOptions
    {
        public BrowserLaunchMode LaunchMode { get; set; }
        public BrowserTitleMode TitleMode { get; set; }
        public BrowserLaunchFlags Flags { get; set; }
        public string PreferredToolbarColor { get; set; }
        public string PreferredControlColor { get; set; }
    }
}

// The files of the library import these namespaces; none of their types is used here, so each
// holds only its documentation class.
namespace Wisej.Hybrid.Shared.Device
{
    /// <summary>Shared types of the device as a whole (bars, clipboard, battery, browser).</summary>
    internal static class NamespaceDoc
    {
    }
}

namespace Wisej.Hybrid.Shared.Notification
{
    /// <summary>Shared types of the device's notices.</summary>
    internal static class NamespaceDoc
    {
    }
}

namespace Wisej.Hybrid.Shared.Navigation
{
    /// <summary>Shared types of the device's page navigation.</summary>
    internal static class NamespaceDoc
    {
    }
}

namespace Wisej.Hybrid.Shared.PageLoader
{
    /// <summary>Shared types of the device's page loader.</summary>
    internal static class NamespaceDoc
    {
    }
}

namespace Wisej.Hybrid.Shared.New
{
    /// <summary>Shared types added in later versions of the device shell.</summary>
    internal static class NamespaceDoc
    {
    }
}
