/*
 * Records a batch of readings sent through the API as a stock document. SubirLecturasAsync first
 * reconnects the shared Entorno for the given alias and user. It then requires
 * Setear("APIPOSTLEC") to succeed and routes by user name: names containing "@" go to
 * GrabarNoContable, which builds a BEComproNoCon, and all others go to GrabarAjusteDeStock, which
 * builds a BEComproStock. Both writers fill a header from _entorno and the lecture, reserve a
 * number with GetProximoNro, add one line per DetalleLectura entry and call Grabar. They answer
 * with a ResponseModelDTO whose Errors holds a 404-style or 500-style detail on failure.
 */
using AutoMapper;
using DorvaBex.DTOs.DTOModels;
using DorvaBex.DTOs.Lecturas;
using DorvaBex.Interfaces;
using DorvaBex.UtilData;
using BE_Comprobantes;
using SylaVel;
using DBContext;
using System.Data;
using static Comunes.MyLogger;

namespace DorvaBex.Services
{
    /// <summary>
    /// Every method works on the same _entorno field and changes it (reconnection, UseCase), so
    /// calls on one instance share that state.
    /// </summary>
    public class LecturasService : ILecturasService
    {
        /// <summary>
        /// Keeps the Entorno received at construction, because _entorno can be replaced by
        /// ReestablecerConexion. The sales point fallback below reads from _entorno.
        /// </summary>
        Entorno _entornoInicial;
        /// <summary>
        /// Used only to be passed to FunComunes.ReestablecerConexion.
        /// </summary>
        private readonly dbContext _context;
        /// <summary>
        /// Turns each DetalleLectura item into a DataRow in GrabarAjusteDeStock, whose columns are
        /// then read by name.
        /// </summary>
        private readonly IMapper _mapper;
        /// <summary>
        /// Passed by reference to ReestablecerConexion, so every later step, including the UseCase
        /// assignments, works on whatever instance that call leaves here.
        /// </summary>
        private Entorno _entorno;
        /// <summary>
        /// Like _config, only handed to ReestablecerConexion.
        /// </summary>
        private readonly Microsoft.AspNetCore.Http.IHttpContextAccessor _contextAccessor;
        private readonly Microsoft.Extensions.Configuration.IConfiguration _config;


        public LecturasService(dbContext context, IMapper mapper, Entorno entorno, Microsoft.AspNetCore.Http.IHttpContextAccessor httpContextAccessor, Microsoft.Extensions.Configuration.IConfiguration configuration)
        {
            _entornoInicial = entorno;
            _context = context;
            _mapper = mapper;
            // Both fields start on the same instance; only _entorno can later be swapped.
            _entorno = _entornoInicial;
            _contextAccessor = httpContextAccessor;
            _config = configuration;
        }

        /// <summary>
        /// Returns early with the reconnection errors if there are any; otherwise the result comes
        /// entirely from one of the two writers. There is no await and no try here, so the method
        /// runs synchronously and an exception from reconnection or Setear reaches the caller.
        /// </summary>
        public async Task<ResponseModelDTO> SubirLecturasAsync(LecturaDTO dto, string alias, string user)
        {
            var response = new ResponseModelDTO();
            response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context, alias, user);
            // A null Errors means the reconnection succeeded.
            if (response.Errors != null)
            {
                return response;
            }

