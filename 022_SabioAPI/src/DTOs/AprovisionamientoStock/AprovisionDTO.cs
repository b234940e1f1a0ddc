/*
 * Carries a start and end location number and a LecturaDTO holding the articles, each marked
 * Required with a Spanish error message, and travels inside EnviarAprovisionamientoRequestDTO.
 */
using SabioAPI.DTOs.Lecturas;
using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.AprovisionamientoStock
{
    public class AprovisionDTO
    {
        [Required(ErrorMessage = "El campo 'ubicacioninicial' es requerido")]
        public int ubicacionInicial { get; set; }

        [Required(ErrorMessage = "El campo 'ubicacionfinal' es requerido")]
        public int ubicacionFinal { get; set; }

        [Required(ErrorMessage = "El campo 'articulos' es requerido")] 
        public LecturaDTO articulos { get; set; }
    }
}
