/*
 * Contract that returns raw image bytes for an alias and an image number.
 */
namespace SabioAPI.Interfaces
{
    public interface IArticulosService
    {
        Task<byte[]> ObtenerImagenPorIdAsync(string alias, int nroImagen);
    }
}
