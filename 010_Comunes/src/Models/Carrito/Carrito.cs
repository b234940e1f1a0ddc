/*
 * Shapes cart lines and the response that returns them; ObtenerCarritoResponseDTO adds a list of
 * CarritoDTO to the fields it inherits from ResponseModelDTO.
 */
using System;
using System.Collections.Generic;

namespace Comunes.Models.Carrito
{
    public class CarritoDTO
    {
        public string CodArt { get; set; }
        public string Descripcion { get; set; }
        public DateTime Fecha { get; set; }
        public int Cantidad { get; set; }
        public decimal Costo { get; set; }
        /// <summary>
        /// Subtotal is stored, not computed; nothing here ties it to Cantidad times Costo.
        /// </summary>
        public decimal Subtotal { get; set; }
    }
    public class ObtenerCarritoResponseDTO : NetStandard.Comunes.Models.ResponseModelDTO
    {
        /// <summary>
        /// Not initialized, so a new response has a null Carrito until one is assigned.
        /// </summary>
        public List<CarritoDTO> Carrito { get; set; }
    }
}
