/*
 * Session state of the signed-in user: alias, login type, identity, flags, token, user id and API
 * URL. Every string starts empty except LoginType, which starts as "L". Both flags start false, so
 * a new instance reads as not authenticated.
 */
namespace Comunes.Models
{
    public class UserState
    {
        public string Alias { get; set; } = string.Empty;
        public string LoginType { get; set; } = "L";
        public string Name { get; set; } = string.Empty;
        public string Email { get; set; } = string.Empty;
        public string FullName { get; set; } = string.Empty;
        public bool IsAuthenticated { get; set; } = false;
        public bool IsAdministrator { get; set; } = false;
        public string Password { get; set; } = string.Empty;
        public string Token { get; set; } = string.Empty;
        public int UserId { get; set; } = 0;
        public string ApiUrl { get; set; } = string.Empty;
    }
}
