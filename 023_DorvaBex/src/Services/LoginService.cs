/*
 * Authenticates a company alias plus a user or client name and password, and issues a signed JWT.
 * Login first checks that the alias exists under settings:empresas in configuration. It then calls
 * FunComunes.setSession and setEntorno, which may replace _entorno, and validates the credentials
 * through that Entorno: names containing "@" go to SetCliente, all others to SetUserAsync. On
 * "OK", Map calls BuildToken and copies company, user and version data from the Entorno into the
 * response; the other handled results fill an error detail instead of issuing a token.
 */
using SylaVel;
using DorvaBex.DTOs.DTOModels;
using DorvaBex.DTOs.Login;
using DorvaBex.Interfaces;
using DorvaBex.UtilData;
using Microsoft.IdentityModel.Tokens;
using System.IdentityModel.Tokens.Jwt;
using System.Security.Claims;
using System.Text;
using static Comunes.MyLogger;

namespace DorvaBex.Services
{
    public class LoginService : ILoginService
    {
        private readonly IConfiguration _configuration;
        /// <summary>
        /// Passed by reference to setEntorno during Login; Map reads the instance that the
        /// credential check has filled in.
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
        /// Signs an HMAC-SHA256 token that holds the Alias and User claims, with no issuer or
        /// audience, valid for 24 hours from the local clock. Besides returning the token, it adds
        /// the same claims as a new identity on the current request's user, which needs an active
        /// HttpContext.
        /// </summary>
        private AuthenticationResponseDTO BuildToken(string alias, string nombre)
        {
            var claims = new List<Claim>
            {
                new Claim("Alias", alias),
                new Claim("User", nombre),
            };

            // Lets later code in the same request read Alias and User from HttpContext.User
            // without parsing the token.
            _httpContextAccessor.HttpContext.User.AddIdentity(new ClaimsIdentity(claims));

            // The signing key is the UTF-8 bytes of the "llave" setting. The ! only silences the
            // nullable warning, so a missing setting still makes GetBytes throw.
            var key = new SymmetricSecurityKey(Encoding.UTF8.GetBytes(_configuration["llave"]!));
            var creds = new SigningCredentials(key, SecurityAlgorithms.HmacSha256);

            // The same value goes into the token's exp claim and into the response, so clients can
            // read the expiry without decoding the token.
            var expiration = DateTime.Now.AddHours(24);

            var token = new JwtSecurityToken(
                issuer: null!,
                audience: null!,
                claims: claims,
                expires: expiration,
                signingCredentials: creds);

            return new AuthenticationResponseDTO()
            {
                Token = new JwtSecurityTokenHandler().WriteToken(token),
                Expiration = expiration
            };
        }

        /// <summary>
        /// Returns a DTO with a token only on an "OK" result. Every other handled path leaves Token
        /// unset and fills Errors, and a result that matches no case returns the DTO as it stands.
        /// The lookup lower-cases dto.ALIAS, while setSession receives it unchanged.
        /// </summary>
        public async Task<AuthenticationResponseDTO> Login(LoginDTO dto)
        {

            AuthenticationResponseDTO response = new AuthenticationResponseDTO();

            // Example: ALIAS "Demo" reads settings:empresas:demo:alias; an absent or empty value
            // fails the login before any session is set.
            var alias = _configuration.GetValue<string>($"settings:empresas:{dto.ALIAS.ToLower()}:alias");


            if (string.IsNullOrEmpty(alias))
            {
                response.Success = false;
                response.Errors = new ErrorDetailModel()
                {
                    Code = 404,
                    Type = "Not Found",
                    State = "https://httpstatuses.com/404",
                    Detail = "El alias no existe",
                    Errors = new List<ErrorModel>
                    {
                        new ErrorModel()
                        {
                            Code = 404,
                            Detail = "El alias no fue en encontrado en el archivo de configuracion."
                        },
                    }
                };

                logger.Warning("El alias {alias} no existe", dto.ALIAS);

                return response;
            }

            // Order matters: the session for the alias is set before setEntorno, and the
            // credential calls below run on the Entorno that setEntorno leaves in _entorno.
            FunComunes.setSession(dto.ALIAS, _configuration, _httpContextAccessor);
            FunComunes.setEntorno(ref _entorno, _httpContextAccessor);

            // Client names are told apart from user names only by the "@".
            if (dto.NOMBRE.Contains("@"))
            {
                string resp = _entorno.SetCliente(dto.NOMBRE, dto.CLAVE);

                // Checked with Contains before the switch, since the result only needs to include
                // the marker; this branch returns at once.
                if (resp.Contains("DUPLICADOS"))
                {
                    response.Success = false;
                    response.Errors = new ErrorDetailModel()
                    {
                        Code = 404,
                        Type = "Not Found",
                        State = "https://httpstatuses.com/404",
                        Detail = "El cliente esta duplicado",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel()
                            {
                                Code = 404,
                                Detail = "El cliente esta duplicado"
                            },
                        }
                    };

                    logger.Warning("El cliente {usuario} esta duplicado", dto.NOMBRE);

                    return response;
                }

                switch (resp)
                {
                    case "MAL":

                        response.Success = false;
                        response.Errors = new ErrorDetailModel()
                        {
                            Code = 404,
                            Type = "Not Found",
                            State = "https://httpstatuses.com/404",
                            Detail = "El cliente no existe",
                            Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Detail = "El cliente no existe"
                                },
                            }
                        };

