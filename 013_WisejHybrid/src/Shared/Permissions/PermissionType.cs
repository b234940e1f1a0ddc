namespace Wisej.Hybrid.Shared.Permissions
{
    /// <summary>
    /// Represents the supported permission whose status can be checked or requested.
    /// </summary>
    [ApiCategory("Permissions")]
    public enum PermissionType
    {
        /// <summary>
        /// Requests permission to read the calendar.
        /// </summary>
        CalendarRead,
            
        /// <summary>
        /// Requests permission to read and write to the calendar.
        /// </summary>
        CalendarWrite,
            
        /// <summary>
        /// Requests permission to use the camera.
        /// </summary>
        Camera,
            
        /// <summary>
        /// Requests permission to read the contacts.
        /// </summary>
        ContactsRead,
            
        /// <summary>
        /// Requests permission to read and write to the contacts.
        /// </summary>
        ContactsWrite,
            
        /// <summary>
        /// Requests permission to use the flashlight.
        /// </summary>
        Flashlight,
            
        /// <summary>
        /// Requests permission to use the GPS when app is in foreground.
        /// </summary>
        LocationWhenInUse,
            
        /// <summary>
        /// Requests permission to use the GPS whether the app is in foreground or background.
        /// </summary>
        LocationAlways,
            
        /// <summary>
        /// Requests permission to access the app's media gallery.
        /// </summary>
        Media,
            
        /// <summary>
        /// Requests permission to access the microphone.
        /// </summary>
        Microphone,
            
        /// <summary>
        /// Requests permission to call phone numbers.
        /// </summary>
        Phone,
            
        /// <summary>
        /// Requests permission to access photos.
        /// </summary>
        Photos,
            
        /// <summary>
        /// Requests permission to access the reminders.
        /// </summary>
        Reminders,
            
        /// <summary>
        /// Requests permission to access the onboard sensors of the device.
        /// </summary>
        Sensors,
            
        /// <summary>
        /// Requests permission to read text messages from text message storage (for example inbox).
        /// Will not be able to read from external services like WhatsApp.
        /// </summary>
        Sms,
            
        /// <summary>
        /// Requests permission to use speech recognition.
        /// </summary>
        Speech,
            
        /// <summary>
        /// Requests permission to read from external storage.
        /// </summary>
        StorageRead,
            
        /// <summary>
        /// Requests permission to write to external storage.
        /// </summary>
        StorageWrite,
    }
}
