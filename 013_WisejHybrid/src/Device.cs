using Microsoft.CSharp.RuntimeBinder;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using Wisej.Base;
using Wisej.Core;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.Resources;
using Wisej.Web;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides API to interact with the client device.
    /// </summary>
    [System.ComponentModel.ApiCategory("General")]
    public class Device : Component
    {
        internal static Device Instance
        {
            get
            {
                // use "dynamic" here to do deep equality on 
                // object type and prevent issues when 
                // multiple copies of Wisej.Web.Core.dll are
                // loaded in the application: 
                // 1 - .NET App
                // 2 - additional control libraries.
                dynamic dynamicSession = Application.Session;
                // The session slot is keyed by the full type name, so every caller in one session
                // shares a single Device and its helper objects.
                Device device = (Device)dynamicSession[typeof(Device).FullName];
                // A device that fails the hybrid check is never stored, so each access outside the
                // hybrid shell builds a fresh, unregistered instance.
                if (device == null)
                {
                    device = new Device();
                    if (device.IsValid())
                    {
                        // Storing the device before posting the initialize message matters:
                        // PostModalMessage reads Instance again, and that lookup must find this
                        // object rather than build another one.
                        dynamicSession[typeof(Device).FullName] = device;
                        // The handler is attached once per session, when that session's device is
                        // first stored.
                        Application.SessionTimeout += Application_SessionTimeout;

                        // act as high priority for the first call to the 
                        // server during initialization.
                        // this is necessary to set some nitty-gritty details
                        // needed to positively identify the Hybrid Framework
                        // application (versus desktop browsers).
                        PostModalMessage("application", "initialize");
                    }
                }
                return device;
            }
        }

        /// <summary>
        /// Capture the server side SessionTimeout and cancel it upon localhost
        /// to avoid resetting the HybridApplication just because VS was 
        /// interrupted using the debugger.
        /// </summary>
        private static void Application_SessionTimeout(object sender, System.ComponentModel.HandledEventArgs e)
        {
            // Only hosts named exactly "localhost" keep their session alive; any other host,
            // including a loopback IP address, gets the normal timeout.
            if(Application.Uri.Host == "localhost")
            {
                e.Handled = true;
            }
        }

        private DeviceInfo _info = new DeviceInfo();
        private List<object> _extensions = new List<object>();

        private DeviceAppActions _actions = new DeviceAppActions();
        private DeviceAppInfo _appInfo = new DeviceAppInfo();
        private DeviceAppLinks _appLinks = new DeviceAppLinks();
        private DeviceAuthenticator _authenticator = new DeviceAuthenticator();
        private DeviceBackground _background = new DeviceBackground();
        private DeviceBorder _border = new DeviceBorder();
        private DeviceBottomBar _bottomBar = new DeviceBottomBar();
        private DeviceBrowser _browser = new DeviceBrowser();
        private DeviceClipboard _clipboard = new DeviceClipboard();
        private DeviceContacts _contacts = new DeviceContacts();
        private DeviceEmail _email = new DeviceEmail();
        private DeviceSms _sms = new DeviceSms();
        private DeviceDisplay _display = new DeviceDisplay();
        private DeviceFileSystem _fileSystem = new DeviceFileSystem();
        private DeviceFlashlight _flashlight = new DeviceFlashlight();
        private DeviceGeolocation _geolocation = new DeviceGeolocation();
        private DeviceHapticFeedback _hapticFeedback = new DeviceHapticFeedback();
        private DeviceLauncher _launcher = new DeviceLauncher();
        private DeviceLifecycle _lifecycle = new DeviceLifecycle();
        private DeviceLocalNotification _localNotification = new DeviceLocalNotification();
        private DeviceLogs _logs = new DeviceLogs();
        private DeviceMap _map = new DeviceMap();
        private DeviceMedia _media = new DeviceMedia();
        private DeviceMenuBar _menuBar = new DeviceMenuBar();
        private DeviceNavigation _navigation = new DeviceNavigation();
        private DevicePermissions _permissions = new DevicePermissions();
        private DevicePopups _popups = new DevicePopups();
        private DevicePreferences _devicePreferences = new DevicePreferences();
        private DeviceResources _deviceResources = new DeviceResources();
        private DeviceScreen _screen = new DeviceScreen();
        private DeviceSecureStorage _deviceSecureStorage = new DeviceSecureStorage();
        private DeviceSensors _sensors = new DeviceSensors();
        private DeviceSharing _sharing = new DeviceSharing();
        private DeviceFlyout _flyout = new DeviceFlyout();
        private DeviceTitleBar _titleBar = new DeviceTitleBar();
        private DeviceSpeech _speech = new DeviceSpeech();
        private DeviceStatusBar _topBar = new DeviceStatusBar();
        private DeviceTabBar _tabBar = new DeviceTabBar();
        private DeviceTheme _theme = new DeviceTheme();
        private DeviceToolbar _toolbar = new DeviceToolbar();
        private DeviceVibration _vibration = new DeviceVibration();       
        private DeviceWindows _windows = new DeviceWindows();

        /// <summary>
        /// Pending async tasks, keyed by request id. The field is static, so one dictionary serves
        /// all sessions in the process.
        /// </summary>
        static Dictionary<string, TaskCompletionSource<object>> _tasks = new Dictionary<string, TaskCompletionSource<object>>();
        /// <summary>
        /// The reply to the current modal call. EndModal sets it and DoModal reads and clears it.
        /// </summary>
        object _result;

        /// <summary>
        /// Constructor.
        /// </summary>
        private Device()
        {
        }

        /// <summary>
        /// Get the current info about the hosting device.
        /// </summary>
        public static DeviceInfo Info
        {
            get
            {
                // Instance is built before this check runs. On a client that is not hybrid, that
                // builds a throwaway device before the exception is thrown.
                if(!Instance.IsValid())
                {
                    // throw exception only if there is a mismatch between
                    // client and server, ignore it otherwise. So when the 
                    // HybridApplication is granted support for HTML5 browsers
                    // in addition to native apps.
                    throw new DeviceException(SR.Get("HybridClientNotFound"));
                }

                return Instance._info;
            }
        }

        /// <summary>
        /// Gets a value indicating whether the current instance of the application is Hybrid or not.
        /// </summary>
        public static bool Valid
        {
            get
            {
                return Instance.IsValid();
            }
        }

        /// <summary>
        /// Gets an instance of a device helper class.
        /// </summary>
        /// <typeparam name="T">Type of instance.</typeparam>
        /// <returns>Instance of the device helper class. The same instance is always returned for the same type within a user session.</returns>
        public static T Use<T>()
        {
            if (!Valid)
            {
                // throw exception only if there is a mismatch between
                // client and server, ignore it otherwise. So when the 
                // HybridApplication is granted support for HTML5 browsers
                // in addition to native apps.
                throw new DeviceException(SR.Get("HybridClientNotFound"));
            }

            // A built-in helper is found by matching T to the type of a property on Device.
            // For example, Use<DeviceMap>() returns the same object as the Map property.
            var me = typeof(Device).GetProperties().FirstOrDefault(p => p.PropertyType == typeof(T));
            if (me != null)
            {
                return (T)me.GetValue(Instance);
            }

            // Extensions are matched with "is", so asking for a base type or an interface returns
            // the first stored object that derives from it or implements it.
            object result = Instance._extensions.Find(el => el is T);
            if (result != null)
            {
                return (T)result;
            }

            // T needs a public parameterless constructor. Activator throws for any other type.
            result = Activator.CreateInstance(typeof(T));
            // The new object is cached in the session's device, so later calls with the same T get
            // this same instance back.
            Instance._extensions.Add(result);

            return (T)result;
        }

        /// <summary>
        /// Determine if it's a Hybrid Framework device or not.
        /// </summary>
        private bool IsValid()
        {
            // in some occasions when HybridApplication is addressed directly
            // without passing the requests through the framework the device
            // info might not get injected and so some components might not
            // render as they should.
            return Application.UserAgent.Contains("WJH/");
        }

        /// <summary>
        ///  Calls the underlying device performing the desired <paramref name="action"/> with the given <paramref name="args"/>.
        ///  The task completes when the device reports the action to be done.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Task<object> PostMessageAsync(string handler, string action, params object[] args)
        {
            var request = new DeviceRequest(ServiceType.Async, handler, action, args);
            var task = new TaskCompletionSource<object>();
            // Dictionary.Add throws if the request id is already pending.
            lock (_tasks)
            {
                _tasks.Add(request.Id, task);
            }
            Instance.Call("postMessage", request);
            // The returned task only completes when an "async" reply with the same id arrives
            // through CompleteAsync.
            return task.Task;
        }
        /// <summary>
        ///  Calls the underlying device performing the desired <paramref name="action"/> with the given <paramref name="args"/>.
        ///  Use this method to perform device actions that do not require a reply from the device. (eg: LocalNotifications.Send, Sharing.Send, etc.)
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void PostMessage(string handler, string action, params object[] args)
        {
            if (!Valid)
            {
                // throw exception only if there is a mismatch between
                // client and server, ignore it otherwise. So when the 
                // HybridApplication is granted support for HTML5 browsers
                // in addition to native apps.
                throw new DeviceException(SR.Get("HybridClientNotFound"));
            }

            var request = new DeviceRequest(ServiceType.Action, handler, action, args);
            Instance.Call("postMessage", request);
        }

        /// <summary>
        /// Calls the underlying device performing the desired <paramref name="action"/> with the given <paramref name="args"/>.
        /// Use this method to perform actions that require the device to reply back to the server. (eg: Geolocation.GetCurrentPosition, Camera.Capture, etc.)
        /// </summary>
        /// <param name="handler">Handler of the communication. When a <see cref="DeviceRequest"/> is received the device framework looks for a module capable of serving the request.</param>
        /// <param name="action">Action name. The requested module must implement the desired action.</param>
        /// <param name="args">Additional parameters required by the action.</param>
        /// <returns>Returns the reply containing the return value of the <paramref name="action"/> or an exception describing the failure.</returns>
        /// <remarks>
        /// This method is blocking until the reply from the device is received.
        /// 
        /// Last valid return value is cached and can be used by subsequent calls, until the next action returns another valid value.
        /// </remarks>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DeviceResponse PostModalMessage(string handler, string action, params object[] args)
        {
            if (!Valid)
            {
                // throw exception only if there is a mismatch between
                // client and server, ignore it otherwise. So when the 
                // HybridApplication is granted support for HTML5 browsers
                // in addition to native apps.
                throw new DeviceException(SR.Get("HybridClientNotFound"));
            }

            var request = new DeviceRequest(ServiceType.Modal, handler, action, args);
            // The request must go out before DoModal starts waiting, or the reply could not be
            // matched to a modal call that is already pending.
            Instance.Call("postMessage", request);

            // blocking method, sets current call as modal waiting for a reply.
            DeviceResponse response = DoModal();
            // A reply with an empty or null error message counts as a success, and its Data is
            // returned even when Data is null.
            if(!String.IsNullOrEmpty(response.ErrorMessage))
            {
                throw new DeviceException(response.ErrorMessage);
            }

            return response;
        }

        /// <summary>
        /// Waits for the device to reply to a modal call and returns the reply.
        /// </summary>
        private static DeviceResponse DoModal()
        {
            Device instance = Device.Instance;
            // This blocks the current request until EndModal is called on this same instance with
            // the device's reply.
            Application.DoModal(instance);

            dynamic result = instance._result;
            // The reply is cleared at once, so a later modal call can never read a stale reply.
            instance._result = null;
            // The reply is read as dynamic, so it must expose Data and ErrorMessage members. A
            // reply without them fails here with a runtime binder exception.
            return new DeviceResponse((object)result.Data, (string)result.ErrorMessage);
        }

        /// <summary>
        /// Stores the reply of the device and ends the pending modal call.
        /// </summary>
        private static void EndModal(object result)
        {
            Device instance = Device.Instance;
            // The reply must be stored before EndModal is called, because that call releases the
            // waiting DoModal, which reads _result straight away.
            instance._result = result;
            Application.EndModal(instance, Wisej.Web.DialogResult.OK);
        }

        /// <summary>
        /// Completes the pending asynchronous task that matches the reply of the device.
        /// </summary>
        private static void CompleteAsync(dynamic result)
        {
            var id = result.Id;
            // Replies with an unknown id are ignored, so a duplicate reply for a task that has
            // already finished does nothing.
            lock (_tasks)
            {
                if (_tasks.ContainsKey(id))
                {
                    // SetResult runs before Remove. The task can only be completed once, and removing
                    // it afterwards lets a repeated reply fall into the ignored path above.
                    _tasks[id].SetResult((object)result.Data);
                    _tasks.Remove(id);
                }
            }
        }

        /// <summary>
        ///  Process the response wrapping an asynchronous call.
        /// </summary>
        private void ProcessDeviceAsyncResponse(WisejEventArgs e)
        {
            dynamic result = e.Parameters.Data;
            CompleteAsync(result);
        }

        /// <summary>
        ///  Process the response wrapping a modal call.
        /// </summary>
        private void ProcessDeviceModalResponse(WisejEventArgs e)
        {
            dynamic result = e.Parameters.Data;
            EndModal(result);
        }

        /// <summary>
        ///  Process notifications.
        /// </summary>
        private void ProcessDeviceEvent(WisejEventArgs e)
        {
            // process notifications
            DeviceEvent notification = JsonConvert.DeserializeObject<DeviceEvent>(e.Parameters.Data.ToString());

            //NOTE: Old behavior is broken as it can have multiple listeners for the same requests
            //and this will mean that the first caller that responds to the notification will be 
            //the one that is removed from the list of active listeners. 
            //To maintain backwards comptability we will  still:
            // - create a dictionary of action calls and action callbacks to preserve old behavior.
            // - Have a static method to setup these callbacks. the callbak key is the handler name.
            // - When the event is triggered the listeners are found and each will have their call back executed.

            var dictionary = GetEventListeners();
            // Info.Save only runs for "update" events whose handler has no entry in the listener
            // dictionary. Once any listener has been registered for a handler, its updates no
            // longer reach Info, even if every listener has since been removed.
            if (dictionary.ContainsKey(notification.Handler))
            {
                // invoke any listener.
                var listeners = dictionary[notification.Handler];
                if (listeners != null)
                {
                    // Listeners run in the order they were registered. An exception thrown by one
                    // of them stops the rest and leaves this method.
                    foreach (var listener in listeners)
                    {
                        listener(notification);
                    }
                }
            }
            else if (notification.Type == "update")
            {
                // automatically saved in the Device class on "Update".
                Info.Save(notification);
            }
        }

        /// <summary>
        /// Allows users to regustter for output events from the device. Pass a callback method with a single parameter of Wisej.Hybrid.Shared.Core.DeviceEvent. Example.
        /// </summary>
        /// <param name="handler"> The name of the action  of the device you want to be notified about</param>
        /// <param name="callback">Action static method with the signature 'static void DeviceOrientationUpdate(DeviceEvent evt)' </param>
        public static void RegisterEventListener(string handler, Action<DeviceEvent> callback)
        {
            Dictionary<string, List<Action<DeviceEvent>>> dicEventListeners = GetEventListeners();
            // The same callback can be added more than once. It then runs once for each time it
            // was added.
            if (!dicEventListeners.ContainsKey(handler))
            {
                dicEventListeners.Add(handler, new List<Action<DeviceEvent>>());
            }

            dicEventListeners[handler].Add(callback);
        }

        /// <summary>
        /// Removes an event listener
        /// </summary>
        public static void RemoveEventListener(string handler, Action<DeviceEvent> callback)
        {
            Dictionary<string, List<Action<DeviceEvent>>> dicEventListeners = GetEventListeners();
            if (!dicEventListeners.ContainsKey(handler))
            {
                return;
            }

            // Only the first matching callback is removed. The handler key stays in the dictionary
            // even when its list becomes empty.
            dicEventListeners[handler].Remove(callback);
        }

        private const string LISTENERS_KEY = "Wisej_Hybrid_Device_EventListeners";
        /// <summary>
        /// Listeners are stored per session, under a fixed session key, and the dictionary is
        /// created on first use.
        /// </summary>
        private static Dictionary<string, List<Action<DeviceEvent>>> GetEventListeners()
        {
            object dict = Wisej.Web.Application.Session[LISTENERS_KEY];
            if (dict == null)
            {
                Wisej.Web.Application.Session[LISTENERS_KEY] = new Dictionary<string, List<Action<DeviceEvent>>>();
            }

            return (Dictionary<string, List<Action<DeviceEvent>>>)Wisej.Web.Application.Session[LISTENERS_KEY];
        }

        /// <summary>
        /// Process sent events.
        /// </summary>
        protected override void OnWebEvent(WisejEventArgs e)
        {
            // Event types other than these three are passed straight to the base class.
            switch (e.Type)
            {
                // process async calls
                case "async":
                    ProcessDeviceAsyncResponse(e);
                    break;

                // process modal calls
                case "modal":
                    ProcessDeviceModalResponse(e);
                    break;

                // process notifications
                case "event":
                    ProcessDeviceEvent(e);
                    break;
            }

            // The base handler always runs, even after one of the cases above has handled the
            // event.
            base.OnWebEvent(e);
        }

        protected override void OnWebRender(dynamic config)
        {
            // The base configuration is applied first, so the values set below take the place of
            // any it set for the same keys.
            base.OnWebRender((object)config);

            // Add a wrapper around "Data" to preserve the JSON object on the client in its 
            // original type. For example, the P/Invoke returns Int64 and Camera.Captured
            // returns a string, etc.
            config.className = "wisej.hybrid";
            config.wiredEvents = new WiredEvents();
            // These are the client events wired to the server. Only "event", "modal" and "async" have cases
            // in OnWebEvent; any other type reaches only the base handler.
            config.wiredEvents.Add("event(Data)", "modal(Data)", "async(Data)", "exception(Data)");
        }

        /// <summary>
        /// Gets the AppActions properties and methods.
        /// </summary>
        public static DeviceAppActions AppActions
        {
            // Every helper property goes through Instance, so each one returns the object held by
            // the current session's device.
            get
            {
                return Instance._actions;
            }
        }

        /// <summary>
        /// Gets the AppInfo properties and methods.
        /// </summary>
        public static DeviceAppInfo AppInfo
        {
            get
            {
                return Instance._appInfo;
            }
        }

        /// <summary>
        /// Gets the AppLinks properties and methods.
        /// </summary>
        public static DeviceAppLinks AppLinks
        {
            get
            {
                return Instance._appLinks;
            }
        }

        /// <summary>
        /// Gets the Authenticator properties and methods.
        /// </summary>
        public static DeviceAuthenticator Authenticator
        {
            get
            {
                return Instance._authenticator;
            }
        }

        /// <summary>
        /// Gets the Background properties and methods.
        /// </summary>
        public static DeviceBackground Background
        {
            get
            {
                return Instance._background;
            }
        }

        /// <summary>
        /// Gets the Border properties and methods.
        /// </summary>
        public static DeviceBorder Border
        {
            get
            {
                return Instance._border;
            }
        }

        /// <summary>
        /// Gets the BottomBar properties and methods.
        /// </summary>
        public static DeviceBottomBar BottomBar
        {
            get
            {
                return Instance._bottomBar;
            }
        }

        /// <summary>
        /// Gets the Browser properties and methods.
        /// </summary>
        public static DeviceBrowser Browser
        {
            get
            {
                return Instance._browser;
            }
        }

        /// <summary>
        /// Gets the Clipboard properties and methods.
        /// </summary>
        public static DeviceClipboard Clipboard
        {
            get
            {
                return Instance._clipboard;
            }
        }

        /// <summary>
        /// Gets the Contacts properties and methods.
        /// </summary>
        public static DeviceContacts Contacts
        {
            get
            {
                return Instance._contacts;
            }
        }

        /// <summary>
		/// Gets the Email properties and methods.
		/// </summary>
		public static DeviceEmail Email
        {
            get
            {
                return Instance._email;
            }
        }

        /// <summary>
		/// Gets the SMS properties and methods.
		/// </summary>
		public static DeviceSms Sms
        {
            get
            {
                return Instance._sms;
            }
        }

        /// <summary>
        /// Gets the Display properties and methods.
        /// </summary>
        public static DeviceDisplay Display
        {
            get
            {
                return Instance._display;
            }
        }

        /// <summary>
        /// Gets the FileSystem properties and methods.
        /// </summary>
        public static DeviceFileSystem FileSystem
        {
            get
            {
                return Instance._fileSystem;
            }
        }

        /// <summary>
        /// Gets the Flashlight properties and methods.
        /// </summary>
        public static DeviceFlashlight Flashlight
        {
            get
            {
                return Instance._flashlight;
            }
        }

        /// <summary>
        /// Gets the Geolocation properties and methods.
        /// </summary>
        public static DeviceGeolocation Geolocation
        {
            get
            {
                return Instance._geolocation;
            }
        }

        /// <summary>
        /// Gets the HapticFeedback properties and methods.
        /// </summary>
        public static DeviceHapticFeedback HapticFeedback
        {
            get
            {
                return Instance._hapticFeedback;
            }
        }

        /// <summary>
        /// Gets the Launcher properties and methods.
        /// </summary>
        public static DeviceLauncher Launcher
        {
            get
            {
                return Instance._launcher;
            }
        }

        /// <summary>
        /// Gets the Lifecycle properties and methods.
        /// </summary>
        public static DeviceLifecycle Lifecycle
        {
            get
            {
                return Instance._lifecycle;
            }
        }

        /// <summary>
        /// Gets the LocalNotification properties and methods.
        /// </summary>
        public static DeviceLocalNotification LocalNotification
        {
            get
            {
                return Instance._localNotification;
            }
        }

        /// <summary>
        /// Gets the Logs properties and methods.
        /// </summary>
        public static DeviceLogs Logs
        {
            get
            {
                return Instance._logs;
            }
        }

        /// <summary>
        /// Gets the Map properties and methods.
        /// </summary>
        public static DeviceMap Map
        {
            get
            {
                return Instance._map;
            }
        }

        /// <summary>
        /// Gets the Media properties and methods.
        /// </summary>
        public static DeviceMedia Media
        {
            get
            {
                return Instance._media;
            }
        }

        /// <summary>
        /// Gets the MenuBar properties and methods.
        /// </summary>
        public static DeviceMenuBar MenuBar
        {
            get
            {
                return Instance._menuBar;
            }
        }

        /// <summary>
        /// Gets the Navigation properties and methods.
        /// </summary>
        public static DeviceNavigation Navigation
        {
            get
            {
                return Instance._navigation;
            }
        }

        /// <summary>
		/// Gets the Permissions properties and methods.
		/// </summary>
		public static DevicePermissions Permissions
        {
            get
            {
                return Instance._permissions;
            }
        }

        /// <summary>
        /// Gets the Popups properties and methods.
        /// </summary>
        public static DevicePopups Popups
        {
            get
            {
                return Instance._popups;
            }
        }

        /// <summary>
        /// Gets the Preferences properties and methods.
        /// </summary>
        public static DevicePreferences Preferences
        {
            get
            {
                return Instance._devicePreferences;
            }
        }

        /// <summary>
        /// Gets the Resources properties and methods.
        /// </summary>
        public static DeviceResources Resources
        {
            get
            {
                return Instance._deviceResources;
            }
        }

        /// <summary>
        /// Gets the Screen properties and methods.
        /// </summary>
        public static DeviceScreen Screen
        {
            get
            {
                return Instance._screen;
            }
        }

        /// <summary>
        /// Gets the SecureStorage properties and methods.
        /// </summary>
        public static DeviceSecureStorage SecureStorage
        {
            get
            {
                return Instance._deviceSecureStorage;
            }
        }

        /// <summary>
        /// Gets the Sensors properties and methods.
        /// </summary>
        public static DeviceSensors Sensors
        {
            get
            {
                return Instance._sensors;
            }
        }

        /// <summary>
        /// Gets the Sharing properties and methods.
        /// </summary>
        public static DeviceSharing Sharing
        {
            get
            {
                return Instance._sharing;
            }
        }

        /// <summary>
        /// Gets the Flyout properties and methods.
        /// </summary>
        public static DeviceFlyout Flyout
        {
            get
            {
                return Instance._flyout;
            }
        }

        /// <summary>
        /// Gets the TitleBar properties and methods.
        /// </summary>
        public static DeviceTitleBar TitleBar
        {
            get
            {
                return Instance._titleBar;
            }
        }

        /// <summary>
        /// Gets the Speech properties and methods.
        /// </summary>
        public static DeviceSpeech Speech
        {
            get
            {
                return Instance._speech;
            }
        }

        /// <summary>
        /// Gets the StatusBar properties and methods.
        /// </summary>
        public static DeviceStatusBar StatusBar
        {
            get
            {
                return Instance._topBar;
            }
        }

        /// <summary>
        /// Gets the TabBar properties and methods.
        /// </summary>
        public static DeviceTabBar TabBar
        {
            get
            {
                return Instance._tabBar;
            }
        }

        /// <summary>
        /// Gets the Theme properties and methods.
        /// </summary>
        public static DeviceTheme Theme
        {
            get
            {
                return Instance._theme;
            }
        }

        /// <summary>
        /// Gets the Toolbar properties and methods.
        /// </summary>
        public static DeviceToolbar Toolbar
        {
            get
            {
                return Instance._toolbar;
            }
        }

        /// <summary>
        /// Gets the Vibration properties and methods.
        /// </summary>
        public static DeviceVibration Vibration
        {
            get
            {
                return Instance._vibration;
            }
        }

        /// <summary>
        /// Gets the Windows properties and methods.
        /// </summary>
        public static DeviceWindows Windows
        {
            get
            {
                return Instance._windows;
            }
        }
    }
}
