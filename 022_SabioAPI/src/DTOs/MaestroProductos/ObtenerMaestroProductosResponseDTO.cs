/*
 * Response of IMaestroProductosService.ObtenerMaestroProductosAsync; the product list starts
 * empty.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.MaestroProductos
{
    public class ObtenerMaestroProductosResponseDTO : ResponseModelDTO
    {
        public List<MaestroProductosDTO> MaestroProductos { get; set; } = [];
    }
}
