/*
 * Row returned in a list by IBrarilinService.GetSelectSql3. It combines the integer fields numero,
 * idcliente and bultos from the other row types with an integer comprobante and three strings, and
 * every field carries a Required message.
 */
using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.Brarilin
{
    public class SelectSql3ModelDTO
    {
        [Required(ErrorMessage = "el campo 'numero' es requerido")]
        public int numero { get; set; }

        [Required(ErrorMessage = "el campo 'idcliente' es requerido")]
        public int idcliente { get; set; }

        [Required(ErrorMessage = "el campo 'comprobante' es requerido")]
        public int comprobante { get; set; }

        [Required(ErrorMessage = "el campo 'bultos' es requerido")]
        public int bultos { get; set; }

        /// <summary>
        /// nrocomprobante is a string kept apart from the integer comprobante above, so both have
        /// to be filled.
        /// </summary>
        [Required(ErrorMessage = "el campo 'nrocomprobante' es requerido")]
        public string nrocomprobante { get; set; }

        [Required(ErrorMessage = "el campo 'id_repart' es requerido")]
        public string id_repart { get; set; }

        [Required(ErrorMessage = "el campo 'repartidor' es requerido")] 
        public string repartidor { get; set; }
    }
}
