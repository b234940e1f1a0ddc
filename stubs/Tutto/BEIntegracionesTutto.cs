// Stand-in for the Tutto supplier order service: no Tutto server can be reached, so each send answers that it was not delivered.
using System.Threading.Tasks;

namespace MelvaZa.Integraciones
{
    public class BEIntegracionesTutto
    {
        /// <summary>Delivery address of the supplier's customer the orders go to.</summary>
        public long NroDireccion { get; set; }

        public BEIntegracionesTutto(object entorno) { }

        /// <summary>Sends the order of the voucher entry; answers the text to show.</summary>
        public Task<string> SetPedidoAsync(int asiento) => Task.FromResult(NoEnviado("Pedido", asiento));

        /// <summary>Sends the credit note of the voucher entry; answers the text to show.</summary>
        public Task<string> SetNotaLiquidoAsync(int asiento) => Task.FromResult(NoEnviado("Nota", asiento));

        private string NoEnviado(string que, int asiento) =>
            que + " del asiento " + asiento + " no enviado: el servicio de Tutto no está disponible (dirección " + NroDireccion + ")." + System.Environment.NewLine;
    }
}
