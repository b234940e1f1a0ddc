/*
 * Extension methods that read the custom Alias and User claims from a ClaimsPrincipal through
 * FindFirstValue, which yields null when the claim is absent.
 */
using System.Security.Claims;

namespace SabioAPI.Extensions
{
	public static class ClaimsPrincipalExtensions
	{
		public static string? GetAlias(this ClaimsPrincipal principal)
		{
			return principal.FindFirstValue("Alias");
		}

		public static string? GetUser(this ClaimsPrincipal principal)
		{
			return principal.FindFirstValue("User");
		}
	}
}
