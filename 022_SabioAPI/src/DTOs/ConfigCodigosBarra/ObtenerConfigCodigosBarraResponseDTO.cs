/*
 * Response of IBarcodesConfigService.ObtenerConfigDeCodBarAsync; the list of configurations starts
 * empty.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.ConfigCodigosBarra
{
    public class ObtenerConfigCodigosBarraResponseDTO : ResponseModelDTO
	{
		public List<ConfigCodigosBarraDTO> ConfigCodigosBarra { get; set; } = new List<ConfigCodigosBarraDTO>();
	}
}
