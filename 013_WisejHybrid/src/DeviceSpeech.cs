using System.Runtime.CompilerServices;
using Wisej.Hybrid.Shared.Notification;
using Wisej.Hybrid.Shared.Speech;
using Wisej.Web;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Converts text to speech and receives speech input so the device can be controlled by voice commands.
	/// </summary>
	[ApiCategory("Speech")]
	public class DeviceSpeech
	{
		/// <summary>
		/// Pronounces the specified text using the default options.
		/// </summary>
		public void Speak(string text, SpeechOptions options = null)
		{
			// Options are serialized to JSON even when null and passed along with the text;
			// nothing is returned or awaited.
			var value = JSON.Stringify(options, false);

			Device.PostMessage("speech", "speak", text, value);
		}
	}
}
