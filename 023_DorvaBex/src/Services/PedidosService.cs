/*
 * Handles order picking for the caller: listing order headers in the state set by the PEDPICKING
 * parameter, checking that one order is in that state, loading an order's lines while marking them
 * in process, closing a line as finished, and listing serials. Each public method first calls
 * FunComunes.ReestablecerConexion with the caller's alias and user, which may replace the shared
 * _entorno. Most then build a BEStock over that _entorno and map the DataTable it returns to DTOs
 * with AutoMapper. Outcomes reach the caller as an ErrorDetailModel on the result DTO with Success
 * false: Code 404 when nothing is found, Code 0 for other failures and for exceptions caught in
 * the try block.
 */
using AutoMapper;
using BE_Stock;
using SylaVel;
using DorvaBex.DTOs.DTOModels;
using DorvaBex.DTOs.Pedidos;
using DorvaBex.Interfaces;
using DorvaBex.UtilData;
using Comunes;
using DBContext;
using System.Data;
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;


namespace DorvaBex.Services
{
    public class PedidosService : IPedidosService
    {
        /// <summary>
        /// Data-access helper. Each method that uses it assigns a new instance right after
        /// ReestablecerConexion, so it wraps the _entorno produced by that call.
        /// </summary>
        BEStock StockHelper;
        /// <summary>
        /// Passed by ref to ReestablecerConexion, which can replace it. Its PH and Usuario members
        /// are read only after that call within a method, and any reordering must keep that.
        /// </summary>
        Entorno _entorno;

        private readonly dbContext _context;
        private readonly IHttpContextAccessor _contextAccessor;
        private readonly IConfiguration _config;
        private readonly IMapper _mapper;

        /// <summary>
        /// Line states, cast to short for CambiarEstadoLineasTomadas: loading the detail sets
        /// EnProceso (1) and closing a line sets Terminado (2).
        /// </summary>
        enum EstadosLineas
        {
            Pendiente = 0,
            EnProceso = 1,
            Terminado = 2
        }

        /// <summary>
        /// Only stores the injected dependencies. The connection and helper are set up per call,
        /// inside each method.
        /// </summary>
        public PedidosService(Entorno entorno, dbContext context, IMapper mapper, IHttpContextAccessor httpContextAccessor, IConfiguration configuration)
        {
            _entorno = entorno;
            _context = context;
            _contextAccessor = httpContextAccessor;
            _config = configuration;
            _mapper = mapper;
        }

        /// <summary>
        /// Lists order headers whose ESTADO equals PEDPICKING's NUMER1_, passing PEDPICKING's
        /// TEXTO1_ as the third argument to ConsultarPedidos. A null or empty table becomes a 404
        /// result rather than an empty list.
        /// </summary>
        public async Task<ObtenerCabeceraPedidosResponseDTO> ObtenerCabeceraPedidosAsync(string alias, string user)
        {
            var result = new ObtenerCabeceraPedidosResponseDTO();

            try
            {
                // Establecer conexion a la DB
                result.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context, alias, user);

                // Si no hubo errores, avanzo.
                if (result.Errors != null)
                {
                    // The ErrorDetailModel returned by ReestablecerConexion is passed back
                    // unchanged.
                    result.Success = false;
                    return result;
                }

                // Habilitar el uso de la capa de acceso a datos. (BE_Stock)
                StockHelper = new BEStock(_entorno);

                // Seteo de parametros del entorno (_entorno)
                if (!_entorno.PH.Setear("PEDPICKING"))
                {
                    // Setear returning false leaves PEDPICKING's values unavailable, and the
                    // filter below depends on NUMER1_, so the method stops here with a Code 0
                    // error.
                    result.Success = false;
                    result.Errors = new ErrorDetailModel
                    {
                        State = "Error",
                        Code = 0,
                        Type = "https://httpstatuses.com/400",
                        Detail = "Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel()
                            {
                                Code = 0,
                                Detail = "Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)"
                            }
                        }
                    };
                    MyLogger.logger.Error("Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)");
                    return result;
                }

                // The filter is keyed by column name. For example, if PEDPICKING's NUMER1_ is 3,
                // ConsultarPedidos receives ESTADO = 3.
                var filtros = new Dictionary<string, object> { { "ESTADO", _entorno.PH.NUMER1_ } };

