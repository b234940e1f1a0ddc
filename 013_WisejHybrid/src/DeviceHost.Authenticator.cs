/*
 * Runs web authentication on the device: the options go out as JSON in a modal "authenticator"
 * message, and the reply's Data is deserialized into the returned result.
 */
namespace Wisej.Hybrid
{
    using Wisej.Hybrid.Core;
    using Wisej.Hybrid.Shared.Authenticator;

    /// <summary>
    /// Manages the device authenticator.
    /// </summary>
    [ApiCategory("Authentication")]
    public class DeviceAuthenticator
    {
        public WebAuthenticatorResult Authenticate(WebAuthenticatorOptions options)
        {
            var data = Newtonsoft.Json.JsonConvert.SerializeObject(options);
            var response = Device.PostModalMessage("authenticator", "authenticate", data);
            return Newtonsoft.Json.JsonConvert.DeserializeObject<WebAuthenticatorResult>(response.Data);
        }
    }
}
