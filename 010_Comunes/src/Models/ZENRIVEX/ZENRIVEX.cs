/*
 * Models for ZENRIVEX screens: a totals summary, a cart line, an order filter and a discount type
 * record, each a plain holder of settable properties.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.ZENRIVEX
{
    public class CatalogoResumen
    {
        [Display(Name = "Excento")]
        public decimal Excento { get; set; }
        [Display(Name = "Gravado")]
        public decimal Gravado { get; set; }
        [Display(Name = "IVA")]
        public decimal IVA { get; set; }
        [Display(Name = "Total")]
        public decimal Total { get; set; }
        /// <summary>
        /// Saldo is text while the other totals are decimal.
        /// </summary>
        [Display(Name = "Saldo")]
        public string Saldo { get; set; }
    }
    /// <summary>
    /// Same names and types as CarritoDTO, with DisplayName labels on CodArt, Descripcion and
    /// Cantidad only.
    /// </summary>
    public class ZENRIVEXCarritoModel
    {
        [DisplayName("Artículo")]
        public string CodArt { get; set; }
        [DisplayName("Descripción")]
        public string Descripcion { get; set; }
        public DateTime Fecha { get; set; }
        [DisplayName("Cantidad")]
        public int Cantidad { get; set; }
        public decimal Costo { get; set; }
        public decimal Subtotal { get; set; }
    }
    public class PedidosFarmaFilter
    {
        [DisplayName("Cliente")]
        [Dropdown]
        public int Cliente { get; set; } = 0;
        /// <summary>
        /// Desde and Hasta both read DateTime.Now at construction, so the default window spans only
        /// the moment of creation, unlike the 15 days of PedidosFilter.
        /// </summary>
        [DisplayName("Desde")]
        public DateTime Desde { get; set; } = DateTime.Now;
        [DisplayName("hasta")]
        public DateTime Hasta { get; set; } = DateTime.Now;
        [DisplayName("Estado")]
        [Dropdown]
        public int Estado { get; set; } = 0;
    }
    /// <summary>
    /// Strings start as string.Empty rather than null; the four bool? fields can be null, which
    /// stays distinct from false.
    /// </summary>
    public class TipoDescuentoDTO
    {
        public short Numero { get; set; }
        public string Nombre { get; set; } = string.Empty;
        public string Descri { get; set; } = string.Empty;
        public string Color { get; set; } = string.Empty;
        public bool? Desact { get; set; }
        public bool? Engrupo { get; set; }
        public bool? Ctrvig { get; set; }
        public bool? Sumcob { get; set; }
    }
}
