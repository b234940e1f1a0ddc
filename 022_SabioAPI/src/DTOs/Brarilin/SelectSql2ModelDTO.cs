/*
 * Row of two required integers, numero and bultos, which ObtenerSelectSql2ResponseDTO returns in a
 * list for IBrarilinService.GetSelectSql2.
 */
using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.Brarilin
{
    public class SelectSql2ModelDTO
    {
        [Required(ErrorMessage = "el campo 'numero' es requerido")]
        public int numero { get; set; }

        [Required(ErrorMessage = "el campo 'bultos' es requerido")]
        public int bultos { get; set; }
    }
}
