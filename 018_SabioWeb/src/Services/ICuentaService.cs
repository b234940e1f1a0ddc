/*
 * Declares account lookups: CuentaCorriente and MovimientoCtaCte lists filtered by a dictionary,
 * Cuenta lists by account number, and a synchronous GetUser.
 */
using Comunes.Models.Cuentas;
using DBContext;
using System.Threading.Tasks;

namespace SabioWeb.Services
{
    public interface ICuentaService
    {
        Task<List<CuentaCorriente>> ObtenerCtaCteAsync(Dictionary<string,object> filtros);

        Task<List<Cuenta>> ObtenerCuentasAsync(int nroCuenta);

        Task<List<MovimientoCtaCte>> ObtenerMovCtasAsync(Dictionary<string, object> filtros, int numCta);

        public CUENTAS GetUser();
    }
}
