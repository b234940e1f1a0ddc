using AutoMapper;
using DBContext;
using DorvaBex.Interfaces;
using SylaVel;

namespace DorvaBex.Services
{
    /// <summary>
    /// 022's account service under 023's interface. The alias and user that 023 hands on are the
    /// token's claims, which 022's service reads from the request itself.
    /// </summary>
    public class CuentasService : SabioAPI.Services.CuentasService, ICuentasService
    {
        public CuentasService(Entorno entorno, dbContext context, IHttpContextAccessor httpContextAccessor, IConfiguration configuration, IMapper mapper) : base(entorno, context, httpContextAccessor, configuration, mapper)
        {
        }

        public ObtenerCuentasResponseDTO ObtenerCuentas(string alias, string user) => ObtenerCuentas();
        public ObtenerCuentasResponseDTO ObtenerCuenta(int id, string alias, string user) => ObtenerCuenta(id);
        public ResponseModelDTO RegistrarCuenta(CuentaDTO cuenta, string alias, string user) => RegistrarCuenta(cuenta);
        public ResponseModelDTO ModificarCuenta(CuentaDTO cuenta, string alias, string user) => ModificarCuenta(cuenta);
        public ResponseModelDTO BorrarCuenta(int id, string alias, string user) => BorrarCuenta(id);
    }
}
