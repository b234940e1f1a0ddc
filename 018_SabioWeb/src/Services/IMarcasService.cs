/*
 * Lists every Marca, or fetches one using an optional where string.
 */
using Comunes.Models.Stock;
using System.Threading.Tasks;

namespace SabioWeb.Services
{
    public interface IMarcasService
    {
        Task<IEnumerable<Marca>> ObtenerMarcasAsync();

        Task<Marca> ObtenerMarcaAsync(string where = "");
    }
}
