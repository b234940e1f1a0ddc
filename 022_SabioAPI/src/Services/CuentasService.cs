/*
 * Reads, creates, updates and deletes accounts through the BECuentas entity, and lists accounts
 * and clients as CuentaDTO objects. Every method first calls FunComunes.ReestablecerConexion with
 * ref _entorno, and a non-null result is returned at once as the response's error. Only after that
 * is a new BECuentas built over _entorno, so the entity sees the environment as the reconnection
 * step may have reassigned it. Failures are reported by setting Success to false and filling an
 * ErrorDetailModel, mostly with code 404, instead of throwing. In this class only ObtenerClientes
 * catches exceptions; in every other method they propagate to the caller.
 */
using AutoMapper;
using BE_Cuentas;
using SylaVel;
using Comunes;
using DBContext;
using SabioAPI.DTOs.Cuentas;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.Interfaces;
using SabioAPI.UtilData;
using System.Data;
using System.Linq;


namespace SabioAPI.Services
{
    public class CuentasService : BaseService , ICuentasService
    {
        /// <summary>
        /// Adds no state of its own; every dependency goes to BaseService, whose fields each method
        /// here reads.
        /// </summary>
        public CuentasService(Entorno entorno, dbContext context, IHttpContextAccessor httpContextAccessor,  IConfiguration configuration, IMapper mapper):base(entorno,context,httpContextAccessor,configuration,mapper)
        {
        }

        /// <summary>
        /// Sets the id as NUMINT_ on the entity and calls Validar; only when that returns true are
        /// the entity's fields read back into a single CuentaDTO.
        /// </summary>
        public ObtenerCuentasResponseDTO ObtenerCuenta(int id)
        {
            var response = new ObtenerCuentasResponseDTO();

            // Verificar la conexión a la base de datos
            response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
            // A non-null result ends the call before any entity is built, so BECuentas is never
            // created after the reconnection step reported an error.
            if (response.Errors != null)
            {
                return response; // Retornar si hay errores de conexión
            }

            // Created after the reconnection step so it receives _entorno as ReestablecerConexion
            // left it.
            BECuentas becuentas = new BECuentas(_entorno);
            becuentas.Cuenta.NUMINT_ = id;

            // A false result becomes a 404 whose inner detail carries the requested id, e.g. "No
            // se pudo validar la cuenta 42." for id 42.
            if (!becuentas.Cuenta.Validar())
            {
                response.Success = false;
                response.Errors= new ErrorDetailModel
                {
                    State = "No se pudo validar la cuenta.",
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se pudo validar la cuenta.",// detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se pudo validar la cuenta.",
                                 Detail = $"No se pudo validar la cuenta {id}.",// detalle para dev
                             }
                         }
                };
                MyLogger.logger.Error("No se pudo validar la cuenta en CuentasService.");
                return response;
            }

            // ZONA_, LOCALI_, ACTIVI_ and REGIVA_ are turned into strings with ToString, e.g. a
            // zone of 3 becomes "3"; RegistrarCuenta and ModificarCuenta parse these strings back
            // into numbers.
            CuentaDTO? cuenta = new CuentaDTO
            {
                NUMINT = becuentas.Cuenta.NUMINT_,
                NOMBRE = becuentas.Cuenta.NOMBRE_,
                ZONA = becuentas.Cuenta.ZONA_.ToString(),
                LOCALI = becuentas.Cuenta.LOCALI_.ToString(),
                ACTIVI = becuentas.Cuenta.ACTIVI_.ToString(),
                REGIVA = becuentas.Cuenta.REGIVA_.ToString(),

            };

