/*
 * Fetches data for four read operations through BECuentas and returns it in a response envelope,
 * either as a single mapped DTO or as a mapped DTO list. Each method follows the same sequence:
 * restore the connection environment with FunComunes.ReestablecerConexion and return its errors if
 * it reports any, build a BECuentas on the refreshed _entorno, run the query, then map the result
 * with AutoMapper. A null or empty result becomes a 404-style ErrorDetailModel that is logged as
 * information. Any exception becomes a 500-style one that carries the exception message and is
 * logged as an error. No method rethrows, so failures reach the caller only inside the returned
 * object.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Web;
using BE_Cuentas;
using SylaVel;
using Comunes;
using DBContext;
using Microsoft.AspNetCore.Http;
using Microsoft.IdentityModel.Tokens;
using Newtonsoft.Json;
using SabioAPI.DTOs;
using SabioAPI.DTOs.Auth;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Brarilin;
using SabioAPI.UtilData;
using SabioWeb.Shared;
using Serilog;
using Microsoft.Extensions.Configuration;
using SabioAPI.Interfaces;
using AutoMapper;

namespace SabioAPI.Services
{
    /// <summary>
    /// Holds no state of its own. _entorno, _context, _contextAccessor, _config and _mapper come
    /// from BaseService. _entorno is passed by reference to ReestablecerConexion on every call, so
    /// BECuentas always works on whatever instance that call leaves behind.
    /// </summary>
    public class BrarilinService : BaseService, IBrarilinService
    {
        /// <summary>
        /// Forwards every dependency unchanged to BaseService.
        /// </summary>
        public BrarilinService(Entorno entorno, dbContext context, IHttpContextAccessor httpContextAccessor, IConfiguration configuration, IMapper mapper) : base(entorno, context, httpContextAccessor, configuration, mapper)
        {
        }

        /// <summary>
        /// Looks up the select data for one client id. This query returns a single object rather
        /// than a table, so only null counts as "no records". idcliente is passed through without
        /// any range check here.
        /// </summary>
        public async Task<ObtenerSelectSqlResponseDTO> GetSelectSql(int idcliente)
        {
            ObtenerSelectSqlResponseDTO r = new ObtenerSelectSqlResponseDTO();

            // The try also covers the reconnection, so an exception while restoring the
            // environment is reported with the same 500 envelope as a failed query.
            try
            {
                //Configura el Entorno
                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                // A non-null result from ReestablecerConexion means the environment could not be
                // restored. The response goes back with those errors and Success is not touched
                // here, so callers must inspect Errors rather than only Success.
                if (r.Errors != null)
                {
                    return r;
                }

                // BECuentas is created after the reconnection so that it receives the refreshed
                // _entorno.
                BECuentas cs = new BECuentas(_entorno);
                var selectsql = cs.ObtenerSelectSql(idcliente);

                if (selectsql != null)
                {
                    r.selectsql = _mapper.Map<SelectSqlModelDTO>(selectsql);
                }
                else
                {
                    // The not-found case repeats the same text in the envelope and in its single
                    // nested ErrorModel. The log entry names the v_clientes_reparto view.
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "No se encontraron registros.",
                        Code = 404,
                        Type = "Not Found",
                        Detail = "No se encontraron registros.",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel
                            {
                                Code = 404,
                                Title = "No se encontraron registros.",
                                Detail = "No se encontraron registros."
                            }
                        }
                    };

                    MyLogger.logger.Information("No se obtuvieron registros de la vista v_clientes_reparto para Brarilin selectsql.");
                }
                
                // On success r carries the mapped DTO, and Errors keeps the null that
                // ReestablecerConexion returned.
                return r;
            }
            catch (Exception ex)
            {
                // Any exception from the reconnection, the query or the mapping ends here. The raw
                // exception message is copied into both Detail fields, so it reaches the caller.
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Error al obtener registros.",
                    Code = 500,
                    Type = "Internal Server Error",
                    Detail = ex.Message,
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel
                        {
                            Code = 500,
                            Title = "Error al obtener registros.",
                            Detail = ex.Message
                        }
                    }
                };

                MyLogger.logger.Error("Error al obtener registros de la vista v_clientes_reparto para Brarilin selectsql: " + ex.Message);
                return r;
            }
        }

        /// <summary>
        /// Returns the rows from ObtenerSelectSql1o2 called with false. GetSelectSql2 calls the
        /// same query with true, so the two share one data source and differ only in that flag and
        /// in the DTO type they map to.
        /// </summary>
        public async Task<ObtenerSelectSql1ResponseDTO> GetSelectSql1()
        {
            ObtenerSelectSql1ResponseDTO r = new ObtenerSelectSql1ResponseDTO();

            try
            {
                //Configura el Entorno
                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    return r;
                }

                BECuentas cs = new BECuentas(_entorno);
                var dt = cs.ObtenerSelectSql1o2(false);

                // A null table and a table with zero rows are both treated as not found. A query
                // that matches nothing therefore yields the 404 envelope, not an empty list.
                if (dt != null && dt.Rows.Count > 0)
                {
                    // AutoMapper converts the DataTable into a list of SelectSql1ModelDTO. If the
                    // mapping throws, the error is reported as a 500.
                    r.selectsql1 = _mapper.Map<List<SelectSql1ModelDTO>>(dt);
                }
                else
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "No se encontraron registros.",
                        Code = 404,
                        Type = "Not Found",
                        Detail = "No se encontraron registros.",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel
                            {
                                Code = 404,
                                Title = "No se encontraron registros.",
                                Detail = "No se encontraron registros."
                            }
                        }
                    };

                    MyLogger.logger.Information("No se obtuvieron registros de la vista v_salida_reparto para Brarilin selectsql1.");
                }
                
                return r;
            }
            catch (Exception ex)
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Error al obtener registros.",
                    Code = 500,
                    Type = "Internal Server Error",
                    Detail = ex.Message,
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel
                        {
                            Code = 500,
                            Title = "Error al obtener registros.",
                            Detail = ex.Message
                        }
                    }
                };

                // The operation name in the log text (selectsql1, selectsql2, selectsql3) is what
                // separates entries from the three list methods, since all of them name
                // v_salida_reparto.
                MyLogger.logger.Error("Error al obtener registros de la vista v_salida_reparto para Brarilin en selectsql1: " + ex.Message);
                return r;
            }
        }

        /// <summary>
        /// Same flow as GetSelectSql1, but it passes true to ObtenerSelectSql1o2 and maps to
        /// SelectSql2ModelDTO.
        /// </summary>
        public async Task<ObtenerSelectSql2ResponseDTO> GetSelectSql2()
        {
            ObtenerSelectSql2ResponseDTO r = new ObtenerSelectSql2ResponseDTO();

            try
            {
                //Configura el Entorno
                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    return r;
                }

                BECuentas cs = new BECuentas(_entorno);
                var dt = cs.ObtenerSelectSql1o2(true);

                if (dt != null && dt.Rows.Count > 0)
                {
                    r.selectsql2 = _mapper.Map<List<SelectSql2ModelDTO>>(dt);
                }
                else
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "No se encontraron registros.",
                        Code = 404,
                        Type = "Not Found",
                        Detail = "No se encontraron registros.",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel
                            {
                                Code = 404,
                                Title = "No se encontraron registros.",
                                Detail = "No se encontraron registros."
                            }
                        }
                    };

                    MyLogger.logger.Information("No se obtuvieron registros de la vista v_salida_reparto para Brarilin en selectsql2.");
                }
                
                return r;
            }
            catch (Exception ex)
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Error al obtener registros.",
                    Code = 500,
                    Type = "Internal Server Error",
                    Detail = ex.Message,
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel
                        {
                            Code = 500,
                            Title = "Error al obtener registros.",
                            Detail = ex.Message
                        }
                    }
                };

                MyLogger.logger.Error("Error al obtener registros de la vista v_salida_reparto para Brarilin en selectsql2: " + ex.Message);
                return r;
            }
        }

        /// <summary>
        /// Uses its own argument-less query, ObtenerSelectSql3. Its empty-result check and error
        /// envelopes match the other list methods.
        /// </summary>
        public async Task<ObtenerSelectSql3ResponseDTO> GetSelectSql3()
        {
            ObtenerSelectSql3ResponseDTO r = new ObtenerSelectSql3ResponseDTO();

            try
            {
                //Configura el Entorno
                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);

                if (r.Errors != null)
                {
                    return r;
                }

                BECuentas cs = new BECuentas(_entorno);
                var dt = cs.ObtenerSelectSql3();

                if (dt != null && dt.Rows.Count > 0)
                {
                    r.selectsql3 = _mapper.Map<List<SelectSql3ModelDTO>>(dt);
                }
                else
                {
                    r.Success = false;
                    r.Errors = new ErrorDetailModel
                    {
                        State = "No se encontraron registros.",
                        Code = 404,
                        Type = "Not Found",
                        Detail = "No se encontraron registros.",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel
                            {
                                Code = 404,
                                Title = "No se encontraron registros.",
                                Detail = "No se encontraron registros."
                            }
                        }
                    };

                    MyLogger.logger.Information("No se obtuvieron registros de la vista v_salida_reparto para Brarilin en selectsql3.");
                }
                
                return r;
            }
            catch (Exception ex)
            {
                r.Success = false;
                r.Errors = new ErrorDetailModel
                {
                    State = "Error al obtener registros.",
                    Code = 500,
                    Type = "Internal Server Error",
                    Detail = ex.Message,
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel
                        {
                            Code = 500,
                            Title = "Error al obtener registros.",
                            Detail = ex.Message
                        }
                    }
                };

                MyLogger.logger.Error("Error al obtener registros de la vista v_salida_reparto para Brarilin en selectsql3: " + ex.Message);
                return r;
            }
        }
    }
}
