/*
 * Authenticates a login request as one of three user kinds and, on success, returns a signed JWT
 * together with company and user details read from the shared Entorno object. Login first checks
 * that the alias has a company name under Settings:Empresas in configuration, then calls
 * FunComunes.setSession and FunComunes.setEntorno, and only then runs the kind-specific credential
 * check on _entorno. That check's string result ("OK", "MAL", "PIDE_CLAVE", or one containing
 * "DUPLICADOS") selects either an error response or a call to Map. Map builds the token through
 * BuildToken and copies environment fields into the response. Rejected logins come back inside the
 * DTO with Success false and code 404.
 */
using SylaVel;
using Comunes;
using DBContext;
using Microsoft.AspNetCore.Http;
using Microsoft.IdentityModel.Tokens;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Login;
using SabioAPI.Interfaces;
using SabioAPI.UtilData;
using System.IdentityModel.Tokens.Jwt;
using System.Security.Claims;
using System.Text;

namespace SabioAPI.Services
{
    public class LoginService : ILoginService
    {
        private readonly IConfiguration _configuration;
        /// <summary>
        /// Not readonly because Login passes it by ref to FunComunes.setEntorno, which may replace
        /// the instance that Map later reads.
        /// </summary>
        private Entorno _entorno;
        private readonly IHttpContextAccessor _httpContextAccessor;

        public LoginService(IConfiguration configuration, Entorno entorno, IHttpContextAccessor httpContextAccessor)
        {
            _configuration = configuration;
            _entorno = entorno;
            _httpContextAccessor = httpContextAccessor;
        }

        /// <summary>
        /// Creates three claims (Alias, User, and TipoUsuario typed as an integer). It attaches
        /// them to the current request's user and signs a token carrying them with HMAC-SHA256,
        /// using the UTF-8 bytes of the Settings:Llave configuration value as the key.
        /// </summary>
        private AuthenticationResponseDTO BuildToken(string alias, string nombre, int tipoUsuario)
        {
            var claims = new List<Claim>
            {
                new Claim("Alias", alias),
                new Claim("User", nombre),
                new Claim("TipoUsuario", tipoUsuario.ToString(), "http://www.w3.org/2001/XMLSchema#integer32"),
            };
            // Adds the claims as an extra identity on the current request's principal, so later
            // code in the same request can read them; this needs a live HttpContext.
            _httpContextAccessor.HttpContext.User.AddIdentity(new ClaimsIdentity(claims));

            var key = new SymmetricSecurityKey(Encoding.UTF8.GetBytes(_configuration["Settings:Llave"]));
            var cred = new SigningCredentials(key, SecurityAlgorithms.HmacSha256);


            // Interno users get a one-year token and every other kind gets 24 hours, both from
            // local DateTime.Now; a vendedor logging in at 10:00 expires at 10:00 the next day.
            DateTime expiration;
            if (tipoUsuario == (int)TipoUsuario.Interno) expiration = DateTime.Now.AddYears(1);
            else expiration = DateTime.Now.AddHours(24);

            // The token carries no issuer or audience, only the claims, the expiry and the
            // signature.
            var securityToken = new JwtSecurityToken(
                issuer: null,
                audience: null,
                claims: claims,
                expires: expiration,
                signingCredentials: cred
            );

            // Returns a fresh DTO holding only the serialized token and the same expiry that was
            // embedded in it; Map fills in the rest.
            return new AuthenticationResponseDTO()
            {
                Token = new JwtSecurityTokenHandler().WriteToken(securityToken),
                Expiration = expiration
            };
        }

