/*
 * Plain holder for ClaveActual and ClaveNueva alongside Alias, NombreOMail and TipoUsuario;
 * despite importing DataAnnotations it declares no validation attributes.
 */
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.Cuentas
{
    public class CambioClaveModel
    {
        public string Alias { get; set; }
        public string NombreOMail { get; set; }
        public int TipoUsuario { get; set; }
        public string ClaveActual { get; set; }
        public string ClaveNueva { get; set; }
    }
}