            // Retornar la cuenta obtenida
            if (cuenta != null)
            {
                // Appends to the list the response object already holds rather than assigning a
                // new list, unlike ObtenerCuentas and ObtenerClientes.
                response.Cuentas.Add(cuenta);
                MyLogger.logger.Information("Se obtuvo la cuenta especificada.");
                return response;
            }
            else
            {
                response.Success = false;
                response.Errors= new ErrorDetailModel
                {
                    State = "No se encontro la cuenta.",
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se encontro la cuenta.",// detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se encontro la cuenta." ,
                                 Detail = $"No se encontro la cuenta con id = {id}." // detalle para dev
                             }
                         }
                };

                MyLogger.logger.Information("No se obtuvo la cuenta especificada.");
                return null;
            }

        }

        // GetABMCuentas
        public ObtenerCuentasResponseDTO ObtenerCuentas()
        {

            var response = new ObtenerCuentasResponseDTO();

            // Verificar la conexión a la base de datos
            response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
            if (response.Errors != null) // Retornar si hay errores de conexión
            {
                return response;
            }

            BECuentas becuentas = new BECuentas(_entorno);
            //armo el queryString
            Dictionary<String, object> queryString = new Dictionary<String, object>();

            // The filter dictionary is passed empty and the other arguments are fixed literals, so
            // every call runs the same query, with 100 as the last argument.
            DataTable cuentas = becuentas.ConsultarCuentas(queryString, 0, false, 0, 100); 

            // A null table and a table with zero rows both take the 404 branch, so an empty
            // account list is reported as Not Found rather than as a successful empty result.
            if (cuentas != null && cuentas.Rows.Count > 0)
            {
                // Relies on a mapping from DataTable to List<CuentaDTO> being configured for the
                // mapper; the result replaces the Cuentas list instead of appending to it.
                response.Cuentas = _mapper.Map<List<CuentaDTO>>(cuentas);
                MyLogger.logger.Information("Se retorno correctamente la lista de GetABMCuentaDTO correctamente, total devuelto:" + response.Cuentas.Count);
                return response;
            }
            else
            {
                response.Success = false;
                response.Errors= new ErrorDetailModel
                {
                    State = "No se encontraron registros.",
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se encontraron registros.",// detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se encontraron registros.",
                                 Detail = "No se encontraron registros."
                             }
                         }
                };
                MyLogger.logger.Information("No se obtuvieron registros de la tabla de cuentas.");
                return response;
            }
        }

        // get de clientes
        public ObtenerCuentasResponseDTO ObtenerClientes() 
        {
            var response = new ObtenerCuentasResponseDTO();
            // Here the reconnection step also runs inside the try, so an exception from
            // ReestablecerConexion, BECuentas or the mapper becomes an error response instead of
            // propagating.
            try
            {
                // Verificar la conexión a la base de datos
                response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                if (response.Errors != null) // Retornar si hay errores de conexión
                {
                    return response;
                }

                BECuentas becuentas = new BECuentas(_entorno);
                //armo el queryString
                Dictionary<String, object> queryString = new Dictionary<String, object>();

                // ConsultarClientes takes no arguments, so the result cannot be narrowed by the
                // caller.
                DataTable cuentas = becuentas.ConsultarClientes();

                // Null and zero-row results are treated the same way as in ObtenerCuentas and end
                // in the 404 response below.
                if (cuentas != null && cuentas.Rows.Count > 0)
                {
                    response.Cuentas = _mapper.Map<List<CuentaDTO>>(cuentas);
                    return response;
                }

                response.Success = false;
                response.Errors= new ErrorDetailModel
                {
                    State = "No se encontraron registros.",
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se encontraron registros.",// detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se encontraron registros.",
                                 Detail = "No se encontraron registros."
                             }
                         }
                };
                MyLogger.logger.Information("No se obtuvieron registros de la tabla de cuentas.");
                return response;
            }
            catch (Exception ex)
            {
                // The exception's message is not copied into the response; it reaches only the log
                // through MyLogger.
                response.Success = false;
                response.Errors = new ErrorDetailModel
                {
                    State = "Error al obtener los clientes.",
                    Code = 500,
                    Type = "Not Found",
                    Detail = "Se produjo una excepcion.",// detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "Excepcion." ,
                                 Detail = "Se produjo una excepcion al intentar obtener los clientes."
                             }
                         }
                };
                MyLogger.logger.Error(ex, "Error al obtener los clientes.");
                return response;
            }

        }


        //PostABMCuentas
        public ResponseModelDTO RegistrarCuenta(CuentaDTO cuenta)
        {
            // Success returns this response as constructed, with no data about the new account.
            var response = new ResponseModelDTO();

            // Verificar la conexión a la base de datos
            response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
            if (response.Errors != null) // Retornar si hay errores de conexión
            {
                return response;
            }

            BECuentas becuentas = new BECuentas(_entorno);

            // The caller's NUMINT is not used for the insert; it appears only in the failure
            // message below.
            becuentas.Cuenta.NUMINT_ = 0;
            becuentas.Cuenta.NOMBRE_ = cuenta.NOMBRE;
            becuentas.Cuenta.ZONA_ = FuncionesComunes.NNInt16(cuenta.ZONA);
            // LOCALI is parsed as int rather than through NNInt16; null, empty or non-numeric text
            // such as "abc" gives 0, while "15" gives 15, so bad input is stored as 0 instead of
            // being rejected.
            becuentas.Cuenta.LOCALI_ = int.TryParse(cuenta.LOCALI, out int localiValue) ? localiValue : 0;
            becuentas.Cuenta.ACTIVI_ = FuncionesComunes.NNInt16(cuenta.ACTIVI);
            becuentas.Cuenta.REGIVA_ = FuncionesComunes.NNInt16(cuenta.REGIVA);
            // From here on the fields get fixed values, so of the DTO only NOMBRE, ZONA, LOCALI,
            // ACTIVI and REGIVA are read; ModificarCuenta writes the same constants, so an update
            // also overwrites these fields with them.
            becuentas.Cuenta.IDENTI_ = 1;
            becuentas.Cuenta.REGIBR_ = 1;
            becuentas.Cuenta.REGGAN_ = 1;
            becuentas.Cuenta.CATEGO_ = 1;
            becuentas.Cuenta.CONGAN_ = 1;
            becuentas.Cuenta.VENDED_ = 1;
            becuentas.Cuenta.CUENTA_ = "100000000000";
            becuentas.Cuenta.ALIIBR_ = 1;
            becuentas.Cuenta.PERMISO_ = 29; // - 0029 Clientes

            // Agregar signals failure by returning false; a true result falls through to the plain
            // response.
            if (!becuentas.Cuenta.Agregar())
            {
                response.Success = false;
                response.Errors = new ErrorDetailModel
                {
                    State = "No se pudo agregar la cuenta." ,
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se pudo agregar la cuenta.", // Detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se pudo agregar la cuenta.",
                                 Detail = $"No se pudo agregar la cuenta {cuenta.NUMINT} , {cuenta.NOMBRE}.",
                             }
                         }
                };
                MyLogger.logger.Error("No se pudo modificar el abmcuenta.");
                return response;
            }
            else
            {
                return response;
            }
        }

        /// <summary>
        /// Loads the existing account with Validar before overwriting its fields, so an unknown
        /// NUMINT fails with 404 before Modificar is ever called.
        /// </summary>
        public ResponseModelDTO ModificarCuenta(CuentaDTO cuenta)
        {
            var response = new ResponseModelDTO();

            // Verificar la conexión a la base de datos
            response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
            if (response.Errors != null) // Retornar si hay errores de conexión
            {
                return response;
            }

            BECuentas becuentas = new BECuentas(_entorno);

            // The key comes from the DTO; the NUMINT_ set here is the record that Validar checks
            // and Modificar updates.
            becuentas.Cuenta.NUMINT_ = cuenta.NUMINT;
            //Validar la cuenta
            if (!becuentas.Cuenta.Validar()) 
            {
                response.Success = false;
                response.Errors = new ErrorDetailModel
                {
                    State = "No se pudo validar la cuenta.",
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se pudo validar la cuenta.",// detalle para el usuario
                        Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se pudo validar la cuenta.",
                                 Detail = $"No se pudo validar la cuenta {cuenta.NUMINT} , {cuenta.NOMBRE}.",
                             }
                         }
                };
                MyLogger.logger.Error("No se pudo validar la cuenta en PostABMCuenta.");
                return response;
            }

            //Actualizar la cuenta 
            becuentas.Cuenta.NOMBRE_ = cuenta.NOMBRE;
            becuentas.Cuenta.ZONA_ = FuncionesComunes.NNInt16(cuenta.ZONA);
            // Same parsing as in RegistrarCuenta: a non-numeric LOCALI is stored as 0.
            becuentas.Cuenta.LOCALI_ = int.TryParse(cuenta.LOCALI, out int localiValue) ? localiValue : 0;
            becuentas.Cuenta.ACTIVI_ = FuncionesComunes.NNInt16(cuenta.ACTIVI);
            becuentas.Cuenta.REGIVA_ = FuncionesComunes.NNInt16(cuenta.REGIVA);
            becuentas.Cuenta.IDENTI_ = 1;
            becuentas.Cuenta.REGIBR_ = 1;
            becuentas.Cuenta.REGGAN_ = 1;
            becuentas.Cuenta.CATEGO_ = 1;
            becuentas.Cuenta.CONGAN_ = 1;
            becuentas.Cuenta.VENDED_ = 1;
            becuentas.Cuenta.CUENTA_ = "100000000000";
            becuentas.Cuenta.ALIIBR_ = 1;
            becuentas.Cuenta.PERMISO_ = 29; // - 0029 Clientes

            // A false result from Modificar gives its own 404 detail, separate from the validation
            // failure above.
            if (!becuentas.Cuenta.Modificar())
            {
                response.Success = false;
                response.Errors= new ErrorDetailModel
                {
                    State = "No se pudo modificar la cuenta.",
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se pudo modificar la cuenta.",// detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se pudo modificar la cuenta.",
                                 Detail = $"No se pudo modificar la cuenta {cuenta.NUMINT} , {cuenta.NOMBRE}.",
                             }
                         }
                };
                MyLogger.logger.Error("No se pudo modificar el abmcuenta.");
                return response;
            }
            else
            {
                return response;
            }
        }

        /// <summary>
        /// Deletes in two steps, Validar and then Eliminar, so a missing account and a failed
        /// deletion give distinct error texts, though both carry code 404.
        /// </summary>
        public ResponseModelDTO BorrarCuenta(int id)
        {
            var response = new ResponseModelDTO();

            // Verificar la conexión a la base de datos
            response.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
            if (response.Errors != null) // Retornar si hay errores de conexión
            {
                return response;
            }

            BECuentas becuentas = new BECuentas(_entorno);

            // Verificar si la cuenta existe   
            becuentas.Cuenta.NUMINT_ = id;
            // Eliminar is reached only when the account with this id passes Validar.
            if (!becuentas.Cuenta.Validar())
            {
                response.Success = false;
                response.Errors= new ErrorDetailModel
                {
                    State = "No se pudo validar la cuenta.",
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se pudo validar la cuenta.",// detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se pudo validar la cuenta.",
                                 Detail = $"No se pudo validar la cuenta {id}.",
                             }
                         }
                };
                MyLogger.logger.Error("No se pudo validar la cuenta en PostABMCuenta.");
                return response;
            }

            // Borrar la cuenta
            if (!becuentas.Cuenta.Eliminar())
            {
                // Reached when Validar succeeded but Eliminar returned false.
                response.Success = false;
                response.Errors= new ErrorDetailModel
                {
                    State = "No se pudo borrar la cuenta.",
                    Code = 404,
                    Type = "Not Found",
                    Detail = "No se pudo borrar la cuenta.",// detalle para el usuario
                    Errors = new List<ErrorModel>
                         {
                             new ErrorModel {
                                 Code = 404,
                                 Title = "No se pudo borrar la cuenta.",
                                 Detail = $"No se pudo borrar la cuenta {id}.",
                             }
                         }
                };
                MyLogger.logger.Error("No se pudo borrar el abmcuenta.");
                return response;
            }

            // Reached only when both Validar and Eliminar returned true; the response carries no
            // data.
            return response;
        }
        






    }



}