        /// <summary>
        /// A TIPOUSUARIO matching none of the three kinds skips every branch and returns the
        /// initial empty response untouched.
        /// </summary>
        public async Task<AuthenticationResponseDTO> Login(LoginDTO dto)
        {
            var response = new AuthenticationResponseDTO();

            // Verifica si el ALIAS existe en empresas de appsettings
            var alias = _configuration.GetValue<string>($"Settings:Empresas:{dto.ALIAS.ToLower()}:Nombre");

            // The alias is lowercased for the configuration lookup, so "ABC" and "abc" find the
            // same Settings:Empresas:abc:Nombre entry; a missing or empty name ends the login here
            // before any session is set.
            if (string.IsNullOrEmpty(alias))
            {
                response.Success = false;
                response.Errors = new ErrorDetailModel
                {
                    Code = 404,
                    Type = "Not Found",
                    State = "https://httpstatuses.com/404",
                    Detail = "El alias no existe",
                    Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "El alias no fue en encontrado en el archivo de configuracion." } }
                };

                MyLogger.logger.Warning("El alias {alias} no existe", dto.ALIAS);
                return response;
            }

            // Receives the alias as typed, not lowercased. The session and environment are set up
            // in this order before any credential check, because every branch below reads
            // _entorno.
            FunComunes.setSession(dto.ALIAS, _configuration, _httpContextAccessor);

            FunComunes.setEntorno(ref _entorno, _httpContextAccessor);

