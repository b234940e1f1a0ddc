/*
 * Contract for listing article stock at a position given as a string.
 */
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.StockArticulos;

namespace SabioAPI.Interfaces
{
    public interface IStockArticulosService
    {
        Task<ObtenerStockArticulosResponseDTO> ConsultarArticulosXPosicionAsync(string posicion);
    }
}
