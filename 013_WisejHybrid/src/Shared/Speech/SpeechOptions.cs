namespace Wisej.Hybrid.Shared.Speech
{
	/// <summary>
	/// Provides the options to use when speaking text, such as volume, pitch and locale.
	/// </summary>
	[ApiCategory("Speech")]
	public class SpeechOptions
	{
		/// <summary>
		/// Gets or sets the locale to use when speaking the text.
		/// </summary>
		public Locale Locale { get; set; }

		/// <summary>
		/// Gets or sets the pitch to use when speaking the text. Ranges from 0.0 (lowest) to 2.0 (highest). NOT SUPPORTED ON IOS
		/// </summary>
		public float? Pitch { get; set; }

		/// <summary>
		/// Gets or sets the volume to use when speaking the text. Ranges from 0.0 (lowest) to 1.0 (highest).
		/// </summary>
		public float? Volume { get; set; }
	}
}
