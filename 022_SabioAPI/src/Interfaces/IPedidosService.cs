/*
 * Pedido operations that mix async reads of headers, lines and checks with synchronous calls. The
 * synchronous calls change line or header state, cancel taken lines and list serials. Each call
 * identifies a pedido by integer id or works on DetallePedidoDTO lines.
 */
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Pedidos;

namespace SabioAPI.Interfaces
{
    public interface IPedidosService
    {
        Task<ObtenerCabeceraPedidosResponseDTO> ObtenerCabeceraPedidosAsync();
        Task<ResponseModelDTO> CheckearPedidoAsync(int pedidoID);
        /// <summary>
        /// specialState defaults to 0 when omitted.
        /// </summary>
        ResponseModelDTO CambiarEstadoLinea(DetallePedidoDTO lineaPreparada, int specialState = 0);
        Task<ObtenerDetallePedidoResponseDTO> ObtenerDetallePedidoAsync(int pedidoID);
		ObtenerSerialesResponseDTO ObtenerSeriales(int pedidoID);
		ResponseModelDTO CambioEstadoCabecera(int pedidoid);
		/// <summary>
		/// Takes a batch of lines, whereas CambiarEstadoLinea handles one line at a time.
		/// </summary>
		ResponseModelDTO CancelarLineasTomadas(List<DetallePedidoDTO> lineasCanceladas);
	}
}
