/*
 * Implements ITiendaSDK as a thin HTTP client. Each method builds an anonymous object or
 * dictionary from its arguments and turns any DataTable into JSON through
 * FuncionesHTTP.DataTableToJson. It sends the result with a FuncionesHTTP GET, POST, PATCH or
 * DELETE call to Url plus "/" plus a path from ApiUriResources. Responses are returned as
 * FuncionesHTTP gives them, except in ConfirmarPedido, which turns its response into a string.
 * Only ProbarConexion runs ControlarUrl, so the other calls use Url as stored, and a trailing
 * slash is removed only once ProbarConexion has run.
 */
using Comunes;
using System;
using System.Collections.Generic;
using System.Data;

namespace Tienda
{
    public class TiendaSDK : ITiendaSDK
    {
        public string Url { get; set; }
        public APIUriResources ApiUriResources { get; }
        
        public TiendaSDK(string url)
        {
            Url = url;
            ApiUriResources = new APIUriResources();
        }

        /// <summary>
        /// Rejects an empty Url and strips one trailing slash so that joining with "/" gives no
        /// double slash. For example, "x/api/" becomes "x/api", and the test call then goes to
        /// "x/api/test", while "x//" only becomes "x/". Url itself is replaced, so the trimmed
        /// value persists for later calls.
        /// </summary>
        private void ControlarUrl()
        {
            if (Url=="") throw new Exception("La url no fue configurada");
            if (Url.EndsWith("/")) Url = Url.Remove(Url.LastIndexOf("/"));
        }


        /// <summary>
        /// Returns true when the test endpoint answers with non-empty text and false for empty
        /// text. Any exception, including the empty-Url one from ControlarUrl, is rethrown as a new
        /// exception naming the URL, with the original kept as its inner exception.
        /// </summary>
        public bool ProbarConexion()
        {
            try
            {
                ControlarUrl();
                Object psRespuesta = FuncionesHTTP.HttpGet(Url + "/" + ApiUriResources.uriProbarConexion, null);

                return psRespuesta.ToString() != "";
            }
            catch (Exception e)
            {
                throw new Exception("No se pudo establecer la conexión con el servidor web '" + Url + "'. Verifique que la URL configurada sea correcta", e);
            }
        }

        /// <summary>
        /// The search parameters go to HttpGet as they are. The catch uses throw; so the original
        /// exception and its stack trace reach the caller, a pattern every method below repeats.
        /// </summary>
        public Object ConsultarArticulosBusqueda(Dictionary<string, object> @params)
        {
            try
            {
                return FuncionesHTTP.HttpGet(Url + "/" + ApiUriResources.uriConsultarArticulos, @params);
            }
            catch (Exception) { throw; }
        }

        public Object ConsultarDetalleArticulo(string id)
        {
            try
            {
                // The id becomes the last path segment, so id "A1" requests Url + "/articulos/A1".
                return FuncionesHTTP.HttpGet(Url + "/" + ApiUriResources.uriConsultarArticulos + "/" + id, null);
            }
            catch (Exception) { throw; }
        }

        public object ActualizarClientes(string usuario, string password, DataTable datos)
        {
            object psRespuesta;
            try
            {
                // The credentials and the JSON form of the table travel together in one object
                // with the property names usuario, password and datos.
                object oParam = new { usuario, password, datos = FuncionesHTTP.DataTableToJson(datos) };
                psRespuesta = FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriActualizarClientes, oParam);
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        public object ActualizarVendedores(string usuario, string password, DataTable datos)
        {
            object psRespuesta;
            try
            {
                object oParam = new { usuario, password, datos = FuncionesHTTP.DataTableToJson(datos) };
                psRespuesta = FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriActualizarVendedores, oParam);
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        public object ActualizarStockRapido(string usuario, string password, int sucursal, DataTable datos, out object parametros)
        {
            try
            {
                // parametros is assigned before the POST, so the caller receives the exact payload
                // sent, sucursal included.
                parametros = new { usuario, password, sucursal, datos = FuncionesHTTP.DataTableToJson(datos) };
                return FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriActualizarArticulosRapido, parametros);
            }
            catch (Exception) { throw; }
        }

