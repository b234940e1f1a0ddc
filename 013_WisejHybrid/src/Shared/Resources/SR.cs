using System;
using System.Resources;
using System.Text;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid.Shared.Resources
{
	/// <summary>
	/// Provided access to the embedded resource file.
	/// </summary>
	public class SR
	{
		/// <summary>
		/// Created lazily and shared by every caller. Creation is not synchronized, so concurrent
		/// first calls may each build a manager.
		/// </summary>
		private static ResourceManager resourceManager;

		/// <summary>
		/// Returns the value of the specified string table resource.
		/// </summary>
		public static string Get(string key, params object[] values)
		{
			// The resource base name is fixed rather than taken from the assembly name.
			var assemblyName = "Wisej.Hybrid";
			try
			{
				// The manager is built on first use only, and later calls reuse it.
				if (resourceManager == null)
					resourceManager = new System.Resources.ResourceManager(assemblyName + ".Resources", typeof(SR).Assembly);

				// A missing key yields null from GetString rather than an exception.
				var value = resourceManager.GetString(key);
				// With no values the text is returned unformatted, so literal braces in it are
				// kept as they are.
				if (values.Length > 0)
					value = string.Format(value, values);

				// Falls back to the key itself when no resource matches.
				return value ?? key;
			}

			catch (Exception ex)
			{
				// Errors such as a format mismatch between placeholders and values are logged
				// instead of thrown, and the key is returned.
				LogManager.Log(ex);
				return key;
			}
		}
	}
}
