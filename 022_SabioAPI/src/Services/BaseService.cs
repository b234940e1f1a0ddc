/*
 * Stores the environment, database context, HTTP context accessor, configuration and mapper that
 * derived services share, each set once by the constructor.
 */
using AutoMapper;
using SylaVel;
using Comunes;
using DBContext;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.UtilData;

namespace SabioAPI.Services
{
    public class BaseService
    {
        /// <summary>
        /// Not readonly, because derived services pass it by ref to
        /// FunComunes.ReestablecerConexion.
        /// </summary>
        public  Entorno _entorno;
        public readonly dbContext _context;
        public readonly IHttpContextAccessor _contextAccessor;
        public readonly IConfiguration _config;
        public readonly IMapper _mapper;
        public BaseService(Entorno entorno,dbContext context, IHttpContextAccessor httpContextAccessor, IConfiguration configuration,IMapper mapper) 
        {
            _entorno = entorno;
            _context = context;
            _contextAccessor = httpContextAccessor;
            _config = configuration;
            _mapper = mapper;
        }
    }
}
