/*
 * Backs an order-picking workflow over stock data: it lists order headers, checks that one order
 * can still be taken, loads its lines while marking them in process, moves single lines to a
 * finished, skipped or no-stock state, returns lines to pending, reads serial numbers and changes
 * the header state. Each method first calls FunComunes.ReestablecerConexion, which takes _entorno
 * by ref, and returns early when that yields errors. Only then does it build a new BEStock from
 * the current environment into StockHelper, so the helper always wraps the refreshed _entorno.
 * Parameter sets loaded through _entorno.PH.Setear fill the PH fields that are read right after,
 * so each read must follow its Setear call. Exceptions inside each try are turned into a returned
 * DTO with Success false and an ErrorDetailModel, not rethrown.
 */
using AutoMapper;
using SylaVel;
using BE_Stock;
using Comunes;
using DBContext;
using Microsoft.EntityFrameworkCore;
using Newtonsoft.Json;
using SabioAPI.DTOs;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Pedidos;
using SabioAPI.Interfaces;
using SabioAPI.UtilData;
using System;
using System.Collections.Generic;
using System.Data;

namespace SabioAPI.Services
{
    public class PedidosService : BaseService, IPedidosService
    {
        /// <summary>
        /// Shared by all methods of this instance but rebuilt after every connection reset.
        /// CheckearPedidoAsync does not build it because it queries _context directly.
        /// </summary>
        private BEStock StockHelper;

        /// <summary>
        /// The base constructor takes its arguments in a different order (entorno, context,
        /// accessor, configuration, mapper), so keep that order when changing this signature.
        /// </summary>
        public PedidosService(Entorno entorno, dbContext context, IMapper mapper, IHttpContextAccessor httpContextAccessor, IConfiguration configuration) : base(entorno, context, httpContextAccessor, configuration, mapper) { }

        /// <summary>
        /// Line states passed as short to CambiarEstadoLineasTomadas. The numeric values are what
        /// gets written, so renumbering them changes the stored meaning.
        /// </summary>
        private enum EstadosLineas
        {
            Pendiente = 0,
            EnProceso = 1,
            Terminado = 2,
            Skipeado = 3,
            SinStock = 4
        }

        /// <summary>
        /// Lists headers whose state equals the PEDPICKING parameter NUMER1_ and whose date falls
        /// in a window of NUMER2_ days ending now. The method contains no await, so all work
        /// finishes before the task is returned.
        /// </summary>
        public async Task<ObtenerCabeceraPedidosResponseDTO> ObtenerCabeceraPedidosAsync()
        {
            var r = new ObtenerCabeceraPedidosResponseDTO();

            try
            {
                #region reestablecer conexion

                // A null Errors means the connection is usable; anything else is returned to the
                // caller as is.
                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    r.Success = false;
                    return r;
                }

                #endregion
                StockHelper = new(_entorno);

                // Loads the PEDPICKING parameter set into _entorno.PH. NUMER1_, NUMER2_ and
                // TEXTO1_ below are only meaningful after this succeeds.
                if (_entorno.PH.Setear("PEDPICKING") == false)
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Error",
                        Code = 0,
                        Type = "https://httpstatuses.com/400",
                        Detail = "Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)",
                        Errors = new List<ErrorModel> { new() { Code = 0, Detail = "Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)" } }
                    };

                    MyLogger.logger.Error("Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)");

                    return r;
                }

                // The date window is in UTC and runs from NUMER2_ days back to now. For example,
                // NUMER2_ = 7 negates to -7.0, so FECDES is seven days before FECHAS. NUMER1_
                // filters the header state.
                var dParams = new Dictionary<string, object>
                {
                    { "ESTADO", _entorno.PH.NUMER1_ },
                    { "FECDES", DateTime.UtcNow.AddDays((double)(-_entorno.PH.NUMER2_)) },
                    { "FECHAS", DateTime.UtcNow }
                };

