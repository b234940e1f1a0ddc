/*
 * Numbered deposit record: Numero carries the Finder marker, and both properties carry display
 * labels.
 */
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models
{
    public class DepositoModel
    {
        [Display(Name = "Numero")]
        [Finder]
        public short Numero { get; set; }

        [Display(Name = "Nombre")]
        public string? Nombre { get; set; }
    }
}
