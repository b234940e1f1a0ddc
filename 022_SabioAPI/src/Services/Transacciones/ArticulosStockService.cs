/*
 * Declares a transactions service that only forwards its dependencies to BaseService and adds no
 * members of its own.
 */
using AutoMapper;
using SylaVel;
using DBContext;

namespace SabioAPI.Services.Transacciones
{
    public class ArticulosStockService : BaseService
    {
        public ArticulosStockService(Entorno entorno, dbContext context, IMapper mapper, IHttpContextAccessor httpContextAccessor, IConfiguration configuration) : base(entorno, context, httpContextAccessor, configuration, mapper)
        {
        }
    }
}
