using AutoMapper;
using Comunes;
using DBContext;
using Microsoft.EntityFrameworkCore;
using SabioAPI.DTOs.AultCod;
using SabioAPI.DTOs.ConfigCodigosBarra;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.Interfaces;
using SabioAPI.UtilData;
using SabioAPI.Utils;
using static Microsoft.EntityFrameworkCore.DbLoggerCategory.Database;

namespace SabioAPI.Services
{
    /// <summary>
    /// Primary-constructor service. Every dependency goes straight to BaseService, so the body
    /// reads them through the inherited fields.
    /// </summary>
    public class BarcodesConfigService(DBContext.dbContext context , IMapper mapper, SylaVel.Entorno entorno, IConfiguration configuration, IHttpContextAccessor httpContextAccessor) : BaseService(entorno, context, httpContextAccessor, configuration,mapper), IBarcodesConfigService
    {
        //Obtener las ConfigsCodigosBarra
        public async Task<ObtenerConfigCodigosBarraResponseDTO> ObtenerConfigDeCodBarAsync()
        {
            ObtenerConfigCodigosBarraResponseDTO response = new ObtenerConfigCodigosBarraResponseDTO();

            try
            {
                // Verificar la conexión
                response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                // ReestablecerConexion returns null when the connection can be used. Any other
                // value is the error returned unchanged, and no query runs.
                if (response.Errors != null)
                {
                    return response; // Salir si hay errores de conexión
                }

                // Obtener la lista de los códigos de barra
                var CodsBarra = await _context.CONFIGS_CODIGOSBARRAs.ToListAsync();

                // Verificar si se encontraron Códigos de barra
                if (CodsBarra != null && CodsBarra.Count > 0)
                {
                    // Mapping runs only when rows exist. An empty table falls through to the 404
                    // branch instead of returning an empty list.
                    // AddRange appends to the list the response already holds rather than
                    // replacing it.
                    response.ConfigCodigosBarra.AddRange(_mapper.Map<List<ConfigCodigosBarraDTO>>(CodsBarra));

                    MyLogger.logger.Information("Se obtuvieron las configuraciones de codigos de barra con exito");
                    return response; // Retornar la respuesta exitosa con los datos obtenidos
                }

                // No se encontraron Configs de cod de barra 
                response.Success = false;
                // Success is cleared here and in the catch. The success path keeps whatever
                // default the response was created with.
                response.Errors = new ErrorDetailModel
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "No se han encontrado registros en la tabla de configuraciones de codigos de barra",
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel { Code = 404, Detail = "No se han encontrado registros en la tabla de configuraciones de codigos de barra" }
                    }
                };

                MyLogger.logger.Warning("No se han encontrado registros en la tabla de configuraciones de codigos de barra");
                return response; // No se encontraron configs de cod de barra 

            }
            catch (Exception ex)
            {
                // Manejo de errores inesperados
                MyLogger.logger.Error(ex, "Error al obtener las configuraciones de codigos de barra de la empresa");
                response.Success = false;
                // Exceptions from the connection check, the query or the mapping all end here.
                // Only the exception message reaches the inner error entry.
                response.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de codigos de barra.",
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel { Code = 0, Detail = ex.Message }
                    }
                };

                return response; // Retornar la respuesta con el error
            }

        }
    }
}
