/*
 * Contract for reading all article locations asynchronously.
 */
using SabioAPI.DTOs.UbicacionesArticulos;

namespace SabioAPI.Interfaces
{
	public interface IUbicacionesArticulosService
	{
		Task<ObtenerUbicacionesArticulosResponseDTO> ObtenerUbicacionesArticulosAsync();
	}
}