                // TEXTO1_ from the same parameter set is passed through unchanged; the remaining
                // arguments are fixed empty or zero values.
                DataTable dtPedidos = StockHelper.ConsultarPedidos(dParams, false, _entorno.PH.TEXTO1_, "", 0, 0);

                // A null table and an empty table are both reported as 404, so callers cannot tell
                // "no orders" from "query returned nothing".
                if (dtPedidos != null && dtPedidos.Rows.Count > 0)
                {
                    // Relies on an AutoMapper mapping from DataTable to List<PedidoDTO>. On this
                    // path Success keeps its default and Errors stays null.
                    r.Pedidos = _mapper.Map<List<PedidoDTO>>(dtPedidos);
                    MyLogger.logger.Information("Se obtuvieron correctamente los pedidos en el servicio de los pedidos(PedidosService)");

                    return r;
                }
                else
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "el metodo de ConsultarPedidos() no devolvió ningun registro.",
                        Errors = new List<ErrorModel> { new() { Code = 404, Detail = "el metodo de ConsultarPedidos() no devolvió ningun registro." } }
                    };

                    MyLogger.logger.Information("el metodo de ConsultarPedidos() no devolvió ningun registro.");

                    return r;
                }
            }
            catch (Exception ex)
            {
                // The detail joins the outer and inner messages. With no inner exception it ends
                // in ". " followed by nothing.
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel> { new() { Code = 0, Detail = ex.Message + ". " + ex.InnerException?.Message } }
                };

                MyLogger.logger.Error("Se produjo una excepcion al intentar obtener los pedidos en el servicio de los pedidos(PedidosService)" + ex.Message);

                return r;
            }
        }

        /// <summary>
        /// Confirms that a header with NUMINT equal to pedidoID still has the state used to list
        /// headers (PEDPICKING NUMER1_). An order that was listed earlier fails here if its state
        /// changed meanwhile. On success the response is returned untouched.
        /// </summary>
        public async Task<ResponseModelDTO> CheckearPedidoAsync(int pedidoID)
        {
            var oResponse = new ResponseModelDTO();

            try
            {
                #region reestablecer conexion

                oResponse.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                // Returns with the reset errors set but without changing Success.
                if (oResponse.Errors != null)
                {
                    return oResponse;
                }

                #endregion

                if (_entorno.PH.Setear("PEDPICKING") == false)
                {
                    oResponse.Success = false;
                    oResponse.Errors = new ErrorDetailModel
                    {
                        State = "Error",
                        Code = 0,
                        Type = "https://httpstatuses.com/400",
                        Detail = "Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)",
                        Errors = new List<ErrorModel> { new() { Code = 0, Detail = "Error al setear los parametros del entorno en el servicio de los pedidos(PedidosService)" } }
                    };

                    MyLogger.logger.Error("Error al intentar setear los datos del parametro PEDPICKING en CheckPedidoAsync()-PedidosService().");

                    return oResponse;
                }

                // Runs as an EF Core existence query against the database through _context.
                // Because it bypasses StockHelper, it uses the same PH values that Setear just
                // loaded.
                var cabeceraEncontrada = await _context.MOVNOCONTABLEs.AnyAsync(x => x.NUMINT == pedidoID && x.ESTADO == _entorno.PH.NUMER1_);

                if (cabeceraEncontrada == true)
                {
                    return oResponse;
                }
                else
                {
                    oResponse.Success = false;
                    oResponse.Errors = new ErrorDetailModel
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "El pedido no existe o no esta disponible para tomar.",
                        Errors = new List<ErrorModel> { new() { Code = 404, Detail = "El pedido no existe o no esta disponible para tomar." } }
                    };

                    return oResponse;
                }
            }
            catch (Exception ex)
            {
                oResponse.Success = false;
                oResponse.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel> { new() { Code = 0, Detail = ex.Message + ". " + ex.InnerException?.Message } }
                };

                MyLogger.logger.Error("Se produjo una excepcion al intentar chequear el pedido en el servicio de los pedidos(PedidosService)" + ex.Message);

                return oResponse;
            }
        }

        /// <summary>
        /// Loads an order's lines and marks each one EnProceso under the current user's NUMERO_, so
        /// the lines count as taken by that user. If the WMSPREPAR parameter's BOOLE1_ is true,
        /// each line's CantPedida is replaced by CantAPreparar.
        /// </summary>
        public async Task<ObtenerDetallePedidoResponseDTO> ObtenerDetallePedidoAsync(int pedidoID)
        {
            var r = new ObtenerDetallePedidoResponseDTO();

            try
            {
                var esPrepar = false;

                #region reestablecer conexion

                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    return r;
                }

                #endregion
                StockHelper = new(_entorno);

                // If WMSPREPAR cannot be loaded, esPrepar stays false and the method goes on with
                // the ordered quantities; no error is raised.
                if (_entorno.PH.Setear("WMSPREPAR") == true)
                {
                    esPrepar = _entorno.PH.BOOLE1_;
                }

                // The pedidoID and the trailing true select this order's lines. The other
                // arguments are fixed empty or zero values.
                DataTable dtPedidos = StockHelper.ConsultarDetallePedidos(pedidoID, "", 0, 0, 0, true);

                if (dtPedidos != null && dtPedidos.Rows.Count > 0)
                {
                    r.DetallePedido = _mapper.Map<List<DetallePedidoDTO>>(dtPedidos);

                    // Lines are updated one by one. When one fails, the loop stops: lines before
                    // it keep EnProceso, lines after it stay untouched, and DetallePedido is still
                    // returned together with the error.
                    foreach (var linea in r.DetallePedido)
                    {
                        if (esPrepar == true)
                        {
                            // Only the DTO is changed here; what the client sees as the ordered
                            // amount becomes the amount to prepare.
                            linea.CantPedida = linea.CantAPreparar;
                        }

                        if (StockHelper.CambiarEstadoLineasTomadas(linea.Numint, (short)EstadosLineas.EnProceso, _entorno.Usuario.NUMERO_) == false)
                        {
                            r.Success = false;
                            r.Errors = new ErrorDetailModel { State = "Error", Code = 0, Type = "https://httpstatuses.com/400", Detail = "Error al cambiar el estado de las lineas del pedido.", Errors = new List<ErrorModel> { new() { Code = 0, Detail = "Error al cambiar el estado de las lineas del pedido." } } };

                            MyLogger.logger.Error("Error al cambiar el estado de las lineas del pedido en GetPedidoDetalleAsync()-PedidosService().");

                            return r;
                        }
                    }

                    MyLogger.logger.Information("Se obtuvieron correctamente el detalle del pedido en el servicio de los pedidos(PedidosService)");

                    return r;
                }
                else
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "el metodo de ConsultarPedidos() no devolvió ningun registro.",
                        Errors = new List<ErrorModel> { new() { Code = 404, Detail = "el metodo de ConsultarPedidos() no devolvió ningun registro." } }
                    };

                    MyLogger.logger.Information("el metodo de ConsultarPedidos() no devolvió ningun registro.");

                    return r;
                }
            }
            catch (Exception ex)
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel> { new() { Code = 0, Detail = ex.Message + ". " + ex.InnerException?.Message } }
                };

                MyLogger.logger.Error("Se produjo una excepcion al intentar obtener los detalles de pedido en el servicio de los pedidos(PedidosService)" + ex.Message);

                return r;
            }
        }

        /// <summary>
        /// Sets the final state of one picked line. A specialState of 0 gives Terminado, 1 gives
        /// Skipeado and 2 gives SinStock. Any other value leaves newState at 0, which equals
        /// Pendiente. For example, specialState = 5 writes state 0 and returns the line to pending.
        /// </summary>
        public ResponseModelDTO CambiarEstadoLinea(DetallePedidoDTO lineaPreparada, int specialState = 0)
        {
            var r = new ResponseModelDTO();

            try
            {
                #region reestablecer conexion

                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    return r;
                }

                #endregion

                StockHelper = new(_entorno);

                short newState = 0;

                if (specialState == 0)
                {
                    newState = (short)EstadosLineas.Terminado;
                }
                else if (specialState == 1)
                {
                    newState = (short)EstadosLineas.Skipeado;
                }
                else if (specialState == 2)
                {
                    newState = (short)EstadosLineas.SinStock;
                }

                // A null CantPreparada is sent as 0 prepared units.
                int preparada = lineaPreparada.CantPreparada ?? 0;

                // Unlike the other state changes, this call also passes the prepared quantity and
                // the line's serialized products, so those are recorded together with the new
                // state.
                if (StockHelper.CambiarEstadoLineasTomadas(lineaPreparada.Numint, newState, _entorno.Usuario.NUMERO_, preparada, lineaPreparada.productosSerializados) == false)
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel { State = "Error", Code = 0, Type = "https://httpstatuses.com/400", Detail = "Error al cambiar el estado de las lineas del pedido.", Errors = new List<ErrorModel> { new() { Code = 0, Detail = "Error al cambiar el estado de las lineas del pedido." } } };

                    // The line's fields are concatenated with no separators, so values in this log
                    // entry run together.
                    MyLogger.logger.Error($"Error al intentar cambiar el estado de la linea {lineaPreparada.Numint}{lineaPreparada.Descri}{lineaPreparada.Codigo}{lineaPreparada.Pedido}{lineaPreparada.CantPedida}{lineaPreparada.CantPreparada}{lineaPreparada.CodigoUbi}{lineaPreparada.UbiProducto}{lineaPreparada.Estado}{lineaPreparada.Serial} del pedido en GetPedidoDetalleAsync()-PedidosService().");

                    return r;
                }

                return r;
            }
            catch (Exception ex)
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel { State = "Error", Code = 0, Type = "https://httpstatuses.com/400", Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.", Errors = new List<ErrorModel> { new() { Code = 0, Detail = ex.Message + ". " + ex.InnerException?.Message } } };

                // lineaPreparada is dereferenced inside the catch block as well, to log the order
                // number.
                MyLogger.logger.Error($"Se produjo una excepcion al intentar cambiar el estado de las lineas del pedido {lineaPreparada.Pedido} en el servicio de los pedidos(PedidosService)" + ex.Message + ex.InnerException?.Message);

                return r;
            }
        }

        /// <summary>
        /// Reads the serial rows for pedidoID through StockHelper.ConsultarConSeriales and maps
        /// them to SerialDTO.
        /// </summary>
        public ObtenerSerialesResponseDTO ObtenerSeriales(int pedidoID)
        {
            var r = new ObtenerSerialesResponseDTO();

            try
            {
                #region reestablecer conexion

                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    return r;
                }

                #endregion

                StockHelper = new(_entorno);

                DataTable dtSeriales = StockHelper.ConsultarConSeriales(pedidoID);

                // As with the headers, null and empty results both become 404, and this branch
                // writes no log entry.
                if (dtSeriales != null && dtSeriales.Rows.Count > 0)
                {
                    r.Seriales = _mapper.Map<List<SerialDTO>>(dtSeriales);

                    MyLogger.logger.Information($"Se obtuvieron correctamente los seriales del pedido {pedidoID} en el servicio de los pedidos(PedidosService)");

                    return r;
                }
                else
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "el metodo de ConsultarConSeriales() no devolvió ningun registro.",
                        Errors = new List<ErrorModel> { new() { Code = 404, Detail = "el metodo de ConsultarConSeriales() no devolvió ningun registro." } }
                    };

                    return r;
                }
            }
            catch (Exception ex)
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 0,
                    Type = "https://httpstatuses.com/400",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel> { new() { Code = 0, Detail = ex.Message + ". " + ex.InnerException?.Message } }
                };

                MyLogger.logger.Error($"Se produjo una excepcion al intentar obtener los seriales del pedido {pedidoID} en el servicio de los pedidos(PedidosService)" + ex.Message + ex.InnerException?.Message);

                return r;
            }
        }

        /// <summary>
        /// Asks StockHelper.CambiarEstadoPedido to move the order header to its next state; the
        /// target state is chosen inside that helper. Both failure paths use code 500, unlike the
        /// 0/400 used elsewhere in this class.
        /// </summary>
        public ResponseModelDTO CambioEstadoCabecera(int pedidoid)
        {
            var r = new ResponseModelDTO();

            try
            {
                #region reestablecer conexion

                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    return r;
                }

                #endregion

                StockHelper = new(_entorno);

                // On success nothing is set, so the untouched response from the single return
                // below signals success.
                if (StockHelper.CambiarEstadoPedido(pedidoid) == false)
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Error",
                        Code = 500,
                        Type = "https://httpstatuses.com/500",
                        Detail = "Error al cambiar el estado de la cabecera del pedido.",
                        Errors = new List<ErrorModel> { new() { Code = 500, Detail = "Error al cambiar el estado de la cabecera del pedido." } }
                    };

                    MyLogger.logger.Error($"Error al intentar cambiar el estado de la cabecera del pedido {pedidoid} en CambioEstadoCabecera()-PedidosService().");
                }
            }
            catch (Exception ex)
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Error",
                    Code = 500,
                    Type = "https://httpstatuses.com/500",
                    Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.",
                    Errors = new List<ErrorModel> { new() { Code = 500, Detail = ex.Message + ". " + ex.InnerException?.Message } }
                };

                MyLogger.logger.Error($"Se produjo una excepcion al intentar cambiar el estado de la cabecera del pedido {pedidoid} en el servicio de los pedidos(PedidosService)" + ex.Message + ex.InnerException?.Message);
            }

            return r;
        }

        /// <summary>
        /// Returns taken lines to Pendiente under the current user, for example when picking is
        /// abandoned. An empty list does nothing and reports success. A null list throws in the
        /// foreach, which the catch turns into an error response.
        /// </summary>
        public ResponseModelDTO CancelarLineasTomadas(List<DetallePedidoDTO> lineasCanceladas)
        {
            var r = new ResponseModelDTO();

            try
            {
                #region reestablecer conexion

                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    return r;
                }

                #endregion

                StockHelper = new(_entorno);

                // Stops at the first failure. Lines earlier in the list are already pending again,
                // and later ones keep their state.
                foreach (var linea in lineasCanceladas)
                {
                    if (StockHelper.CambiarEstadoLineasTomadas(linea.Numint, (short)EstadosLineas.Pendiente, _entorno.Usuario.NUMERO_) == false)
                    {
                        r.Success = false;
                        r.Errors = new ErrorDetailModel { State = "Error", Code = 0, Type = "https://httpstatuses.com/400", Detail = "Error al cambiar el estado de las lineas del pedido.", Errors = new List<ErrorModel> { new() { Code = 0, Detail = "Error al cambiar el estado de las lineas del pedido." } } };

                        MyLogger.logger.Error($"Error al intentar cambiar el estado de la linea {linea.Numint} del pedido en CancelarLineasTomadas()-PedidosService().");

                        return r;
                    }
                }
            }
            catch (Exception ex)
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel { State = "Error", Code = 0, Type = "https://httpstatuses.com/400", Detail = "Se produjo una excepcion al intentar consumir el service de pedidos.", Errors = new List<ErrorModel> { new() { Code = 0, Detail = ex.Message + ". " + ex.InnerException?.Message } } };

                // Inner and outer exception messages are appended directly to the log text with no
                // separator.
                MyLogger.logger.Error("Se produjo una excepcion al intentar cancelar las lineas del pedido en el servicio de los pedidos(PedidosService)" + ex.Message + ex.InnerException?.Message);
            }

            return r;
        }
    }
}
