using System;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.ZENRIVEX
{
    /// <summary>
    /// One line of the B2B cart as the cart page lists it; Eliminar is the row's delete button,
    /// whose Name the page acts on.
    /// </summary>
    public class CarritoModel
    {
        [Display(Name = "Fecha")]
        public DateTime Fecha { get; set; }

        [Display(Name = "Artículo")]
        public string CodArt { get; set; }

        [Display(Name = "Descripción")]
        public string Descripcion { get; set; }

        [Display(Name = "Cantidad")]
        public int Cantid { get; set; }

        [Display(Name = "Costo")]
        public decimal Costo { get; set; }

        [Display(Name = "Subtotal")]
        public decimal Subtotal { get; set; }

        public ButtonModel Eliminar { get; set; } = new ButtonModel { Name = "btnEliminar", Text = "Eliminar", ToolTip = "Quitar del carrito" };
    }

    /// <summary>
    /// Filter of the order panel's catalogue: the text searched in the description.
    /// </summary>
    public class CatalogoFilter
    {
        [Display(Name = "Descripción")]
        public string Descripcion { get; set; }
    }
}
