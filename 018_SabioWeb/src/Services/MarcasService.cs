/*
 * Reads brands through a BEStock helper built on a new Entorno per call; the await sits inside the
 * using block, so each Entorno is disposed only after its query has finished.
 */
#nullable enable

using Comunes.Models.Stock;
using BE_Stock;
using SabioWeb.Models.Pagination;
using SylaVel;
using System.Data.Common;
using System.Collections;
using System.Collections.Generic; // Añadido para IEnumerable

namespace SabioWeb.Services
{
    public class MarcasService : IMarcasService
    {
        private EntornoFactoryService _entornoFactoryService;

        public MarcasService(EntornoFactoryService entornoFactoryService, BEStock bEStock)
        {
            _entornoFactoryService = entornoFactoryService;
        }

        public async Task<IEnumerable<Marca>> ObtenerMarcasAsync()
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                BEStock stockHelper = new BEStock(EN);
                return await stockHelper.ObtenerMarcasAsync();
            }
        }
        /// <summary>
        /// The where text is handed to BEStock as given; the default empty string is passed through
        /// too.
        /// </summary>
        public async Task<Marca> ObtenerMarcaAsync(string where = "")
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                BEStock stockHelper = new BEStock(EN);
                return await stockHelper.ObtenerMarcaAsync(where);
            }
        }
    }
}
