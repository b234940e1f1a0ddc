/*
 * Printing contract: a string for a given Pedido, and report bytes.
 */
using Comunes.Models.Stock;

namespace SabioWeb.Services
{
    public interface IImpresionService
    {
        string ImprimirComprobante(Pedido pedidoSeleccionado);

        byte[] ObtenerReporteBase64();
    }
}
