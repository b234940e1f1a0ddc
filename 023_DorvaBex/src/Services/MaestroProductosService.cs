/*
 * Serves the product master list for a caller identified by alias and user.
 * ObtenerMaestroProductosAsync first restores the connection state held in the shared _entorno,
 * then reads the MAESTROAPI parameter entry: when that succeeds and its MEMO1_ text is non-empty,
 * the text is run as a query and the rows are mapped to DTOs. In every other case it falls back to
 * EnviarFormaRegular, which projects the ARTICULOs set of the EF context. An empty result on
 * either path comes back as a 404-style error in the response, and exceptions are caught and
 * returned as error details instead of being thrown.
 */
using AutoMapper;
using DorvaBex.DTOs.DTOModels;
using DorvaBex.DTOs.MaestroProductos;
using DorvaBex.Interfaces;
using DBContext;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using static DorvaBex.UtilData.FunComunes;
using Microsoft.AspNetCore.Identity;
using SylaVel;
using DorvaBex.UtilData;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;
using System.Data;
using Microsoft.EntityFrameworkCore;
using Comunes;

namespace DorvaBex.Services
{
    public class MaestroProductosService : IMaestroProductosService
    {
        private readonly IMapper _mapper;
        /// <summary>
        /// Not readonly because it is passed by ref to ReestablecerConexion, which may replace the
        /// instance.
        /// </summary>
        private Entorno _entorno;
        private readonly IHttpContextAccessor _contextAccessor;
        private readonly IConfiguration _config;
        private readonly dbContext _context;

        public MaestroProductosService(dbContext context, IMapper mapper, Entorno entorno, IHttpContextAccessor contextAccessor, IConfiguration config)
        {
            _mapper = mapper;
            _entorno = entorno;
            _contextAccessor = contextAccessor;
            _config = config;
            _context = context;
        }

        public async Task<ObtenerMaestroProductosResponseDTO> ObtenerMaestroProductosAsync(string alias, string usuario)
        {
            ObtenerMaestroProductosResponseDTO response = new ObtenerMaestroProductosResponseDTO();

            try
            {
                // This must run before any use of _entorno or _context; a non-null result means
                // the connection could not be restored, and those errors are returned as they are.
                response.Errors = DorvaBex.UtilData.FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context, alias, usuario);
                if (response.Errors != null)
                {
                    return response;
                }

                // When Setear returns false, no custom query is tried and the regular table path
                // is used.
                if (_entorno.PH.Setear("MAESTROAPI"))
                {
                    if (!string.IsNullOrEmpty(_entorno.PH.MEMO1_))
                    {
                        // The text stored in the parameter entry is executed as-is, so the columns
                        // it returns must match what the mapper expects for MaestroProductosDTO.
                        var dt = _entorno.Query(_entorno.PH.MEMO1_);

                        // A null table and a table with zero rows are both reported as not found.
                        if (dt is not null && dt.Rows.Count > 0)
                        {
                            // Mapped rows are appended to the response's existing list, while the
                            // regular path replaces the list.
                            response.MaestroProductos.AddRange(_mapper.Map<List<MaestroProductosDTO>>(dt));
                            MyLogger.logger.Information("Se descargo el maestro de productos correctamente mediante consulta especifica de tabla parametros.");
                        }
                        else
                        {
                            // Only failures set Success here; on success it keeps whatever value
                            // the response already had.
                            response.Success = false;
                            response.Errors = new ErrorDetailModel()
                            {
                                State = "Not Found",
                                Code = 404,
                                Type = "https://httpstatuses.com/404",
                                Detail = "No se han encontrado registros en la tabla de configuraciones de codigos de barra",
                                Errors = new List<ErrorModel>()
                                     {
                                         new ErrorModel { Code = 404, Detail = "No se han encontrado registros en la tabla de configuraciones de codigos de barra" }
                                    }
                            };
                            MyLogger.logger.Information("Se intento descargar el maestro de productos mediante consulta especifica de tabla parametros pero no se encontro ningun registro.");
                        }
                    }
                    else
                    {
                        // An entry with empty MEMO1_ falls back to the regular path, just like a
                        // missing entry.
                        return await EnviarFormaRegular(response);
                    }

                }
                else
                {
                    return await EnviarFormaRegular(response);
                }

                return response;
            }
            catch (Exception exception)
            {
                // The exception message is kept in the nested error, with Code 0 while Type points
                // at the 400 status page.
                response.Success = false;
                response.Errors = new ErrorDetailModel()
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de codigos de barra.",
                    Errors = new List<ErrorModel>()
                    {
                        new ErrorModel
                        {
                            Code = 0,
                            Detail = exception.Message
                        }
                    }
                };

                MyLogger.logger.Error("Error al intentar obtener el maestro de productos" + exception.Message);

                return response;
            }
        }

        /// <summary>
        /// Fills and returns the same response object it receives, so the caller's earlier state is
        /// kept.
        /// </summary>
        internal async Task<ObtenerMaestroProductosResponseDTO> EnviarFormaRegular(ObtenerMaestroProductosResponseDTO response)
        {
            // The projection runs in the database query; UNIDAD becomes its string form and CONSER
            // is true only for exactly 1, so 0 or 2 both give false.
            var dtos = await _context.ARTICULOs
                .Select(p => new MaestroProductosDTO
                {
                    CODIGO = p.CODIGO,
                    DESCRI = p.DESCRI,
                    CODABR = p.CODABR,
                    CODBAR = p.CODBAR,
                    UNIDAD = p.UNIDAD.ToString(),
                    CONSER = p.CONSER == 1 ? true : false
                })
                .ToListAsync();

            // ToListAsync yields an empty list rather than null when no rows exist, so in practice
            // the count decides.
            if (dtos is null || dtos.Count == 0)
            {
                response.Success = false;
                response.Errors = new ErrorDetailModel()
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "No se han encontrado registros en la tabla de configuraciones de codigos de barra",
                    Errors = new List<ErrorModel>()
                                     {
                                         new ErrorModel { Code = 404, Detail = "No se han encontrado registros en la tabla de configuraciones de codigos de barra" }
                                    }
                };
                MyLogger.logger.Information("Se intento descargar el maestro de productos pero no se encontro ningun registro.");

                return response;
            }
            else
            {
                // Replaces any list the response already held.
                response.MaestroProductos = dtos;
            }
            return response;
        }
    }
}
