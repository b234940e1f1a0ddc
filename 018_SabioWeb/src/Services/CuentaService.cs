/*
 * Serves account data through one Entorno. The constructor takes a fresh environment from the
 * factory and hands it to the injected BECuentas, so every later query through _bECuentas runs
 * against it, and GetUser reads the account from that same environment. Current-account and
 * account queries return collections that are turned into lists. Movements arrive as a DataTable
 * whose rows are mapped column by column into MovimientoCtaCte objects.
 */
using BE_Cuentas;
using SylaVel;
using Comunes;
using Comunes.Models.Cuentas;
using System.Data;

namespace SabioWeb.Services
{
    public class CuentaService : ICuentaService
    {
        private readonly Entorno EN;
        private readonly EntornoFactoryService _entornoFactoryService;
        private BECuentas _bECuentas;
        public CuentaService(EntornoFactoryService entornoFactoryService, BECuentas bECuentas)
        {
            _entornoFactoryService = entornoFactoryService;
            EN = _entornoFactoryService.GetNuevoEntorno();
            _bECuentas = bECuentas;
            // This overwrites whatever environment the injected BECuentas held, so the queries
            // below use the one created for this service.
            _bECuentas.EN=EN;
        }

        public CUENTAS GetUser()
        {
            return EN.CuentaB2B;
        }
        public async Task<List<CuentaCorriente>> ObtenerCtaCteAsync(Dictionary<string, object> filtros)
        {
            return (await _bECuentas.ConsultarCuentasCorrientesWeb(filtros))
                .ToList();
        }

        public async Task<List<MovimientoCtaCte>> ObtenerMovCtasAsync(Dictionary<string, object> filtros, int numCta)
        {
            // ConsultarMovCtas is called synchronously and this method awaits nothing, so the
            // returned task is already complete.
            var ret = _bECuentas.ConsultarMovCtas(filtros, numCta, true);
            List<MovimientoCtaCte> movimientos = new List<MovimientoCtaCte>();
            // Columns are read by name, so a column renamed in the query result breaks this
            // mapping at the matching indexer.
            foreach (DataRow dr in ret.Rows)
            {
                movimientos.Add(new MovimientoCtaCte
                {
                    Asiento = dr["ASIENT"].NNInt32(),
                    Fecha = dr["FECHA"].NNDateTime(),
                    Concepto = dr["CONCEP"].NNString(),
                    Debe = dr["DEBE"].NNDecimal(),
                    Haber = dr["HABER"].NNDecimal(),
                    Saldo = dr["SALDO"].NNDecimal(),
                    Dias = dr["DIAS"].NNInt32(),
                    Observacion = dr["OBSERV"].NNString()
                });
            }


            return movimientos;
        }
        public async Task<List<Cuenta>> ObtenerCuentasAsync(int nroCuenta)
        {
            return (await _bECuentas.ConsultarCuentasWeb(nroCuenta))
                .ToList();
        }
    }
}
