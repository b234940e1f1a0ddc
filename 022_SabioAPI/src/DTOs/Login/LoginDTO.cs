/*
 * Credentials passed to ILoginService.Login; all four fields are Required, and TIPOUSUARIO is a
 * plain int, not the TipoUsuario enum.
 */
using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.Login
{
    public class LoginDTO
    {
        [Required]
        public string NOMBRE { get; set; }
        [Required]
        public string CLAVE { get; set; }
        [Required]
        public string ALIAS { get; set; }
        [Required]
        public int TIPOUSUARIO { get; set; }
    }
}
