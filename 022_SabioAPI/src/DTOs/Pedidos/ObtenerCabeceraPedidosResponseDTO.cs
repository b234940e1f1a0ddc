/*
 * List of PedidoDTO headers; unlike most list responses here, Pedidos is not initialised and is
 * null until set.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Pedidos
{
    public class ObtenerCabeceraPedidosResponseDTO : ResponseModelDTO
    {
        public List<PedidoDTO> Pedidos { get; set; }
    }
}
