/*
 * Holds the relative endpoint paths, written without a leading slash, that TiendaSDK appends to
 * its base Url after a "/". The fields are writable, so one SDK instance's paths can be changed at
 * run time.
 */
namespace Tienda
{
    public class APIUriResources
    {
        public string uriProbarConexion = "test";
        public string uriConsultarArticulos = "articulos";
        /// <summary>
        /// This is the same path as uriConsultarArticulos; TiendaSDK tells the two apart by sending
        /// DELETE here instead of GET.
        /// </summary>
        public string uriEliminarArticulo = "articulos";
        public string uriActualizarClientes = "clientes/actualizar";
        public string uriActualizarVendedores = "vendedores/actualizar";
        public string uriActualizarArticulosRapido = "stock/actualizarRapido";
        public string uriActualizarArticulosMasivo = "stock/actualizarMasivo";
        public string uriActualizarArticulosPorDeposito = "stock/actualizarPorDeposito";
        public string uriImportarPedidos = "pedidos/importar";
        public string uriConfirmarPedido = "pedidos/confirmar";
        public string uriExportarPedido = "pedidos";
        public string uriModificarTipoPedido = "pedidos/modificarTipo";
        public string uriActualizarDescuentos = "descuentos/actualizar";
        public string uriActualizarFacturas = "facturas/actualizar";
    }
}
