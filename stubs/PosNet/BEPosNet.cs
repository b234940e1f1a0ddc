// Stand-in for the POSNet/LAPOS card terminal driver: no terminal is attached, so the connection test fails and no request is sent.
using System;
using System.Data;
using static Comunes.FuncionesComunes;

namespace BaseForms
{
    public class BEPosNet : IDisposable
    {
        public delegate void DatosRecibidosEventHandler(ComandosPosNet comando, object datos);
        public delegate void ErroresRecibidosEventHandler(string errores);

        // Raised when the terminal answers or its link fails: never, as no terminal is attached.
#pragma warning disable CS0067
        public event DatosRecibidosEventHandler DatosRecibidos;
        public event ErroresRecibidosEventHandler ErroresRecibidos;
#pragma warning restore CS0067

        public DataTable DtTarjetas { get; set; }
        public DataTable DtPlanes { get; set; }

        public string Puerto { get; }
        public decimal Velocidad { get; }
        public decimal Espera { get; }
        public int Canal { get; }

        public BEPosNet(string puerto, decimal velocidad, decimal espera, int canal)
        {
            Puerto = puerto;
            Velocidad = velocidad;
            Espera = espera;
            Canal = canal;
        }

        /// <summary>No terminal answers on this machine.</summary>
        public bool ProbarConexion() => false;

        public DataTable ObtenerTablaTarjetas() { Sin(); return new DataTable(); }
        public DataTable ObtenerTablaPlanes() { Sin(); return new DataTable(); }
        public string ObtenerUltimaTransaccion() => Sin();
        public string ObtenerUltimoCierre(int indice) => Sin();
        public string ReimprimirTicketUltimaTransaccion() => Sin();
        public bool ReimprimirTicketUltimoCierre() { Sin(); return false; }
        public bool ProcesarCierreLote() { Sin(); return false; }

        public bool ProcesarVenta(decimal importe, string factura, object cupon, object plan, string tipo, int cuotas,
                                  object codComercio, object nomComercio, object cuit, bool imprime) { Sin(); return false; }

        public bool ProcesarDevolucion(decimal importe, string plan, string cuit, int comercio, string cdtOriginal, DateTime fechaOriginal,
                                       string terminal, string cuotas, string tipoTarjeta, string cupon, bool imprime) { Sin(); return false; }

        /// <summary>The answer to every request: the terminal is missing.</summary>
        private string Sin() => "No hay terminal POSNet conectada en " + Puerto;

        public void Dispose() { }
    }
}
