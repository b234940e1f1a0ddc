/*
 * Catalog filter criteria. Cliente is a plain int, while Rubro, SubRubro and Marca are nullable
 * and can stay unset. The two bool flags start false. Rubro is the only Finder-tagged field.
 */
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models
{
    public partial class MELLADORCatalogoFilter
    {
        [Display(Name = "Cliente")]
        public int Cliente { get; set; }

        [Display(Name = "Rubro")]
        [Finder]
        public int? Rubro { get; set; }

        [Display(Name = "Subrubro")]
        public int? SubRubro { get; set; }

        [Display(Name = "Marca")]
        public int? Marca { get; set; }

        [Display(Name = "En Oferta")]
        public bool EnOferta { get; set; }

        [Display(Name = "En Liquidación")]
        public bool EnLiquidacion { get; set; }
    }
}