        public object ActualizarStockMasivo(string usuario, string password, int sucursal, DataTable datos, out object parametros)
        {
            try
            {
                parametros = new { usuario, password, sucursal, datos = FuncionesHTTP.DataTableToJson(datos) };
                return FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriActualizarArticulosMasivo, parametros);
            }
            catch (Exception) { throw; }
        }

        public object ActualizarStockPorDeposito(string usuario, string password, int sucursal, DataTable datos)
        {
            object psRespuesta;
            try
            {
                // This payload has the same shape as the two stock methods above, but it is not
                // handed back to the caller.
                object oParam = new { usuario, password, sucursal, datos = FuncionesHTTP.DataTableToJson(datos) };
                psRespuesta = FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriActualizarArticulosPorDeposito, oParam);
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        public object ImportarPedidos(string usuario, string password)
        {
            object psRespuesta;
            try
            {
                // The credentials go in a dictionary to a GET, the same form
                // ConsultarArticulosBusqueda uses for its search parameters.
                Dictionary<string, Object> oParam = new Dictionary<string, object> { { "usuario", usuario }, { "password", password } };
                psRespuesta = FuncionesHTTP.HttpGet(Url + "/" + ApiUriResources.uriImportarPedidos, oParam);
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        public string ConfirmarPedido(string usuario, string password, int nroPedidoERP, int nroAsientoNoCon)
        {
            string psRespuesta;
            try
            {
                { object oParam = new { usuario, password, nroPedidoERP, nroAsientoNoCon };
                    // ToString turns whatever FuncionesHTTP returns into the string that this
                    // method's signature promises.
                    psRespuesta = FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriConfirmarPedido, oParam).ToString();
                }
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        public object ExportarPedido(string usuario, string password, DataTable datos)
        {
            object psRespuesta;
            try
            {
                { object oParam = new { usuario, password, datos = FuncionesHTTP.DataTableToJson(datos) };
                    // Exporting posts to the bare "pedidos" path, unlike the other order calls,
                    // which use sub-paths.
                    psRespuesta = FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriExportarPedido, oParam);
                }
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        /// <summary>
        /// This method is not declared in ITiendaSDK, so it is reachable only through a TiendaSDK
        /// reference. It is the only call sent as PATCH.
        /// </summary>
        public object ModificarTipoPedido(string usuario, string password, DataTable datos)
        {
            object psRespuesta;
            try
            {
                { object oParam = new { usuario, password, datos = FuncionesHTTP.DataTableToJson(datos) };
                    psRespuesta = FuncionesHTTP.HttpPatch(Url + "/" + ApiUriResources.uriModificarTipoPedido, oParam);
                }
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        public object ActualizarDescuentos(string usuario, string password, DataTable datos)
        {
            object psRespuesta;
            try
            {
                { object oParam = new { usuario, password, datos = FuncionesHTTP.DataTableToJson(datos) };
                    psRespuesta = FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriActualizarDescuentos, oParam);
                }
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        public object EliminarArticulo(string usuario, string password, string codigoArticulo)
        {
            object psRespuesta;
            try
            {
                { object oParam = new { usuario, password, codigoArticulo };
                    // The article code goes in the DELETE payload rather than in the path, so the
                    // request targets the same "articulos" path as article searches.
                    psRespuesta = FuncionesHTTP.HttpDelete(Url + "/" + ApiUriResources.uriEliminarArticulo, oParam);
                }
            }
            catch (Exception) { throw; }
            return psRespuesta;
        }

        public object ActualizarFacturas(string usuario, string password, DataTable datos)
        {
            object psRespuesta;
            try
            {
                { object oParam = new { usuario, password, datos = FuncionesHTTP.DataTableToJson(datos) };
                    // Invoices use the same usuario, password and JSON datos payload as clients,
                    // sellers and discounts.
                    psRespuesta = FuncionesHTTP.HttpPost(Url + "/" + ApiUriResources.uriActualizarFacturas, oParam);
                }
            }
            catch (Exception ) { throw; }
            return psRespuesta;
        }
    }
}
