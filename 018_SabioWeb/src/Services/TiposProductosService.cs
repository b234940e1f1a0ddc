/*
 * Reads product types from the stock layer. Each call opens a fresh Entorno from the factory,
 * wraps it in a new BEStock and awaits the query. The Entorno is disposed when that call ends.
 */
using SylaVel;
using BE_Stock;
using Comunes.Models;
using Comunes.Models.Stock;

namespace SabioWeb.Services {
    public class TiposProductosService : ITiposProductosService
    {
        private EntornoFactoryService _entornoFactoryService;
        public TiposProductosService(EntornoFactoryService entornoFactoryService, BE_Stock.BEStock bEStock)
        {
            _entornoFactoryService = entornoFactoryService;
        }
        public async Task<IEnumerable<TipoProducto>> ObtenerTiposProductosAsync()
        {
            // The await happens inside the using block, so the Entorno is disposed only after the
            // query has completed.
            using (Entorno EN = _entornoFactoryService.GetNuevoEntorno("")) {
                var bEStock = new BEStock(EN);
                return await bEStock.ObtenerTiposAsync();
            }

        }

        public async Task<TipoProducto> ObtenerTipoProductoAsync(string where)
        {
            using (Entorno EN = _entornoFactoryService.GetNuevoEntorno(""))
            {
                var bEStock = new BEStock(EN);
                // The where text goes to ObtenerTipoAsync unchanged.
                return await bEStock.ObtenerTipoAsync(where);
            }
        }
    }
}
