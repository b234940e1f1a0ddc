/*
 * Lists every Rubro, or fetches one matching a where string.
 */
using Comunes.Models.Stock;
using System.Threading.Tasks;

namespace SabioWeb.Services
{
    public interface IRubrosService
    {
        Task<IEnumerable<Rubro>> ObtenerRubrosAsync();

        Task<Rubro> ObtenerRubroAsync(string where);
    }
}
