using System;
using System.Collections.Generic;

namespace Wisej.Hybrid.Shared.Authenticator
{
    /// <summary>
    /// Defines the API that callauth:// url arguments.
    /// </summary>
    [ApiCategory("Authentication")]
    public interface IWebAuthenticatorResponseDecoder
    {
        /// <summary>
        /// Converts the Uri to an IDictionary.
        /// </summary>
        IDictionary<string, string> DecodeResponse(Uri uri);
    }
}
