/*
 * Product response whose ListaProductos starts as an empty list; TotalCount is set separately and
 * need not equal that list's Count.
 */
using Comunes.Models.Stock;
using System.Collections.Generic;

namespace Comunes.Models.Stock.StockDtos
{
    public class ProductoResponseDTO : NetStandard.Comunes.Models.ResponseModelDTO
    {
        public int TotalCount { get; set; }
        public List<Producto> ListaProductos { get; set; } = new List<Producto>();
    }
}
