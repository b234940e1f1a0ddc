/*
 * Login form models. With AllowEmptyStrings false, a null, empty or whitespace-only user name or
 * password fails validation with the message shown. LoginViewModel also carries Alias, empty by
 * default, and LoginType, which defaults to "L". LoginAdminModel holds only the two credentials.
 */
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.ViewModels
{
    public class LoginViewModel
    {
        [Required(AllowEmptyStrings = false,  ErrorMessage = "Por favor ingrese un usuario")]
        public string UserName { get; set; }
        [Required(AllowEmptyStrings = false,  ErrorMessage = "Por favor ingrese su Contraseña")]
        public string Password { get; set; }
        public string Alias { get; set; } = string.Empty;
        public string LoginType { get; set; } = "L";    
    }
    public class LoginAdminModel
    {
        [Required(AllowEmptyStrings = false, ErrorMessage = "Por favor ingrese un usuario")]
        public string UserName { get; set; }
        [Required(AllowEmptyStrings = false, ErrorMessage = "Por favor ingrese su Contraseña")]
        public string Password { get; set; }
    }
}
