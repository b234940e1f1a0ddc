/*
 * Contract that fetches the barcode settings DTO for an alias and user.
 */
namespace DorvaBex.Interfaces
{
    public interface IBarcodesConfigService
    {
        Task<ObtenerConfigCodigosBarraResponseDTO> ObtenerConfigDeCodBarAsync(string alias, string user);
    }
}
