/*
 * Wraps one AprovisionDTO for IAprovisionamientoService.AprovisionarAsync and inherits Success and
 * Errors from ResponseModelDTO.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.AprovisionamientoStock
{
	public class EnviarAprovisionamientoRequestDTO : ResponseModelDTO
	{
		public AprovisionDTO aprovision { get; set; }
	}
}
