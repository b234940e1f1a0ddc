/*
 * Contract that returns the ObtenerMaestroProductos response for an alias and user.
 */
namespace DorvaBex.Interfaces
{
    public interface IMaestroProductosService
    {
        Task<ObtenerMaestroProductosResponseDTO> ObtenerMaestroProductosAsync(string alias, string usuario);
    }
}
