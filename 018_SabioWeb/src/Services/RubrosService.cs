/*
 * Reads product categories through a BEStock helper on a fresh Entorno per call; the await sits
 * inside the using block, so each Entorno is disposed only after its query has finished.
 */
using SylaVel;
using BE_Stock;
using Comunes.Models.Stock;

namespace SabioWeb.Services
{
    public class RubrosService : IRubrosService
    {
        private EntornoFactoryService _entornoFactoryService;

        public RubrosService(EntornoFactoryService entornoFactoryService, BEStock bEStock)
        {
            _entornoFactoryService = entornoFactoryService;
        }

        public async Task<IEnumerable<Rubro>> ObtenerRubrosAsync()
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                BEStock stockHelper = new BEStock(EN);
                return await stockHelper.ObtenerRubrosAsync();
            }
        }
        /// <summary>
        /// The where text goes to BEStock unchanged; unlike the brand lookup it has no default.
        /// </summary>
        public async Task<Rubro> ObtenerRubroAsync(string where)
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                BEStock stockHelper = new BEStock(EN);
                return await stockHelper.ObtenerRubroAsync(where);
            }
        }
    }
}
