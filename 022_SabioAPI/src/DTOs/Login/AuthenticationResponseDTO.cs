/*
 * Result of ILoginService.Login. It inherits Success and Errors and adds a Token with its
 * Expiration time, the integer business, user, client and deposit ids, and the strings
 * nombreUsuario, empresa, apiVersion and basedatos.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Login
{
    public class AuthenticationResponseDTO : ResponseModelDTO
    {
        public string Token { get; set; }
        public DateTime Expiration { get; set; }
        public int businessId { get; set; }
        public int userId { get; set; }
        public int clientId { get; set; }
        public int depositId { get; set; }
        public string nombreUsuario { get; set; }
		public string empresa { get; set; }
		public string apiVersion { get; set; }
		public string basedatos { get; set; }
	}
}
