/*
 * Response of IPedidosService.ObtenerSeriales; the serial list starts empty.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Pedidos
{
	public class ObtenerSerialesResponseDTO : ResponseModelDTO
	{
		public List<SerialDTO> Seriales { get; set; } = [];
	}
}
