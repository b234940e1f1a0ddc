/*
 * Contract for reading the product master; callers that omit the arguments get conPaginacion false
 * and page 1.
 */
using SabioAPI.DTOs.MaestroProductos;

namespace SabioAPI.Interfaces
{
	public interface IMaestroProductosService
	{
		Task<ObtenerMaestroProductosResponseDTO> ObtenerMaestroProductosAsync(bool conPaginacion = false, int page = 1);
	}
}
