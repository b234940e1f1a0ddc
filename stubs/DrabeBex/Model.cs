// Plain stand-in for the TodoPago payment SDK (DrabeBex): the user object its connector takes and returns.
namespace DrabeBex.Model
{
    public class User
    {
        public User(string user, string password)
        {
        }

        public string getApiKey() { return string.Empty; }

        public string getMerchant() { return string.Empty; }
    }
}
