/*
 * Defines the exception type for device failures and the container of device capability objects.
 * DeviceInfo creates one object for each built-in capability up front and exposes it through a
 * read-only property. Use<T> returns those same objects by type, or creates and caches other
 * extension types on demand. Save and Restore keep raw device event data in a dictionary stored on
 * the Wisej session, keyed by handler name.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Net.Http;
using Wisej.Core;
using Wisej.Hybrid.Core;

namespace Wisej.Hybrid
{
    [ApiCategory("General")]
    public class DeviceException : Exception
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public new string HelpLink;

        public new string StackTrace
        {
            get;
            set;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public new string Data;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public new string HResult;

        public DeviceException(string message)
            : base(message)
        {
        }
    }

    [ApiCategory("General")]
    public class DeviceInfo
    {
        /// <summary>
        /// Objects created by Use&lt;T&gt; for types that no property exposes; they live as long as
        /// this DeviceInfo.
        /// </summary>
        private List<object> _extensions = new List<object>();
        private DeviceAppActionsInfo _appActions = new DeviceAppActionsInfo();
        private DeviceBatteryInfo _battery = new DeviceBatteryInfo();
        private DeviceColors _colors = new DeviceColors();
        private DeviceEmailInfo _email = new DeviceEmailInfo();
        private DeviceNetworkingInfo _networkingInfo = new DeviceNetworkingInfo();
        private DeviceSmsInfo _sms = new DeviceSmsInfo();
        private DisplayInfo _display = new DisplayInfo();
        private FileSystemInfo _fileSystem = new FileSystemInfo();
        private DeviceHapticFeedbackInfo _hapticFeedbackInfo = new DeviceHapticFeedbackInfo();
        private DeviceLicenseInfo _license = new DeviceLicenseInfo();
        private DeviceLocalNotificationInfo _localNotification = new DeviceLocalNotificationInfo();
        private DeviceSensorInfo _sensorInfo = new DeviceSensorInfo();
        private DeviceSystemInfo _system = new DeviceSystemInfo();
        private DeviceUserData _userData = new DeviceUserData();
        private DeviceVersioningInfo _versioning = new DeviceVersioningInfo();        
        private DeviceVibrationInfo _vibration = new DeviceVibrationInfo();
        private DeviceWindowsInfo _windows = new DeviceWindowsInfo();

        internal DeviceInfo()
        {
        }

        /// <summary>
        /// Resolution order: a DeviceInfo property of type T wins, then an existing extension of
        /// that type, and only then a new instance, so repeated calls return the same object. T
        /// must have a public parameterless constructor for the last step.
        /// </summary>
        public T Use<T>()
        {
            // check if a specific extension class is asked.
            var p = Array.Find(typeof(DeviceInfo).GetProperties(), x => x.PropertyType == typeof(T));
            // A built-in info type, such as DeviceBatteryInfo, returns the same object as its
            // property (here Battery).
            if (p != null)
                return (T)p.GetValue(this);

            // The test is el is T, so an earlier extension of a derived type, or one implementing
            // T, also satisfies a request for T.
            var i = _extensions.Find(el => { return el is T; });
            if(i != null)
                return (T)i;

            i = Activator.CreateInstance(typeof(T));
            _extensions.Add(i);
            return (T)i;
        }

        /// <summary>
        /// Dictionary.Add throws on a handler that is already present; that exception is logged and
        /// ignored, so the first data saved for a handler is kept and later data for it is dropped.
        /// </summary>
        internal void Save(Shared.Core.DeviceEvent e)
        {
            // store the responses in the session.
            var deviceInfoResponses = Wisej.Web.Application.Session.hybridDeviceInfo as Dictionary<string, object>;
            // Created on the first save; a session slot holding anything other than this
            // dictionary type is treated as empty and replaced.
            if (deviceInfoResponses == null)
            {
                deviceInfoResponses = new Dictionary<string, object>();
                Wisej.Web.Application.Session.hybridDeviceInfo = deviceInfoResponses;
            }

            try
            {
                deviceInfoResponses.Add(e.Handler, e.Data);
            }
            catch(Exception ex)
            {
                Shared.Core.LogManager.Log(ex);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public object Restore(string handler)
        {
            var deviceInfoResponses = Wisej.Web.Application.Session.hybridDeviceInfo as Dictionary<string, object>;

            // Returns null both when nothing was saved for the handler and when no dictionary
            // exists yet.
            if (deviceInfoResponses == null || !deviceInfoResponses.ContainsKey(handler))
                return null;

            return deviceInfoResponses[handler];
        }

        /// <summary>
        /// Each property returns the field created with this DeviceInfo, so every call yields the
        /// same object, and Use&lt;T&gt; resolves these types through the properties.
        /// </summary>
        public DeviceAppActionsInfo AppActions { get { return _appActions; } }

        public DeviceBatteryInfo Battery { get { return _battery; } }

        public DeviceColors Colors { get { return _colors; } }

        public DeviceEmailInfo Email { get { return _email; } }

        public DeviceNetworkingInfo Networking { get { return _networkingInfo; } }

        public DeviceSmsInfo Sms { get { return _sms; } }
        
        public DisplayInfo Display { get { return _display; } }

        public FileSystemInfo FileSystem { get { return _fileSystem; } }

        public DeviceHapticFeedbackInfo HapticFeedback { get { return _hapticFeedbackInfo; } }

        public DeviceLicenseInfo License { get { return _license; } }

        public DeviceLocalNotificationInfo LocalNotification { get { return _localNotification; } }

        public DeviceSensorInfo Sensors { get { return _sensorInfo; } }

        public DeviceSystemInfo System { get { return _system; } }

        public DeviceUserData UserData { get { return _userData; } }

        public DeviceVersioningInfo Versioning { get { return _versioning; } }

        public DeviceVibrationInfo Vibration { get { return _vibration; } }

        public DeviceWindowsInfo Windows { get { return _windows; } }

        public class DeviceVibrationInfo : DeviceInfoBase
        {
            public DeviceVibrationInfo() : base("vibration")
            {
            }

            /// <summary>
            /// isSupported is expected as text: bool.Parse accepts "true" or "false" in any letter
            /// case, and other text throws FormatException.
            /// </summary>
            public override void OnWebUpdate(dynamic info)
            {
                IsSupported = bool.Parse(info.isSupported);
            }

            /// <summary>
            /// Settable only inside this assembly; here it is set from OnWebUpdate.
            /// </summary>
            public bool IsSupported { get; internal set; }
        }
    }
}
