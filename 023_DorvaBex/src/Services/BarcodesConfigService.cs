using AutoMapper;
using DBContext;
using DorvaBex.Interfaces;
using SylaVel;

namespace DorvaBex.Services
{
    /// <summary>
    /// 022's barcode settings service under 023's interface; the alias and user are the token's
    /// claims, which 022's service reads from the request itself.
    /// </summary>
    public class BarcodesConfigService(dbContext context, IMapper mapper, Entorno entorno, IConfiguration configuration, IHttpContextAccessor httpContextAccessor) : SabioAPI.Services.BarcodesConfigService(context, mapper, entorno, configuration, httpContextAccessor), IBarcodesConfigService
    {
        public Task<ObtenerConfigCodigosBarraResponseDTO> ObtenerConfigDeCodBarAsync(string alias, string user) => ObtenerConfigDeCodBarAsync();
    }
}
