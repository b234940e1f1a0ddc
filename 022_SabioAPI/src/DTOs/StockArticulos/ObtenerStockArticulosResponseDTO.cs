/*
 * Response of IStockArticulosService.ConsultarArticulosXPosicionAsync, holding an initially empty
 * list of code, description and quantity rows.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.StockArticulos
{
    public class ObtenerStockArticulosResponseDTO : ResponseModelDTO
    {
        public List<StockArticulosResponseDTO> StockArticulos { get; set; } = [];
    }

    public class StockArticulosResponseDTO
    {
        public string? codigo { get; set; }
        public string? descripcion { get; set; }
        /// <summary>
        /// cantidad is a non-nullable int, so it reads 0 when it is not set.
        /// </summary>
        public int cantidad { get; set; }
    }
}