                // Only the filter and TEXTO1_ come from configuration. The other arguments are
                // constants here.
                DataTable dt = StockHelper.ConsultarPedidos(filtros,false, _entorno.PH.TEXTO1_, null, 0, 0);

                // A null table and a table with zero rows both fall through to the 404 result
                // below.
                if (dt != null && dt.Rows.Count > 0)
                {
                    // AutoMapper needs a DataTable-to-List<PedidoDTO> mapping registered. Without
                    // one, Map throws and the catch below reports the message.
                    result.Pedidos = _mapper.Map<List<PedidoDTO>>(dt);
                    MyLogger.logger.Information("Se obtuvieron correctamente los pedidos en el servicio de los pedidos(PedidosService)");
                    return result;     
                }
               
                // Reached only when the query returned no rows. Code 404 separates this case from
                // the Code 0 failures.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "el metodo de ConsultarPedidos() no devolvió ningun registro.",
                    Errors = new List<ErrorModel>()
                    {
                        new ErrorModel()
                        {
                            Code = 404,
                            Detail = "el metodo de ConsultarPedidos() no devolvió ningun registro."
                        }
                    }
                };
                MyLogger.logger.Information("el metodo de ConsultarPedidos() no devolvió ningun registro.");
                return result;
            }
            catch (Exception ex)
            {
                // The detail joins the exception message with its inner message. With no inner
                // exception the "?." yields null, which concatenates as empty, so "Timeout"
                // becomes "Timeout. ".
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel()
                        {
                            Code = 0,
                            Detail = ex.Message + ". "+ ex.InnerException?.Message
                        }
                    }
                };
                MyLogger.logger.Error("Se produjo una excepcion al intentar obtener los pedidos en el servicio de los pedidos(PedidosService)" + ex.Message);
                return result;
            }
        }

        /// <summary>
        /// Checks through EF Core on _context, not BEStock, that a MOVNOCONTABLE row with NUMINT
        /// equal to pedidoID has ESTADO equal to PEDPICKING's NUMER1_. That is the same state
        /// ObtenerCabeceraPedidosAsync lists. The success path returns the result without setting
        /// any field.
        /// </summary>
        public async Task<ResponseModelDTO> CheckearPedidoAsync(int pedidoID, string alias, string user)
        {
            var result = new ResponseModelDTO();
            try
            {

                // Establecer conexion a la DB
                result.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context, alias, user);

                // Si no hubo errores, avanzo.
                if (result.Errors != null)
                    return result;

                // Seteo de parametros del entorno (_entorno)
                if (!_entorno.PH.Setear("PEDPICKING"))
                {
                    // Same stop as in the header listing: without PEDPICKING loaded, NUMER1_
                    // cannot be compared below.
                    result.Success = false;
                    result.Errors = new ErrorDetailModel
                    {
                        State = "Error",
                        Code = 0,
                        Type = "https://httpstatuses.com/400",
                        Detail = "Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel()
                            {
                                Code = 0,
                                Detail = "Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)"
                            }
                        }
                    };
                    MyLogger.logger.Error("Error al intentar setear los datos del parametro PEDPICKING en CheckPedidoAsync()-PedidosService().");
                    return result;
                }

                // Chequeo mediante una consulta en MOVNOCONTABLES, si el pedido existe y esta en el estado según el parametro PEDPICKING.
                bool pedExisteEnEstado = await _context.MOVNOCONTABLEs.AnyAsync(x =>
                    x.NUMINT == pedidoID && x.ESTADO == _entorno.PH.NUMER1_);

                // AnyAsync only tests for existence. An order that does not exist and one in a
                // different state both get the same 404 below.
                if(pedExisteEnEstado)
                    return result;

                // Not found here means either a missing order or a wrong state. The message covers
                // both, and this branch writes no log entry.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "El pedido no existe o no esta disponible para tomar.",
                    Errors = new List<ErrorModel>()
                    {
                        new ErrorModel()
                        {
                            Code = 404,
                            Detail = "El pedido no existe o no esta disponible para tomar."
                        }
                    }
                };
                return result;

            }
            catch (Exception ex)
            {
                // Exceptions from the connection step, Setear or the EF query all end here with
                // Code 0.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel()
                        {
                            Code = 0,
                            Detail = ex.Message + ". "+ ex.InnerException?.Message
                        }
                    }
                };
                MyLogger.logger.Error("Se produjo una excepcion al intentar chequear el pedido en el servicio de los pedidos(PedidosService)" + ex.Message);
                return result;
            }
        }

        /// <summary>
        /// Loads an order's lines through ConsultarDetallePedidos and then marks every mapped line
        /// EnProceso under the current user's NUMERO_. Reading the detail therefore also takes the
        /// lines for that user. This method does not load PEDPICKING.
        /// </summary>
        public async Task<ObtenerDetallePedidoResponseDTO> ObtenerDetallePedidoAsync(int pedidoID, string alias, string user)
        {
            var result = new ObtenerDetallePedidoResponseDTO();
            try
            {
                // Establecer conexion a la DB
                result.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context, alias, user);

                // Si no hubo errores, avanzo.
                if (result.Errors != null)
                    return result;

                // Habilitar el uso de la capa de acceso a datos. (BE_Stock)
                StockHelper = new BEStock(_entorno);

                //Query al service para obtener los detalles del pedido en una tabla.
                DataTable dt = StockHelper.ConsultarDetallePedidos(pedidoID);

                if (dt != null && dt.Rows.Count > 0)
                {
                    // The DTOs are mapped before the state changes, so each one still shows the
                    // state the line had when it was read.
                    result.DetallePedido = _mapper.Map<List<DetallePedidoDTO>>(dt);

                    foreach (var linea in result.DetallePedido)
                    {
                        // Numint identifies the line, (short)EstadosLineas.EnProceso is 1, and the
                        // user number comes from the _entorno set up by ReestablecerConexion.
                        if (!StockHelper.CambiarEstadoLineasTomadas(linea.Numint, (short)EstadosLineas.EnProceso,
                                _entorno.Usuario.NUMERO_))
                        {
                            // The loop stops at the first line that fails, and lines already
                            // switched are not reverted here. For example, with three lines where
                            // the second fails, the first stays EnProceso and DetallePedido still
                            // holds all three.
                            result.Success = false;
                            result.Errors = new ErrorDetailModel
                            {
                                State = "Error",
                                Code = 0,
                                Type = "https://httpstatuses.com/400",
                                Detail = "Error al cambiar el estado de las lineas del pedido.",
                                Errors = new List<ErrorModel>
                                {
                                    new ErrorModel()
                                    {
                                        Code = 0,
                                        Detail = "Error al cambiar el estado de las lineas del pedido."
                                    }
                                }
                            };
                            MyLogger.logger.Error("Error al cambiar el estado de las lineas del pedido en GetPedidoDetalleAsync()-PedidosService().");
                            return result;
                        }
                    }
                    MyLogger.logger.Information("Se obtuvieron correctamente el detalle del pedido en el servicio de los pedidos(PedidosService)");
                    return result;
                }

                // No lines came back for pedidoID, so the result is a 404 with DetallePedido left
                // unset.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "el metodo de ConsultarPedidos() no devolvió ningun registro.",
                    Errors = new List<ErrorModel>()
                    {
                        new ErrorModel()
                        {
                            Code = 404,
                            Detail = "el metodo de ConsultarPedidos() no devolvió ningun registro."
                        }
                    }
                };
                MyLogger.logger.Information("el metodo de ConsultarPedidos() no devolvió ningun registro.");
                return result;
            }
            catch (Exception ex)
            {
                // Exceptions from mapping or from any CambiarEstadoLineasTomadas call also end
                // here, after earlier lines may have changed state.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel()
                        {
                            Code = 0,
                            Detail = ex.Message + ". "+ ex.InnerException?.Message
                        }
                    }
                };
                MyLogger.logger.Error("Se produjo una excepcion al intentar obtener los detalles de pedido en el servicio de los pedidos(PedidosService)" + ex.Message);
                return result;
            }
        }

        /// <summary>
        /// Closes one prepared line. It calls CambiarEstadoLineasTomadas with Terminado (2), the
        /// current user's NUMERO_, the prepared quantity and the line's productosSerializados.
        /// Unlike the other methods it is synchronous.
        /// </summary>
        public ResponseModelDTO CambiarEstadoLinea(DetallePedidoDTO lineaPreparada, string alias, string user)
        {
            var result = new ResponseModelDTO();
            try
            {
                // Establecer conexion a la DB
                result.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context, alias, user);

                // Si no hubo errores, avanzo.
                if (result.Errors != null)
                    return result;

                // Habilitar el uso de la capa de acceso a datos. (BE_Stock)
                StockHelper = new BEStock(_entorno);

                // A missing prepared quantity is sent as 0. For example, CantPreparada null gives
                // 0 and 5 gives 5.
                int cantPreparada = lineaPreparada.CantPreparada == null ? 0 : (int)lineaPreparada.CantPreparada;

                // productosSerializados is passed as received. Any check of serials against the
                // quantity happens inside BEStock, not here.
                if (!StockHelper.CambiarEstadoLineasTomadas(lineaPreparada.Numint, (short)EstadosLineas.Terminado,
                        _entorno.Usuario.NUMERO_, cantPreparada, lineaPreparada.productosSerializados))
                {
                    result.Success = false;
                    result.Errors = new ErrorDetailModel
                    {
                        State = "Error",
                        Code = 0,
                        Type = "https://httpstatuses.com/400",
                        Detail = "Error al cambiar el estado de las lineas del pedido.",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel()
                            {
                                Code = 0,
                                Detail = "Error al cambiar el estado de las lineas del pedido."
                            }
                        }
                    };
                    // The log joins the line's fields one after another without separators.
                    MyLogger.logger.Error($"Error al intentar cambiar el estado de la linea {lineaPreparada.Numint}{lineaPreparada.Descri}{lineaPreparada.Codigo}{lineaPreparada.Pedido}{lineaPreparada.CantPedida}{lineaPreparada.CantPreparada}{lineaPreparada.CodigoUbi}{lineaPreparada.UbiProducto}{lineaPreparada.Estado}{lineaPreparada.Serial} del pedido en GetPedidoDetalleAsync()-PedidosService().");
                    return result;
                }
                MyLogger.logger.Information($"Se cambio el estado de las lineas del pedido {lineaPreparada.Pedido} correctamente en el servicio de los pedidos(PedidosService)");
                return result;
            }
            catch (Exception ex)
            {
                // This catch does not return; it falls through to the shared return below.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel()
                        {
                            Code = 0,
                            Detail = ex.Message + ". "+ ex.InnerException?.Message
                        }
                    }
                };
                MyLogger.logger.Error($"Se produjo una excepcion al intentar cambiar el estado de las lineas del pedido {lineaPreparada.Pedido} en el servicio de los pedidos(PedidosService)" + ex.Message + ex.InnerException?.Message);
            }
            // Both the success path, which already returned inside the try, and the catch path
            // reach a return. This one serves the catch.
            return result;
        }

        /// <summary>
        /// Lists the serials for pedidoID by mapping ConsultarConSeriales rows to SerialDTO. It is
        /// synchronous, and its not-found branch writes no log entry.
        /// </summary>
        public ObtenerSerialesResponseDTO ObtenerSeriales(int pedidoID, string alias, string user)
        {
            var result = new ObtenerSerialesResponseDTO();
            try
            {
                // Establecer conexion a la DB
                result.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context, alias, user);

                // Si no hubo errores, avanzo.
                if (result.Errors != null)
                    return result;

                // Habilitar el uso de la capa de acceso a datos. (BE_Stock)
                StockHelper = new BEStock(_entorno);

                // Unlike the header listing, no PEDPICKING parameters are loaded, so the query
                // depends only on pedidoID.
                DataTable dt = StockHelper.ConsultarConSeriales(pedidoID);
                if (dt != null && dt.Rows.Count > 0)
                {
                    result.Seriales = _mapper.Map<List<SerialDTO>>(dt);
                    MyLogger.logger.Information($"Se obtuvieron correctamente los seriales del pedido {pedidoID} en el servicio de los pedidos(PedidosService)");
                    return result;
                }

                // A null or empty table gives a 404 with Seriales left unset.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "el metodo de ConsultarConSeriales() no devolvió ningun registro.",
                    Errors = new List<ErrorModel>()
                    {
                        new ErrorModel()
                        {
                            Code = 404,
                            Detail = "el metodo de ConsultarConSeriales() no devolvió ningun registro."
                        }
                    }
                };
                return result;
            }
            catch (Exception ex)
            {
                // The logged text appends the inner exception message directly after the outer
                // one.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel()
                        {
                            Code = 0,
                            Detail = ex.Message + ". "+ ex.InnerException?.Message
                        }
                    }
                };
                MyLogger.logger.Error($"Se produjo una excepcion al intentar obtener los seriales del pedido {pedidoID} en el servicio de los pedidos(PedidosService)" + ex.Message + ex.InnerException?.Message);
                return result;
            }
        }
    }
}
