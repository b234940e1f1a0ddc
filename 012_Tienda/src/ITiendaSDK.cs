/*
 * Declares the operations of a client for the store web API: a connection test and article
 * lookups, calls that push clients, sellers, stock, discounts, invoices and orders, and calls that
 * import and confirm orders. Most write calls carry usuario and password alongside their data, and
 * Url is the base address that every call shares.
 */
using System;
using System.Collections.Generic;
using System.Data;
namespace Tienda
{
    interface ITiendaSDK
    {
        string Url { get; set; }

        bool ProbarConexion();

        Object ConsultarArticulosBusqueda(Dictionary<string, object> @params);

        Object ConsultarDetalleArticulo(string id);
              
        Object EliminarArticulo(string usuario, string password, string codigoArticulo);
        object ActualizarClientes(string usuario, string password, DataTable datos);
        object ActualizarVendedores(string usuario, string password, DataTable datos);
        /// <summary>
        /// parametros hands back to the caller the payload object built for the request, as
        /// ActualizarStockMasivo also does.
        /// </summary>
        object ActualizarStockRapido(string usuario, string password, int sucursal, DataTable datos, out object parametros);
        object ActualizarStockMasivo(string usuario, string password, int sucursal, DataTable datos, out object parametros);
        object ActualizarStockPorDeposito(string usuario, string password, int sucursal, DataTable datos);
        object ImportarPedidos(string usuario, string password);
        string ConfirmarPedido(string usuario, string password, int nroPedidoERP, int nroAsientoNoCon);
        object ExportarPedido(string usuario, string password, DataTable datos);
        object ActualizarDescuentos(string usuario, string password, DataTable datos);
        object ActualizarFacturas(string usuario, string password, DataTable datos);
    }
}
