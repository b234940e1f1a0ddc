/*
 * Holds an access token, a refresh token and their issue time, and derives the expiry time from
 * the issue time plus a lifetime in seconds.
 */
using System;

namespace Comunes.MailUtils
{
    public class TokenData
    {
        public string TokenType { get; set; } = "JSON";
        public string AccessInfo { get; set; }
        public string AccessToken { get; set; }
        public string RefreshToken { get; set; }
        public DateTime Issued { get; set; }
        public long ExpiresInSeconds { get; set; }

        public DateTime ExpirationDate
        {
            get
            {
                // For example, a lifetime of 3600 gives an expiry one hour after Issued, and zero
                // gives Issued itself.
                return Issued.AddSeconds(ExpiresInSeconds);
            }
        }

    }
}
