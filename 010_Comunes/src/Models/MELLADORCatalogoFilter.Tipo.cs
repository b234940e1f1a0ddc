using System.ComponentModel.DataAnnotations;

namespace Comunes.Models
{
    public partial class MELLADORCatalogoFilter
    {
        /// <summary>
        /// Product type picked in the catalogue; null means no filter on it.
        /// </summary>
        [Display(Name = "Tipo")]
        [Finder]
        public int? Tipo { get; set; }
    }
}