            // Login para el Cliente
            if (dto.TIPOUSUARIO == (int)TipoUsuario.Cliente)
            {
                // Checks the client's name and key through the environment; the outcome is a
                // status string, not an exception.
                var result = _entorno.SetCliente(dto.NOMBRE, dto.CLAVE, false);

                // Uses Contains rather than equality, so any result mentioning DUPLICADOS returns
                // early, before the switch.
                if (result.Contains("DUPLICADOS"))
                {
                    response.Success = false;
                    response.Errors = new ErrorDetailModel
                    {
                        Code = 404,
                        Type = "Not Found",
                        State = "https://httpstatuses.com/404",
                        Detail = "El cliente esta duplicado",
                        Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "El cliente esta duplicado" } }
                    };
                    MyLogger.logger.Warning("El cliente {usuario} esta duplicado", dto.NOMBRE);
                    return response;
                }

                // Results other than the three cases leave response as the default DTO created at
                // the top.
                switch (result)
                {
                    case "MAL":
                        response.Success = false;
                        response.Errors = new ErrorDetailModel
                        {
                            Code = 404,
                            Type = "Not Found",
                            State = "https://httpstatuses.com/404",
                            Detail = "El cliente no existe",
                            Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "El cliente no existe" } }
                        };
                        MyLogger.logger.Warning("El cliente {usuario} no existe", dto.NOMBRE);
                        break;
                    case "OK":
                        // Passing true makes Map copy the user number into clientId, and Cliente
                        // gives a 24-hour token.
                        Map(ref response, dto.ALIAS, dto.NOMBRE, true, (int)TipoUsuario.Cliente);
                        break;
                    case "PIDE_CLAVE":
                        response.Success = false;
                        response.Errors = new ErrorDetailModel
                        {
                            Code = 404,
                            Type = "Not Found",
                            State = "https://httpstatuses.com/404",
                            Detail = "El cliente necesita tener una clave",
                            Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "El cliente necesita cambiar la clave" } }
                        };
                        MyLogger.logger.Warning("El cliente {usuario} necesita cambiar la clave", dto.NOMBRE);
                        break;
                }
            }

            // Login para el Usuario
            else if (dto.TIPOUSUARIO == (int)TipoUsuario.Interno)
            {
                // Internal users are checked asynchronously, unlike clients and vendedores.
                var result = await _entorno.SetUserAsync(dto.NOMBRE, dto.CLAVE);

                if (result.Contains("DUPLICADOS"))
                {
                    response.Success = false;
                    response.Errors = new ErrorDetailModel
                    {
                        Code = 404,
                        Type = "Not Found",
                        State = "https://httpstatuses.com/404",
                        Detail = "El usuario esta duplicado",
                        Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "El usuario esta duplicado" } }
                    };
                    MyLogger.logger.Warning("El usuario {usuario} esta duplicado", dto.NOMBRE); ;
                }

                switch (result)
                {
                    case "MAL":
                        response.Success = false;
                        response.Errors = new ErrorDetailModel
                        {
                            Code = 404,
                            Type = "Not Found",
                            State = "https://httpstatuses.com/404",
                            Detail = "El usuario no existe",
                            Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "El usuario no existe" } }
                        };
                        MyLogger.logger.Warning("El usuario {usuario} no existe", dto.NOMBRE);
                        break;
                    case "OK":
                        // Relies on Map's defaults: esCliente false so clientId is 0, and
                        // tipoUsuario Interno so the token lasts one year.
                        Map(ref response, dto.ALIAS, dto.NOMBRE);
                        break;
                    case "PIDE_CLAVE":
                        response.Success = false;
                        response.Errors = new ErrorDetailModel
                        {
                            Code = 404,
                            Type = "Not Found",
                            State = "https://httpstatuses.com/404",
                            Detail = "El usuario necesita tener una clave",
                            Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "El usuario necesita cambiar la clave" } }
                        };
                        MyLogger.logger.Warning("El usuario {usuario} necesita tener una clave", dto.NOMBRE);
                        break;
                }
            }

            // Login para el Vendedor
            else if (dto.TIPOUSUARIO == (int)TipoUsuario.Vendedor)
            {
                // Any result other than exactly "OK" is reported as a vendedor that does not
                // exist.
                if (_entorno.SetVendedor(dto.NOMBRE, dto.CLAVE, false) == "OK")
                {
                    Map(ref response, dto.ALIAS, dto.NOMBRE, false, (int)TipoUsuario.Vendedor);
                }
                else
                {
                    response.Success = false;
                    response.Errors = new ErrorDetailModel
                    {
                        Code = 404,
                        Type = "Not Found",
                        State = "https://httpstatuses.com/404",
                        Detail = "El vendedor no existe",
                        Errors = new List<ErrorModel> { new ErrorModel { Code = 404, Detail = "El vendedor no existe" } }
                    };
                    MyLogger.logger.Warning("El vendedor {usuario} no existe", dto.NOMBRE);
                }
            }

            if (response == null) response = new AuthenticationResponseDTO
            {
                Success = false,
                Errors = new ErrorDetailModel
                {
                    Code = 500,
                    Type = "Bad Request",
                    State = "https://httpstatuses.com/404",
                    Detail = "No se pudo procesar la peticion",
                    Errors = new List<ErrorModel> { new ErrorModel { Code = 500, Detail = "No se pudo procesar la peticion" } }
                }
            };

            return response;
        }

        /// <summary>
        /// Overwrites the caller's response through ref with the DTO from BuildToken, then copies
        /// company, user, version and database values from _entorno. clientId holds the user number
        /// only for clients and is 0 otherwise.
        /// </summary>
        internal void Map(ref AuthenticationResponseDTO response, string ALIAS, string NOMBRE, bool esCliente = false, int tipoUsuario = (int)TipoUsuario.Interno)
        {
            response = BuildToken(ALIAS, NOMBRE, tipoUsuario);
            response.businessId = _entorno.Empresa.NUMERO_;
            response.depositId = _entorno.Usuario.DEPOSI_;
            response.userId = _entorno.Usuario.NUMERO_;
            response.apiVersion = _entorno.Version;
            response.empresa = _entorno.Empresa.NOMBRE_;
            response.nombreUsuario = _entorno.Usuario.NOMBRE_;
            response.basedatos = _entorno.Base;

            if (esCliente) response.clientId = _entorno.Usuario.NUMERO_;
            else response.clientId = 0;

            // Stores the version in a static field, so it is shared by every later request in the
            // process, not only this one.
            FuncionesComunes.Version = _entorno.Version;
        }
    }
}
