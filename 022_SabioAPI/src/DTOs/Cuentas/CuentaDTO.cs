/*
 * Account record that ICuentasService reads, registers and modifies, and that
 * ObtenerCuentasResponseDTO returns in a list. Every field except NUMINT carries a Required
 * message.
 */
using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.Cuentas
{
    public class CuentaDTO
    {
        /// <summary>
        /// NUMINT has no Required attribute, so a CuentaDTO can be sent without it.
        /// </summary>
        public int NUMINT { get; set; }
        [Required(ErrorMessage = "El campo 'nom_tipo' es requerido")]
        public string NOM_TIPO { get; set; }
        /// <summary>
        /// TIPO is nullable, so Required can reject a missing value; a plain int would default to 0
        /// and pass.
        /// </summary>
        [Required(ErrorMessage = "El campo 'tipo' es requerido")]
        public int? TIPO { get; set; }
        [Required(ErrorMessage = "El campo 'nombre' es requerido")]
        public string NOMBRE { get; set; }
        [Required(ErrorMessage = "El campo 'zona' es requerido")]
        public string ZONA { get; set; }
        [Required(ErrorMessage = "El campo 'locali' es requerido")]
        public string LOCALI { get; set; }
        [Required(ErrorMessage = "El campo 'activi' es requerido")]
        public string ACTIVI { get; set; }
        [Required(ErrorMessage = "El campo 'regiva' es requerido")]
        public string REGIVA { get; set; }
    }
}
