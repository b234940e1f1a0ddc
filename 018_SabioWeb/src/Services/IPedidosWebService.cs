/*
 * Declares the order operations used by the B2B pages: product and order queries driven by a
 * filter dictionary and paged by number and size (defaults 0 and 100), status lookup, customer
 * retrieval, and cart actions to add, list, remove and finalize. Of these, only the product, order
 * and customer queries return tasks; the cart methods are synchronous despite some Async names.
 */
using Comunes.Models;
using Comunes.Models.ZENRIVEX;
using Comunes.Models.Stock;
using DBContext;
using System.Threading.Tasks;


namespace SabioWeb.Services
{
    public interface IPedidosWebService
    {
        Task<List<Producto>> ObtenerProductosAsync(Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100);

        Task<List<Pedido>> ConsultarPedidosWebAsync(Dictionary<string, object> filtros, string filtroCom, int nroPagina = 0, int nRegistros = 100);

        public List<ESTADOSNOCON> ObtenerEstados(Dictionary<string, object> filtros);

        public void EliminarDeCarrito(string codart = "");

        public string FinalizarPedido(string compro);

        List<CarritoModel> ObtenerCarritoAsync(Dictionary<string, object> filtros);

        void AgregarProductosAlCarritoAsync(string codart, int cantidad);

        Task<List<CUENTA>> ObtenerClientesAsync(Dictionary<string, object> filtros);
    }
}
