/*
 * Contract for submitting an EnviarAprovisionamientoRequestDTO and getting back a plain
 * ResponseModelDTO asynchronously.
 */
using SabioAPI.DTOs.AprovisionamientoStock;
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.Interfaces
{
	public interface IAprovisionamientoService
	{
		Task<ResponseModelDTO> AprovisionarAsync(EnviarAprovisionamientoRequestDTO dto);
	}
}
