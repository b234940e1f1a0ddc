/*
 * Receives readings uploaded from the application and records them as a document through
 * BE_Comprobantes. SubirLecturasAsync restores the connection environment and loads the APIPOSTLEC
 * parameter set into _entorno.PH. It then passes the DTO by user type to GrabarAjusteDeStock,
 * which builds a BEComproStock document, or to GrabarNoContable, which builds a BEComproNoCon.
 * Both writers run in the same order: set code, letter and point of sale from the parameters and
 * the user, reserve the next number, add one line per reading, then save. A zero number or a zero
 * result from Grabar becomes a 404-style error, and an exception inside a writer becomes a
 * 500-style one.
 */
using AutoMapper;
using BE_Cuentas;
using SylaVel;
using Comunes;
using DBContext;
using Newtonsoft.Json;
using SabioAPI.DTOs;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Lecturas;
using SabioAPI.Interfaces;
using SabioAPI.UtilData;
using SabioWeb.Shared;
using Serilog;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using BE_Comprobantes;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;
using Microsoft.IdentityModel.Tokens;
using UtilData;
using FunComunes = SabioAPI.UtilData.FunComunes;

namespace SabioAPI.Services
{
    /// <summary>
    /// Keeps the constructor's Entorno in _entornoInicial next to the inherited _entorno. The stock
    /// path reads its point of sale from the former and everything else from the latter.
    /// </summary>
    public class LecturasService : BaseService, ILecturasService
    {
        private SylaVel.Entorno _entornoInicial;
        public LecturasService(Entorno entorno, dbContext context, IHttpContextAccessor httpContextAccessor, IConfiguration configuration, IMapper mapper) : base(entorno, context, httpContextAccessor, configuration, mapper)
        {
            // _entornoInicial holds the Entorno passed to the constructor. _entorno can be
            // replaced by reference in ReestablecerConexion, so reads through _entornoInicial may
            // see a different instance than reads through _entorno.
            _entornoInicial = entorno;
        }
        /// <summary>
        /// Subida de lecturas que puedan llegar desde la aplicacion
        /// </summary>
        public async Task<ResponseModelDTO> SubirLecturasAsync(LecturaDTO dto, int usertype)
        {
            // This method has no try block. An exception from ReestablecerConexion or Setear
            // propagates to the caller, while exceptions inside the two writers are caught there.
            ResponseModelDTO r = new ResponseModelDTO();
            r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

            if (r.Errors != null)
            {
                return r;
            }


            // Setear loads the APIPOSTLEC set into PH, and the writers read TEXTO1_, TEXTO2_ and
            // MEMO1_ from it. A false result therefore stops the upload before anything is
            // written.
            if (!_entorno.PH.Setear("APIPOSTLEC"))
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Internal Server Error",
                    Code = 500,
                    Type = "https://httpstatuses.com/404",
                    Detail = "No se pudo setear el parametro.",
                    Errors = new List<ErrorModel> 
                    { 
                        new ErrorModel 
                        { 
                            Code = 500, 
                            Title = "No se pudo setear el parametro.", 
                            Detail = "No se pudo setear el parametro APIPOSTLEC.",
                            Source = "_entorno.PH.Setear()"
                        }
                    }
                };
                MyLogger.logger.Error("No se pudo setear el Helper de Parametros.");
                return r;
            }

            // Only usertype 0 writes a stock adjustment. Any other value, negatives included, goes
            // to GrabarNoContable.
            if (usertype == 0)
            {
                r = GrabarAjusteDeStock(dto);
            }
            else
            {
                r = GrabarNoContable(dto);
            }

