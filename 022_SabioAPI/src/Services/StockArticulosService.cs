/*
 * Looks up the stock of articles held at one position. It first re-establishes the company
 * connection, then uses Entity Framework to turn the position code into its record. It then runs a
 * raw SQL aggregate through Dapper on the Entorno connection. Every failure comes back inside the
 * response DTO as error details instead of being thrown.
 */
using AutoMapper;
using SylaVel;
using SabioAPI.DTOs.StockArticulos;
using SabioAPI.Interfaces;
using Dapper;
using DBContext;
using Comunes;

using Microsoft.EntityFrameworkCore;
using System.Data.Common;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.UtilData;

namespace SabioAPI.Services
{
    public class StockArticulosService : IStockArticulosService
    {
        /// <summary>
        /// Left writable because it is passed by ref to FunComunes.ReestablecerConexion, which a
        /// readonly field would not allow outside the constructor.
        /// </summary>
        public Entorno _entorno;
        public readonly dbContext _context;
        public readonly IHttpContextAccessor _contextAccessor;
        public readonly IConfiguration _config;
        public readonly IMapper _mapper;


        public StockArticulosService(dbContext context, IMapper mapper,
            Entorno entorno, IHttpContextAccessor contextAccessor, IConfiguration config)
        {
            _entorno = entorno;
            _context = context;
            _contextAccessor = contextAccessor;
            _config = config;
            _mapper = mapper;

        }


        public async Task<ObtenerStockArticulosResponseDTO> ConsultarArticulosXPosicionAsync(string posicion)
        {
            ObtenerStockArticulosResponseDTO response = new ObtenerStockArticulosResponseDTO();
            try
            {
                //comprobamos empresa
                #region ValidarEmpresa
                response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                // A non-null error from the connection reset means the company could not be
                // validated, so the response is returned holding only that error.
                if (response.Errors != null)
                {
                    return response;
                }


                #endregion

                // A null or empty posicion skips the lookup and returns a response with no stock
                // list and no error set.
                if (!string.IsNullOrEmpty(posicion))
                {

                    // The caller's code is matched against CODIGO, but the query below filters by
                    // the record's NUMERO, so this lookup translates one into the other.
                    DBContext.UBICACIONES_ART? posicionSelect = await _context.UBICACIONES_ARTs.FirstOrDefaultAsync(x => x.CODIGO == posicion);
                    if (posicionSelect == null) { response.Success = false; response.Errors = new ErrorDetailModel { State = "Not Found", Code = 404, Type = "https://httpstatuses.com/404", Detail = "No se ha encontrado la posicion ingresada.", Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "No se ha encontrado la posicion ingresada." } } }; return response; }

                    // The CTE sums cantid per article over the movements view for this position.
                    // Its result is joined to articulos for the description and ordered by it.
                    // Columns are aliased so Dapper can bind them to the DTO properties.
                    string query = "with STOCKFIS AS (    select v.codart,sum(v.cantid) as total    from v_mov_art v" +
                                  "    where v.ubicar=@numero" +
                                  "    group by 1) select s.codart as codigo ,a.descri as descripcion ,s.total as cantidad from STOCKFIS s inner join articulos a on s.codart=a.codigo order by a.descri";
                   

                    #region DapperResult
                    // NUMERO is passed as the @numero parameter rather than concatenated into the
                    // SQL text.
                    IEnumerable<StockArticulosResponseDTO> DapperResult = await _entorno.DB.connection.QueryAsync<StockArticulosResponseDTO>(query, new { numero = posicionSelect.NUMERO });
                    #endregion

                    response.StockArticulos = DapperResult.ToList();
                }


            }
            catch (Exception ex)
            {
                // The exception is logged and turned into a 500 error whose inner entry carries
                // the exception message, and the response is still returned normally.
                MyLogger.logger.Error(ex, "Se produjo una excepcion al intentar obtener el stock por posicion.");

                response.Success = false;
                response.Errors = new ErrorDetailModel { State = "Internal Server Error", Code = 500, Type = "https://httpstatuses.com/500", Detail = "Se produjo una excepcion al intentar obtener el stock por posicion.", Errors = new List<ErrorModel> { new ErrorModel { Code = 500, Detail = ex.Message } } };

            }
            return response;
        }


    }
}
