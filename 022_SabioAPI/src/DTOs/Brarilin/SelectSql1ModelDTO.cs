/*
 * Row of two required integers, idcliente and bultos, which ObtenerSelectSql1ResponseDTO returns
 * in a list for IBrarilinService.GetSelectSql1.
 */
using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.Brarilin
{
    public class SelectSql1ModelDTO
    {
        [Required(ErrorMessage = "el campo 'idcliente' es requerido")]
        public int idcliente { get; set; }

        [Required(ErrorMessage = "el campo 'bultos' es requerido")]
        public int bultos { get; set; }
    }
}
