/*
 * Returns every article location record mapped to DTOs, after re-validating the company connection
 * with fields inherited from BaseService. Errors from the connection check or from an exception
 * are reported in the response instead of being thrown.
 */
using AutoMapper;
using SylaVel;
using Comunes;
using DBContext;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.UbicacionesArticulos;
using SabioAPI.Interfaces;
using SabioAPI.UtilData;
using Microsoft.EntityFrameworkCore;

namespace SabioAPI.Services
{
    public class UbicacionesArticulosService : BaseService, IUbicacionesArticulosService
    {
        public UbicacionesArticulosService(Entorno entorno, dbContext context, IHttpContextAccessor httpContextAccessor, IConfiguration configuration, IMapper mapper) : base(entorno, context, httpContextAccessor, configuration, mapper)
        {
        }

        public async Task<ObtenerUbicacionesArticulosResponseDTO> ObtenerUbicacionesArticulosAsync()
        {
            var response = new ObtenerUbicacionesArticulosResponseDTO();
            try
            {
                response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                if (response.Errors != null)
                {
                    return response;
                }

                // Loads the whole UBICACIONES_ARTs table with no filter, and AutoMapper converts
                // the entity list in one call.
                response.UbicacionesArticulos = _mapper.Map<List<UbicacionArticuloDTO>>(await _context.UBICACIONES_ARTs.ToListAsync());

                return response;
            }
            catch (Exception ex)
            {
                response.Success = false;
                // The detail places the inner exception message, when there is one, directly
                // before the outer message with no separator.
                response.Errors = new ErrorDetailModel { State = "Error.", Code = 500, Type = "Exception", Detail = "ThrowExepcion", Errors = new List<ErrorModel> { new ErrorModel { Code = 500, Title = "Se produjo una excepcion.", Detail = ex.InnerException?.Message + ex.Message } } };
                MyLogger.logger.Error(ex.Message);
                return response;
            }
        }
    }
}
