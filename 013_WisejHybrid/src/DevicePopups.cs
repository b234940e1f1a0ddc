using Wisej.Hybrid.Shared.Communication;
using Wisej.Hybrid.Shared;
using Wisej.Hybrid.Shared.Core;
using Newtonsoft.Json;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Native alerts, action sheets and prompts shown by the host.
    /// </summary>
    [ApiCategory(ApiCategory.UI)]
    public class DevicePopups
    {
        /// <summary>
        /// Displays an alert to the user.
        /// </summary>
        /// <param name="title">Alert title.</param>
        /// <param name="message">Alert message.</param>
        public void DisplayAlert(string title, string message, string cancel = "Cancel")
        {
            // Fire-and-forget: returns before the user dismisses the alert.
            Device.PostMessage("popup", "displayAlert", title, message, cancel);
        }

        /// <summary>
        /// Display a native action sheet.
        /// </summary>
        /// <param name="title">Title.</param>
        /// <param name="cancel">Cancel button text.</param>
        /// <param name="destruction">Destructive button text.</param>
        /// <param name="direction">Element order direction.</param>
        /// <param name="buttons">Buttons. The direction of the array elements doesn't depend on flowDirection.</param>
        public string DisplayActionSheet(string title, string cancel, string destruction, FlowDirection direction, string[] buttons)
        {
            // The button labels go as one JSON array string, kept in the given order regardless of
            // direction.
            var jsonButtons = JsonConvert.SerializeObject(buttons);
            // The direction is sent as its integer value, so host and server must share the enum
            // numbering.
            var response = Device.PostModalMessage("popup", "displayActionSheet", title, cancel, destruction, (int)direction, jsonButtons);
            // Returns the text the host reports for the chosen button.
            return response.Data;
        }

        /// <summary>
        /// Displays a native prompt to the user.
        /// </summary>
        /// <param name="title">Prompt title.</param>
        /// <param name="message">Prompt message.</param>
        /// <param name="accept">Accept button text. Default is "OK".</param>
        /// <param name="cancel">Cancel button text. Default is "Cancel".</param>
        /// <param name="placeholder">Prompt placeholder. Default is null.</param>
        /// <param name="maxLength">Prompt maximum length. Default is -1 (not limited in length).</param>
        /// <param name="keyboard">Prompt keyboard type.</param>
        /// <param name="initialValue">Initial value of the prompt text.</param>
        public string DisplayPrompt(
            string title, string message, string accept = "OK", string cancel = "Cancel",
            string placeholder = null, int maxLength = -1, Keyboard keyboard = null, string initialValue = "")
        {
            var jsonKeyboard = JsonConvert.SerializeObject(keyboard);
            // The keyboard object itself is passed here, not the jsonKeyboard string computed
            // above.
            var response = Device.PostModalMessage("popup", "displayPrompt", title, message, accept, cancel, placeholder, maxLength, keyboard, initialValue);
            // The reply is the entered text as reported by the host.
            return response.Data;
        }
    }
}