            return r;
        }

        /// <summary>
        /// Builds and saves a BEComproStock document. The date comes from dto.FECHA, the deposit
        /// from the current user, and one line from each DetalleLectura entry. On success the
        /// ResponseModelDTO created at the start is returned unchanged.
        /// </summary>
        internal ResponseModelDTO GrabarAjusteDeStock(LecturaDTO dto)
        {
            ResponseModelDTO r = new ResponseModelDTO();

            try
            {
                // Setear
                BE_Comprobantes.BEComproStock cs = new BE_Comprobantes.BEComproStock(_entorno);

                // The document code is the last three characters of TEXTO2_, so "ABC123" gives
                // "123". A TEXTO2_ shorter than three characters makes Substring throw, which ends
                // in the 500 envelope.
                cs.Codigo = _entorno.PH.TEXTO2_.Substring(_entorno.PH.TEXTO2_.Length - 3);
                // This path sets UseCase from TEXTO1_, while GrabarNoContable uses TEXTO2_.
                _entorno.UseCase = _entorno.PH.TEXTO1_;
                // A null FECHA makes this cast throw, and the error is reported through the catch
                // as a 500.
                cs.MovArticulos.FECHA_ = (DateTime)dto.FECHA;
                cs.MovArticulos.COMPRO_ = cs.Codigo;
                cs.MovArticulos.DEPOSI_ = _entorno.Usuario.DEPOSI_;
                cs.MovArticulos.OBSERV_ = dto.OBSERV;
                // Falls back to NUMER1_ when the user has no point of sale: PTOVTA_ 0 with NUMER1_
                // 5 gives 5, and PTOVTA_ 3 gives 3. Both values are read from _entornoInicial, not
                // from the _entorno that ReestablecerConexion refreshed.
                cs.PtoVta = _entornoInicial.Usuario.PTOVTA_ == 0
                ? (short)_entornoInicial.PH.NUMER1_
                : _entornoInicial.Usuario.PTOVTA_;
                cs.Letra = _entorno.PH.MEMO1_;
                // GetProximoNro fills Numero and NroComGrabacion, so both are read only after this
                // call.
                cs.GetProximoNro();
                // A zero number is recorded as an error and the method returns without saving.
                if (cs.Numero == 0)
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "No se pudo setear el talonario.",
                        Errors = new List<ErrorModel> { new ErrorModel 
                            { 
                                Code = 404, 
                                Title = "No se pudo setear el talonario.", 
                                Detail = "No se pudo setear el talonario.",
                                Source = "ComproStock.GetProximoNro()"
                            } 
                        }
                    };
                    MyLogger.logger.Error("No se pudo setear el talonario.");
                    return r;
                }
                cs.MovArticulos.NROCOM_ = cs.NroComGrabacion;

                // Agregar detalle
                if (dto.DetalleLectura.Any())
                {
                    foreach (DetalleLecturaDTO item in dto.DetalleLectura)
                    {
                        // Each reading becomes a DataRow through AutoMapper, and its columns are
                        // unboxed with direct casts. A column stored as a different type than
                        // string, int or decimal throws InvalidCastException and aborts the whole
                        // document.
                        var detalleLectura = _mapper.Map<DataRow>(item);
                        string codigo = detalleLectura["CODABR"].ToString();
                        // Setear("MAESTROAPI") runs for every item, and BOOLE1_ is read right
                        // after it. When that flag is on and CODABR is non-empty, the line uses
                        // CODABR as the article code; otherwise it uses PRODUCTID. The code, use
                        // case and letter taken from APIPOSTLEC were read before this loop.
                        if (_entorno.PH.Setear("MAESTROAPI") && _entorno.PH.BOOLE1_ && !string.IsNullOrEmpty(codigo))
                        {
                            cs.AddArtFromAPI((string)detalleLectura["SERIALID"], (int)detalleLectura["QUANTITY"], (decimal)detalleLectura["WEIGHT"], codigo);
                        }
                        else
                        {
                            cs.AddArtFromAPI((string)detalleLectura["SERIALID"], (int)detalleLectura["QUANTITY"], (decimal)detalleLectura["WEIGHT"], (string)detalleLectura["PRODUCTID"]);
                        }
                    }
                }

                // Grabar
                if (cs.Grabar() == 0)
                {
                    // A zero from Grabar counts as a failed save. Any other return leaves r as it
                    // was created.
                    MyLogger.logger.Error("No se pudo grabar el movimiento de stock.");
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "No se pudo grabar el movimiento de stock.",
                        Errors = new List<ErrorModel> { new ErrorModel 
                            {
                                Code = 404, 
                                Title = "No se pudo grabar el movimiento de stock.", 
                                Detail = "No se pudo grabar el movimiento de stock.",
                                Source = "ComproStock.Grabar()"
                            } 
                        }
                    };
                }
            }
            catch (Exception ex)
            {
                // The log joins the exception message with the inner exception's message when one
                // exists, but the response keeps a fixed text and exposes neither.
                MyLogger.logger.Error(ex, "Error al grabar el movimiento de stock." + ex.Message + ex.InnerException?.Message);
                r = new ResponseModelDTO { Success = false, Errors = new ErrorDetailModel
                {
                    State = "Internal Server Error",
                    Code = 500,
                    Type = "https://httpstatuses.com/500",
                    Detail = "Error al grabar el movimiento de stock.",
                    Errors = new List<ErrorModel> { new ErrorModel 
                        {
                            Code = 500, 
                            Title = "Error al grabar el movimiento de stock.", 
                            Detail = "Error al grabar el movimiento de stock.",
                            Source = "GrabarAjusteDeStock()" 
                        } 
                    }
                } };
            }

            return r;
        }

        /// <summary>
        /// Builds and saves a BEComproNoCon document. Compared with GrabarAjusteDeStock, the date
        /// is today instead of dto.FECHA and the point of sale comes from _entorno with no
        /// fallback. UseCase is TEXTO2_, the account is the CuentaB2B NUMINT_, and each line's
        /// quantity depends on the article's unit.
        /// </summary>
        internal ResponseModelDTO GrabarNoContable(LecturaDTO dto)
        {
            ResponseModelDTO r = new ResponseModelDTO();
            try
            {
                // Setear
                BE_Comprobantes.BEComproNoCon cs = new BE_Comprobantes.BEComproNoCon(_entorno);

                cs.Codigo = _entorno.PH.TEXTO2_.Substring(_entorno.PH.TEXTO2_.Length - 3);
                _entorno.UseCase = _entorno.PH.TEXTO2_;
                cs.PtoVta = _entorno.Usuario.PTOVTA_;
                cs.Letra = _entorno.PH.MEMO1_;

                cs.Cab.FECHA_ = DateTime.Today;
                cs.Cab.MONEDA_ = cs.MonedaXDefecto;
                cs.Cab.OBSERV_ = dto.OBSERV;
                cs.Cab.COMPRO_ = cs.Codigo;
                cs.Cab.DEPOSI_ = _entorno.Usuario.DEPOSI_;
                cs.NroCuenta = _entorno.CuentaB2B.NUMINT_;

                cs.GetProximoNro();
                // As in the stock path, this value is read after GetProximoNro runs.
                cs.Cab.NROCOM_ = cs.NroComGrabacion;
                if (cs.Numero == 0)
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "No se pudo setear el talonario.",
                        Errors = new List<ErrorModel> { new ErrorModel 
                            { 
                                Code = 404, 
                                Title = "No se pudo setear el talonario.", 
                                Detail = "No se pudo setear el talonario.",
                                Source = "ComproNoCon.GetProximoNro()" 
                            } 
                        }
                    };
                    MyLogger.logger.Error("No se pudo setear el talonario.");
                    return r;
                }

                // Agregar detalle
                if (dto.DetalleLectura.Any())
                {
                    foreach (DetalleLecturaDTO item in dto.DetalleLectura)
                    {
                        // The article is validated by PRODUCTID even when the line is later added
                        // under CODABR.
                        cs.StockHelper.Art.CODIGO_ = item.PRODUCTID;
                        cs.StockHelper.Art.Validar();
                        decimal? unidad1  = 0;
                        // When the article's unit equals MuestraColumnaEnUnidad, the line quantity
                        // is the reading's WEIGHT; otherwise it is its QUANTITY.
                        if (cs.StockHelper.Art.UNIDAD_ == cs.MuestraColumnaEnUnidad)
                        {
                            unidad1 = item.WEIGHT;
                        }
                        else
                        {
                            unidad1 = item.QUANTITY ?? (decimal?)null;
                        }

                        var codigoValue = "";

                        if (_entorno.PH.Setear("MAESTROAPI") && _entorno.PH.BOOLE1_ && !string.IsNullOrEmpty(item.CODABR))
                        {
                            codigoValue = item.CODABR;
                        }
                        else
                        {
                            codigoValue = item.PRODUCTID;
                        }

                        // Both unidad1 and WEIGHT are cast to decimal here. A null in either
                        // throws, so the document is not saved even when QUANTITY supplied the
                        // line quantity.
                        cs.AddArt(codigoValue, (decimal)unidad1, 0, 0, 0, "", 0, 0, 0, false, 0, -999, (decimal)cs.MuestraColumnaEnUnidad, 0, 0, 0, (decimal)item.WEIGHT);

                    }
                }

                // Grabar
                if (cs.Grabar() == 0)
                {
                    MyLogger.logger.Error("No se pudo grabar el movimiento de stock.");
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "Not Found",
                        Code = 404,
                        Type = "https://httpstatuses.com/404",
                        Detail = "No se pudo grabar el movimiento de stock.",
                        Errors = new List<ErrorModel> { new ErrorModel 
                            {
                                Code = 404, 
                                Title = "No se pudo grabar el movimiento de stock.", 
                                Detail = "No se pudo grabar el movimiento de stock.",
                                Source = "ComproNoCon.Grabar()" 
                            } 
                        }
                    };
                }
            }
            catch (Exception ex)
            {
                // Only the exception itself is logged here, without the inner message the stock
                // path appends.
                MyLogger.logger.Error(ex, "Error al grabar el movimiento de stock.");

                r = new ResponseModelDTO { Success = false, Errors = new ErrorDetailModel
                {
                    State = "Internal Server Error",
                    Code = 500,
                    Type = "https://httpstatuses.com/500",
                    Detail = "Error al grabar el movimiento de stock.",
                    Errors = new List<ErrorModel> { new ErrorModel 
                        {
                            Code = 500, 
                            Title = "Error al grabar el movimiento de stock.", 
                            Detail = "Error al grabar el movimiento de stock.",
                            Source = "GrabarNoContable()" 
                        } 
                    }
                } };
            }

            return r;
        }
    }
}
