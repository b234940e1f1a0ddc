/*
 * Single record returned by IBrarilinService.GetSelectSql for one idcliente, with three required
 * fields and three optional contact strings.
 */
using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.Brarilin
{
    public class SelectSqlModelDTO
    {
        [Required(ErrorMessage = "el campo 'idcliente' es requerido")]
        public int idcliente { get; set; }

        [Required(ErrorMessage = "el campo 'razonsocial' es requerido")]
        public string razonsocial { get; set; }

        [Required(ErrorMessage = "el campo 'cuit' es requerido")]
        public string cuit { get; set; }

        /// <summary>
        /// direccion, telefono and mail are nullable and carry no attribute, so a record can omit
        /// any of them.
        /// </summary>
        public string? direccion { get; set; }

        public string? telefono { get; set; }

        public string? mail { get; set; }
    }
}
