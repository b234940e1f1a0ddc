/*
 * Contract for reading the barcode configuration list asynchronously.
 */
using SabioAPI.DTOs.ConfigCodigosBarra;

namespace SabioAPI.Interfaces
{
	public interface IBarcodesConfigService
	{
		Task<ObtenerConfigCodigosBarraResponseDTO> ObtenerConfigDeCodBarAsync();
	}
}