            // Both writers read TEXTO1_ or TEXTO2_, MEMO1_ and NUMER1_ while "APIPOSTLEC" is the
            // last key given to Setear, so this call must come first.
            if (!_entorno.PH.Setear("APIPOSTLEC"))
            {
                response.Success = false;
                response.Errors = new ErrorDetailModel()
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "No se pudo setear el parametro.",
                    Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Title = "No se pudo setear el parametro.",
                                    Detail = "No se pudo setear el parametro.",
                                    Source = "_entorno.PH.Setear()"
                                }
                            }
                };
                logger.Error("No se pudo setear el Helper de Parametros.");
                return response;
            }

            //Fijarnos si el Usuario es un Cliente (En ese caso el campo NOMBRE tiene una @)
            if (user.Contains("@"))
            {
                response = GrabarNoContable(dto, user);

            }
            else
            {
                response = GrabarAjusteDeStock(dto, user);
            }

            return response;
        }

        /// <summary>
        /// Builds and saves one BEComproStock from the lecture. Any exception, including a bad cast
        /// or a missing FECHA, is caught and turned into a 500-style response. A zero Numero or a
        /// zero result from Grabar gives a 404-style one, and success returns a response with
        /// Errors left unset.
        /// </summary>
        internal ResponseModelDTO GrabarAjusteDeStock(LecturaDTO dto, string user)
        {
            try
            {
                var response = new ResponseModelDTO();
                var ajuste = new BEComproStock(_entorno);
                // The document code is the last three characters of TEXTO1_; a seven-character
                // value yields its characters at positions 4 to 6. A value shorter than three
                // characters makes Substring throw, which ends in the 500 response. The full value
                // becomes UseCase.
                ajuste.Codigo = _entorno.PH.TEXTO1_.Substring(_entorno.PH.TEXTO1_.Length - 3);
                _entorno.UseCase = _entorno.PH.TEXTO1_;

                // FECHA is nullable and .Value throws when it is missing, so a lecture without a
                // date fails with the 500 response.
                ajuste.MovArticulos.FECHA_ = dto.FECHA.Value;
                ajuste.MovArticulos.COMPRO_ = ajuste.Codigo;
                ajuste.MovArticulos.DEPOSI_ = _entorno.Usuario.DEPOSI_;
                ajuste.MovArticulos.OBSERV_ = dto.OBSERV;

                // Example: PTOVTA_ 0 with NUMER1_ 5 gives 5, while PTOVTA_ 3 gives 3 whatever
                // NUMER1_ holds.
                ajuste.PtoVta = _entorno.Usuario.PTOVTA_ == 0 ? (short)_entorno.PH.NUMER1_ : _entorno.Usuario.PTOVTA_;
                ajuste.Letra = _entorno.PH.MEMO1_;

                // Runs after Codigo, PtoVta and Letra are set. A Numero of 0 afterwards means no
                // number was obtained, and the method returns without saving.
                ajuste.GetProximoNro();

                if (ajuste.Numero == 0)
                {
                    response.Success = false;
                    response.Errors = new ErrorDetailModel()
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "No se pudo setear el talonario.",
                        Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Title = "No se pudo setear el talonario.",
                                    Detail = "No se pudo setear el talonario.",
                                    Source = "ComproStock.GetProximoNro()"
                                }
                            }
                    };
                    logger.Error("No se pudo setear el talonario.");
                    return response;
                }

                // Copied only after the zero check, so a failed numbering never reaches the
                // movement header.
                ajuste.MovArticulos.NROCOM_ = ajuste.NroComGrabacion;

                // An empty list skips the loop and Grabar still runs; a null list makes Any throw
                // and ends in the 500 response.
                if (dto.DetalleLectura.Any())
                {
                    foreach (var detalle in dto.DetalleLectura)
                    {
                        // Columns are read by name with direct casts, so a missing column or a
                        // value of another type (DBNull included) throws, and the catch below
                        // turns that into the 500 response.
                        var detalleDR = _mapper.Map<DataRow>(detalle);

                        //SI ESTA SETEADO EL PARAMETRO USAMOS EL CODABR (EAN O GTIN) Y NO EL CODIGO DE BARRAS
                        string productId = detalleDR["CODABR"].ToString();
                        // Setear("MAESTROAPI") is called again for every line, and BOOLE1_ is read
                        // only when it returns true. An empty CODABR falls back to PRODUCTID even
                        // with the setting on; the two calls differ only in their last argument.
                        if (_entorno.PH.Setear("MAESTROAPI") && _entorno.PH.BOOLE1_ && !string.IsNullOrEmpty(productId))
                        {
                            ajuste.AddArtFromAPI((string)detalleDR["SERIALID"],
                                 (int)detalleDR["QUANTITY"],
                                 (decimal)detalleDR["WEIGHT"],
                                 productId);

                        }
                        else
                        {
                            ajuste.AddArtFromAPI((string)detalleDR["SERIALID"],
                                (int)detalleDR["QUANTITY"],
                                (decimal)detalleDR["WEIGHT"],
                                (string)detalleDR["PRODUCTID"]);

                        }
                    }
                }

                // A return value of 0 is the only failure signal checked here; the error is logged
                // before the response is built.
                if (ajuste.Grabar() == 0)
                {
                    logger.Error("No se pudo grabar el movimiento de stock.");
                    response.Success = false;
                    response.Errors = new ErrorDetailModel()
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "No se pudo grabar el movimiento de stock.",
                        Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Title = "No se pudo grabar el movimiento de stock.",
                                    Detail = "No se pudo grabar el movimiento de stock.",
                                    Source = "ComproStock.Grabar()"
                                }
                            }
                    };
                }
                return response;
            }
            catch (Exception ex)
            {
                // The log adds the exception and inner exception messages, while the caller sees
                // only the generic text with the method name as Source.
                logger.Error(ex, "Error al grabar el movimiento de stock." + ex.Message + ex.InnerException?.Message);
                return new ResponseModelDTO()
                {
                    Success = false,
                    Errors = new ErrorDetailModel()
                    {
                        State = "Internal Server Error",
                        Code = 500,
                        Type = "https://httpstatuses.com/500",
                        Detail = "Error al grabar el movimiento de stock.",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel()
                            {
                                Code = 500,
                                Title = "Error al grabar el movimiento de stock.",
                                Detail = "Error al grabar el movimiento de stock.",
                                Source = "GrabarAjusteDeStock()"
                            }
                        }
                    }
                };

            }
        }

        /// <summary>
        /// Builds and saves one BEComproNoCon for a client user. It dates the header with today
        /// rather than dto.FECHA and takes the sales point from the user with no fallback.
        /// NroCuenta comes from CuentaB2B.NUMINT_. Failures map to the same 404-style and 500-style
        /// responses as GrabarAjusteDeStock.
        /// </summary>
        internal ResponseModelDTO GrabarNoContable(LecturaDTO dto, string user)
        {
            try
            {
                var response = new ResponseModelDTO();

                var notaDePedido = new BEComproNoCon(_entorno);
                // Same last-three-characters rule as the stock path, but applied to TEXTO2_.
                notaDePedido.Codigo = _entorno.PH.TEXTO2_.Substring(_entorno.PH.TEXTO2_.Length - 3);
                _entorno.UseCase = _entorno.PH.TEXTO2_;
                notaDePedido.PtoVta = _entorno.Usuario.PTOVTA_;
                notaDePedido.Letra = _entorno.PH.MEMO1_;
                notaDePedido.Cab.FECHA_ = DateTime.Today;
                notaDePedido.Cab.MONEDA_ = notaDePedido.MonedaXDefecto;
                notaDePedido.Cab.OBSERV_ = dto.OBSERV;
                notaDePedido.Cab.COMPRO_ = notaDePedido.Codigo;
                notaDePedido.Cab.DEPOSI_ = _entorno.Usuario.DEPOSI_;
                notaDePedido.NroCuenta = _entorno.CuentaB2B.NUMINT_;

                notaDePedido.GetProximoNro();
                // NROCOM_ is copied before the Numero check; on a zero Numero the method returns
                // without saving, so that value is never used.
                notaDePedido.Cab.NROCOM_ = notaDePedido.NroComGrabacion;
                if (notaDePedido.Numero == 0)
                {
                    response.Success = false;
                    response.Errors = new ErrorDetailModel()
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "No se pudo setear el talonario.",
                        Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Title = "No se pudo setear el talonario.",
                                    Detail = "No se pudo setear el talonario.",
                                    Source = "ComproNoCon.GetProximoNro()"
                                }
                            }
                    };
                    logger.Error("No se pudo setear el talonario.");
                    return response;
                }

                // An empty list still leads to Grabar, and a null list throws into the catch
                // below.
                if (dto.DetalleLectura.Any())
                {
                    foreach (var detalle in dto.DetalleLectura)
                    {
                        // The unit is looked up from PRODUCTID even when CODABR is the code added
                        // below; UNIDAD_ is read only after Validar runs on that code.
                        notaDePedido.StockHelper.Art.CODIGO_ = detalle.PRODUCTID;
                        notaDePedido.StockHelper.Art.Validar();

                        decimal? cantidad = decimal.Zero;
                        // Articles whose unit equals MuestraColumnaEnUnidad are counted by WEIGHT,
                        // all others by QUANTITY. Example: WEIGHT 2.5 and QUANTITY 3 give 2.5 for
                        // such an article and 3 otherwise. A null chosen value makes
                        // cantidad.Value throw below.
                        cantidad = (notaDePedido.StockHelper.Art.UNIDAD_ == notaDePedido.MuestraColumnaEnUnidad) ? detalle.WEIGHT : detalle.QUANTITY;
                        string articulo = "";
                        //SI ESTA SETEADO EL PARAMETRO USAMOS EL CODABR (EAN O GTIN) Y NO EL CODIGO DE BARRAS
                        if (_entorno.PH.Setear("MAESTROAPI") && _entorno.PH.BOOLE1_ && !string.IsNullOrEmpty(detalle.CODABR))

                        {
                            articulo = detalle.CODABR;
                        }
                        else
                        {
                            articulo = detalle.PRODUCTID;
                        }
                        // Only the code, the quantity, the unit column and detalle.WEIGHT come
                        // from the lecture; every other argument is fixed. WEIGHT.Value throws
                        // when WEIGHT is null.
                        notaDePedido.AddArt(articulo, cantidad.Value, decimal.Zero, decimal.Zero, decimal.Zero, "", decimal.Zero, decimal.Zero, decimal.Zero,
                                     false, 0, -999, notaDePedido.MuestraColumnaEnUnidad, 0, 0, 0, detalle.WEIGHT.Value);

                    }
                }

                // Zero from Grabar is the failure signal, and the log and error text refer to a
                // stock movement on this path as well.
                if (notaDePedido.Grabar() == 0)
                {
                    logger.Error("No se pudo grabar el movimiento de stock.");
                    response.Success = false;
                    response.Errors = new ErrorDetailModel()
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "No se pudo grabar el movimiento de stock.",
                        Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Title = "No se pudo grabar el movimiento de stock.",
                                    Detail = "No se pudo grabar el movimiento de stock.",
                                    Source = "ComproNoCon.Grabar()"
                                }
                            }
                    };
                }
                return response;
            }
            catch (Exception ex)
            {
                // Unlike the stock path, the message text is not extended with the exception
                // messages; only the exception object is passed along.
                logger.Error(ex, "Error al grabar el movimiento de stock.");
                return new ResponseModelDTO()
                {
                    Success = false,
                    Errors = new ErrorDetailModel()
                    {
                        State = "Internal Server Error",
                        Code = 500,
                        Type = "https://httpstatuses.com/500",
                        Detail = "Error al grabar el movimiento de stock.",
                        Errors = new List<ErrorModel>
{
                            new ErrorModel()
                            {
                                Code = 500,
                                Title = "Error al grabar el movimiento de stock.",
                                Detail = "Error al grabar el movimiento de stock.",
                                Source = "GrabarNoContable()"
                            }
                        }
                    }
                };

            }
        }
    }
}
