/*
 * Holds two contracts: ISabioAPIService authenticates by name, password, alias and user type and
 * returns an AuthenticationResult, and ITiposProductosService lists TipoProducto records or
 * fetches one by a where string.
 */
using Comunes.Models;
using System.Threading.Tasks;

namespace SabioWeb.Services
{
    public interface ISabioAPIService
    {
        Task<AuthenticationResult> AuthenticateAsync(string nombre, string clave, string alias, int tipousuario);
    }

    public interface ITiposProductosService
    {
        Task<IEnumerable<Comunes.Models.Stock.TipoProducto>> ObtenerTiposProductosAsync();

        Task<Comunes.Models.Stock.TipoProducto> ObtenerTipoProductoAsync(string where);
    }
}
