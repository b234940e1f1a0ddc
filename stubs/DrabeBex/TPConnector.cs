// Plain stand-in for the TodoPago payment SDK (DrabeBex): no payment gateway is reached, every authorization request is answered as not accepted.
using System;
using System.Collections.Generic;
using DrabeBex.Model;

namespace DrabeBex
{
    public class TPConnector
    {
        public TPConnector(string ambiente, Dictionary<string, string> variables)
        {
        }

        public User getCredentials(User user)
        {
            if (user == null) throw new Exceptions.EmptyFieldException("user");
            return user;
        }

        public void setAuthorize(string apiKey)
        {
        }

        public Dictionary<string, object> SendAuthorizeRequest(Dictionary<string, string> args, Dictionary<string, string> opts)
        {
            if (args == null || opts == null) throw new Exceptions.EmptyFieldException("args");
            return NoDisponible();
        }

        public Dictionary<string, object> GetAuthorizeAnswer(Dictionary<string, string> args)
        {
            if (args == null) throw new Exceptions.EmptyFieldException("args");
            return NoDisponible();
        }

        private static Dictionary<string, object> NoDisponible()
        {
            return new Dictionary<string, object>
            {
                { "StatusCode", 0 },
                { "StatusMessage", "Payment gateway not available" },
                { "RequestKey", string.Empty },
                { "PublicRequestKey", string.Empty }
            };
        }
    }
}
