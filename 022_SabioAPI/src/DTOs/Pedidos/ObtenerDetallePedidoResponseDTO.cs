/*
 * Response of IPedidosService.ObtenerDetallePedidoAsync; the line list starts empty.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Pedidos
{
    public class ObtenerDetallePedidoResponseDTO : ResponseModelDTO
    {
        public List<DetallePedidoDTO> DetallePedido { get; set; } = [];
    }
}
