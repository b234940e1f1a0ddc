/*
 * Returns the product master list, either by running SQL text stored in the MAESTROAPI parameter
 * row or by reading the ARTICULO table through Entity Framework Core. ObtenerMaestroProductosAsync
 * first restores the connection via FunComunes.ReestablecerConexion, which may replace _entorno.
 * It then tries the parameter query and falls back to EnviarFormaRegular when that row is not
 * found or its MEMO1_ text is empty. EnviarFormaRegular pages results by CODIGO when paging is
 * requested and parameter ARTXPAGINA supplies a page size; otherwise it loads every row.
 * Exceptions in either method are caught and returned as error DTOs instead of propagating.
 */
using AutoMapper;
using BE_Comprobantes;
using SylaVel;
using Comunes;
using DBContext;
using Microsoft.EntityFrameworkCore;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.MaestroProductos;
using SabioAPI.UtilData;
using System.Data;

namespace SabioAPI.Services
{
    public class MaestroProductosService : Interfaces.IMaestroProductosService
    {
        /// <summary>
        /// Not readonly because ReestablecerConexion receives it by ref and may swap the instance.
        /// </summary>
        public Entorno _entorno;
        public readonly dbContext _context;
        public readonly IHttpContextAccessor _contextAccessor;
        public readonly IConfiguration _config;
        public readonly IMapper _mapper;

        public MaestroProductosService(dbContext context, IMapper mapper, Entorno entorno, IHttpContextAccessor contextAccessor, IConfiguration config)
        {
            _entorno = entorno;
            _context = context;
            _contextAccessor = contextAccessor;
            _config = config;
            _mapper = mapper;
        }

        public async Task<ObtenerMaestroProductosResponseDTO> ObtenerMaestroProductosAsync(bool conPaginacion = false, int page = 1)
        {
            ObtenerMaestroProductosResponseDTO response = new ObtenerMaestroProductosResponseDTO();
            try
            {
                // A non-null result means the connection could not be restored; it is returned to
                // the caller as the error.
                response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                if (response.Errors != null)
                {
                    return response;
                }

                if (_entorno.PH.Setear("MAESTROAPI"))
                {
                    if (!string.IsNullOrEmpty(_entorno.PH.MEMO1_))
                    {
                        // Runs whatever query text the parameter row holds, and AutoMapper turns
                        // the DataTable rows into DTOs.
                        DataTable dtMaestroProductos = _entorno.Query(_entorno.PH.MEMO1_);

                        // A null or empty result from a configured query is reported as 404 and
                        // does not fall back to the regular table read.
                        if (dtMaestroProductos is not null && dtMaestroProductos.Rows.Count > 0)
                        {
                            response.MaestroProductos.AddRange(_mapper.Map<List<MaestroProductosDTO>>(dtMaestroProductos));
                            MyLogger.logger.Information("Se descargo el maestro de productos correctamente mediante consulta especifica de tabla parametros.");
                            return response;
                        }
                        else
                        {
                            response.Success = false;
                            response.Errors = new ErrorDetailModel
                            {
                                State = "Not Found",
                                Code = 404,
                                Type = "https://httpstatuses.com/404",
                                Detail = "No se han encontrado registros en la tabla de configuraciones de codigos de barra",
                                Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "No se han encontrado registros en la tabla de configuraciones de codigos de barra" } }
                            };
                            MyLogger.logger.Information("Se intento descargar el maestro de productos mediante consulta especifica de tabla parametros pero no se encontro ningun registro.");
                            return response;
                        }
                    }

                    return await EnviarFormaRegular(response, conPaginacion, page);
                }
                else
                {
                    return await EnviarFormaRegular(response, conPaginacion, page);
                }
            }
            catch (Exception exception)
            {
                response.Success = false;
                response.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de codigos de barra.",
                    Errors = new List<ErrorModel> { new ErrorModel { Code = 0, Detail = "Se produjo un error al procesar la solicitud." } }
                };
                MyLogger.logger.Error("Error al intentar obtener el maestro de productos" + exception.Message);
                return response;
            }
        }

        /// <summary>
        /// Takes the response already created by the caller and fills it, so both paths return the
        /// same object.
        /// </summary>
        internal async Task<ObtenerMaestroProductosResponseDTO> EnviarFormaRegular(ObtenerMaestroProductosResponseDTO response, bool conPaginacion = false, int page = 1)
        {
            try
            {
                List<ARTICULO> results;

                if (conPaginacion)
                {
                    // Projects in the database query: null pack numbers become "" and null
                    // quantities become 0, and CONSER is true only when it equals 1.
                    var query = _context.ARTICULOs.OrderBy(p => p.CODIGO).Select(p => new MaestroProductosDTO
                    {
                        CODIGO = p.CODIGO,
                        DESCRI = p.DESCRI,
                        CODABR = p.CODABR,
                        CODBAR = p.CODBAR,
                        UNIDAD = p.UNIDAD.ToString(),
                        CONSER = p.CONSER == 1 ? true : false,
                        NROPACK1 = p.NROPACK1 ?? "",
                        CANTXPACK1 = p.CANTXPACK1 ?? 0,
                        NROPACK2 = p.NROPACK2 ?? "",
                        CANTXPACK2 = p.CANTXPACK2 ?? 0,
                        NROPACK3 = p.NROPACK3 ?? "",
                        CANTXPACK3 = p.CANTXPACK3 ?? 0,
                    });

                    // When the ARTXPAGINA row is missing, execution falls through to the full
                    // unpaged load even though paging was requested.
                    if (_entorno.PH.Setear("ARTXPAGINA"))
                    {
                        // Example: with NUMER1_ at 50 and page 3, Skip is (3 - 1) * 50 = 100 and
                        // Take is 50, giving rows 101 to 150. Page 1 skips nothing.
                        var limitPerPage = (int)_entorno.PH.NUMER1_;
                        // Rows are ordered by CODIGO, so the order from one page to the next is
                        // stable.
                        response.MaestroProductos = await query.Skip((page - 1) * limitPerPage).Take(limitPerPage).ToListAsync();
                        response.Success = true;
                        return response;
                    }
                }

                // Loads the whole table without change tracking, since the entities are only read
                // and mapped, then converts them with AutoMapper instead of the projection above.
                results = await _context.ARTICULOs.AsNoTracking().ToListAsync();
                response.MaestroProductos = _mapper.Map<List<MaestroProductosDTO>>(results);
                response.Success = true;
                return response;
            }
            catch (Exception exception)
            {
                response.Success = false;
                response.Errors = new ErrorDetailModel
                {
                    State = "Internal Server Error",
                    Code = 500,
                    Type = "https://httpstatuses.com/500",
                    Detail = "Se produjo un error al procesar la solicitud.",
                    Errors = [new ErrorModel { Code = 500, Detail = "Se produjo un error al procesar la solicitud." }]
                };
                MyLogger.logger.Error("Se produjo un error al procesar la solicitud: " + exception.Message);
                return response;
            }
        }
    }
}