                        logger.Warning("El cliente {usuario} no existe", dto.NOMBRE);

                        break;
                    // Only this case issues a token; passing true makes clientId the Usuario
                    // number.
                    case "OK":
                        Map(ref response, dto.ALIAS, dto.NOMBRE, true);
                        break;
                    case "PIDE_CLAVE":

                        response.Success = false;
                        response.Errors = new ErrorDetailModel()
                        {
                            Code = 404,
                            Type = "Not Found",
                            State = "https://httpstatuses.com/404",
                            Detail = "El cliente necesita tener una clave",
                            Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Detail = "El cliente necesita cambiar la clave"
                                },
                            }
                        };

                        logger.Warning("El cliente {usuario} necesita cambiar la clave", dto.NOMBRE);
                        break;

                }


            }
            else
            {
                // Users are checked asynchronously, while clients are checked synchronously above.
                string resp = await _entorno.SetUserAsync(dto.NOMBRE, dto.CLAVE);

                // This branch sets the duplicate error without returning, so the switch below
                // still runs on the same text. If the text matches no case, the duplicate error is
                // what gets returned.
                if (resp.Contains("DUPLICADOS"))
                {
                    response.Success = false;
                    response.Errors = new ErrorDetailModel()
                    {
                        Code = 404,
                        Type = "Not Found",
                        State = "https://httpstatuses.com/404",
                        Detail = "El usuario esta duplicado",
                        Errors = new List<ErrorModel>
                        {
                            new ErrorModel()
                            {
                                Code = 404,
                                Detail = "El usuario esta duplicado"
                            },
                        }
                    };

                    logger.Warning("El usuario {usuario} esta duplicado", dto.NOMBRE);
                }

                switch (resp)
                {
                    case "MAL":

                        response.Success = false;
                        response.Errors = new ErrorDetailModel()
                        {
                            Code = 404,
                            Type = "Not Found",
                            State = "https://httpstatuses.com/404",
                            Detail = "El usuario no existe",
                            Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Detail = "El usuario no existe"
                                },
                            }
                        };

                        logger.Warning("El usuario {usuario} no existe", dto.NOMBRE);

                        break;
                    case "OK":
                        Map(ref response, dto.ALIAS, dto.NOMBRE);

                        break;
                    case "PIDE_CLAVE":

                        response.Success = false;
                        response.Errors = new ErrorDetailModel()
                        {
                            Code = 404,
                            Type = "Not Found",
                            State = "https://httpstatuses.com/404",
                            Detail = "El usuario necesita tener una clave",
                            Errors = new List<ErrorModel>
                            {
                                new ErrorModel()
                                {
                                    Code = 404,
                                    Detail = "El usuario necesita cambiar la clave"
                                },
                            }
                        };

                        logger.Warning("El usuario {usuario} necesita tener una clave", dto.NOMBRE);

                        break;

                }
            }

            return response;
        }
        /// <summary>
        /// ref is needed because BuildToken returns a new DTO that replaces the caller's instance;
        /// the fields below are then copied from the Entorno just validated. For a client, userId
        /// and clientId both take Usuario.NUMERO_, and for a user clientId is 0.
        /// </summary>
        internal void Map(ref AuthenticationResponseDTO response, string ALIAS, string NOMBRE, bool esCliente = false)
        {
            response = BuildToken(ALIAS, NOMBRE);
            response.businessId = _entorno.Empresa.NUMERO_;
            response.depositId = _entorno.Usuario.DEPOSI_;
            response.userId = _entorno.Usuario.NUMERO_;
            response.apiVersion = _entorno.Version;
            response.empresa = _entorno.Empresa.NOMBRE_;
            response.nombreUsuario = _entorno.Usuario.NOMBRE_;
            response.basedatos = _entorno.Base;
            if (esCliente)
            {
                response.clientId = _entorno.Usuario.NUMERO_;
            }
            else
            {
                response.clientId = 0;
            }
            // A static field, so every later reader in the process sees the version from the most
            // recent successful login.
            Comunes.FuncionesComunes.Version = _entorno.Version;
        }

    }
}
