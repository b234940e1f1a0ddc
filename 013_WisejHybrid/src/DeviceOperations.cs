using System;
using System.Collections.Generic;
using System.IO;
using Newtonsoft.Json;
using Wisej.Hybrid.Shared.Communication;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the Contacts database in the device.
	/// </summary>
	[ApiCategory("Communication")]
	public class DeviceContacts
	{
		/// <summary>
		/// Shows the contact picker view in the device allowing the user to pick a contact.
		/// </summary>
		/// <returns></returns>
		public Shared.Communication.Contact Pick()
		{
			// Waits for the device's reply; response.Data must hold the picked contact as JSON
			// text.
			var response = Device.PostModalMessage("contacts", "pickContact");
			return JsonConvert.DeserializeObject<Shared.Communication.Contact>(response.Data);
		}

		/// <summary>
		/// Gets the contacts from the device.
		/// </summary>
		/// <returns></returns>
		public Shared.Communication.Contact[] GetAll()
		{
			// The device returns the whole contact list as one JSON array in response.Data.
			var response = Device.PostModalMessage("contacts", "getAll");
			return JsonConvert.DeserializeObject<Shared.Communication.Contact[]>(response.Data);
		}
	}

	/// <summary>
	/// Provides access to the email functionalities of the device.
	/// </summary>
	[ApiCategory("Communication")]
	public class DeviceEmail
	{
		/// <summary>
		/// Gets true if the device supports editing an email.
		/// </summary>
		public bool IsComposeSupported => Device.Info.Email.IsComposeSupported;

		/// <summary>
		/// Opens a window in the device to edit an email message.
		/// </summary>
		/// <param name="email">EmailMessage model with prefilled fields.</param>
		/// <param name="attachments">Optional dictionary of streams to attach to the message.</param>
		public void Compose(EmailMessage email, Dictionary<string, Stream> attachments = null)
		{
			// convert the attachments.
			var jsonAttachments = new Dictionary<string, string>();
			// A null dictionary still sends an empty JSON object, so the device always receives a
			// files argument.
			if (attachments != null)
			{
				foreach (var item in attachments)
				{
					// Only the file name is kept, so directory parts of the key never reach the
					// device.
					var file = Path.GetFileName(item.Key);
					using var ms = new MemoryStream();
					// Copies from each stream's current position to its end; the stream is neither
					// rewound nor disposed here.
					item.Value.CopyTo(ms);
					// The base64 content is the key and the file name the value, so two
					// attachments with identical bytes make Add throw an ArgumentException.
					jsonAttachments.Add(Convert.ToBase64String(ms.ToArray()), file);
				}
			}

			// convert the email model to a json string.
			var jsonEmail = JsonConvert.SerializeObject(email);

			// convert the attachments dictionary to a json string.
			var jsonFiles = JsonConvert.SerializeObject(jsonAttachments);

			// Arguments go in a fixed order, message first and attachments second.
			Device.PostModalMessage("email", "compose", jsonEmail, jsonFiles);
		}
	}

	/// <summary>
	/// Provides access to the SMS functionalities of the device.
	/// </summary>
	[ApiCategory("Communication")]
	public class DeviceSms
	{
		/// <summary>
		/// Gets true if the device supports composing an SMS message.
		/// </summary>
		public bool IsComposeSupported => Device.Info.Sms.IsComposeSupported;

		/// <summary>
		/// Opens a window in the device to edit an SMS message.
		/// </summary>
		/// <param name="sms">SmsMessage model with prefilled fields.</param>
		public void Compose(SmsMessage sms)
		{
			// convert the sms model to a json string.
			var jsonSms = JsonConvert.SerializeObject(sms);

			// The SMS model is the only argument; there are no attachments for text messages.
			Device.PostModalMessage("sms", "compose", jsonSms);
		}
	}
}
