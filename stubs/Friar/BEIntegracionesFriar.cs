// Stand-in for the Friar supplier service (products, price lists, delivery notes, orders): no Friar server can be reached, so every call answers that it was not done and the lists stay empty.
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace MelvaZa.Integraciones
{
    public class BEIntegracionesFriar
    {
        public delegate void SyncOutputEventHandler(string msg, int tot, int avance);

        /// <summary>Progress of a download: a message, the total and how many are done.</summary>
        public event SyncOutputEventHandler SyncOutput;

        public long NroAsociado { get; set; }
        public long NroSucursal { get; set; }
        public string CodRemito { get; set; } = "";
        public string CodRemitoSuc { get; set; } = "";
        public int NroFriar { get; set; } = 1;
        public string Usuario { get; set; } = "";
        public string Clave { get; set; } = "";
        public int Negocio { get; set; }
        public int TipoProducto { get; set; }

        public List<ProductoFriar> Productos { get; } = new List<ProductoFriar>();
        public List<ListaPreciosFriar> Precios { get; } = new List<ListaPreciosFriar>();
        public List<RemitoFriar> Remitos { get; } = new List<RemitoFriar>();

        public BEIntegracionesFriar(object entorno) { }

        public Task<string> GetProductosAsync() => Task.FromResult(NoDisponible("Productos"));

        public Task<string> GetPreciosAsync() => Task.FromResult(NoDisponible("Precios"));

        public Task<string> GetRemitosAsync(DateTime hasta) => Task.FromResult(NoDisponible("Remitos hasta " + hasta.ToShortDateString()));

        /// <summary>Sends the orders of the voucher entry; answers the text to show.</summary>
        public Task<string> SetPedidosAsync(int asiento) => Task.FromResult(NoDisponible("Pedido del asiento " + asiento));

        /// <summary>Sends the settlement of the voucher entry; answers the text to show.</summary>
        public Task<string> SetLiquidacionAsync(int asiento) => Task.FromResult(NoDisponible("Liquidación del asiento " + asiento));

        private string NoDisponible(string que)
        {
            string msg = que + ": no enviado, el servicio de Friar no está disponible (asociado " + NroAsociado + ", sucursal " + NroSucursal + ").";
            SyncOutput?.Invoke(msg, 0, 0);
            return msg + Environment.NewLine;
        }
    }

    public class ProductoFriar
    {
        public string Id { get; set; }
        public string Nombre { get; set; }
        public string IDProducto { get; set; }
        public string NombreProducto { get; set; }
        public bool Costo { get; set; }
        public decimal Minimo { get; set; }
        public decimal Maximo { get; set; }
        public decimal Stock { get; set; }
        public DateTime Vigencia { get; set; }
        public string Estado { get; set; }
    }

    public class ListaPreciosFriar
    {
        public int IdLista { get; set; }
        public string Descripcion { get; set; }
        public List<PrecioFriar> ListaPrecios { get; } = new List<PrecioFriar>();
    }

    public class PrecioFriar
    {
        public string Producto { get; set; }
        public string Nombre { get; set; }
        public decimal Precio { get; set; }
        public decimal Comision { get; set; }
        public decimal Bonificacion { get; set; }
        public DateTime Vigencia { get; set; }
        public string Estado { get; set; }
    }

    public class RemitoFriar
    {
        public int ptovta { get; set; }
        public long numero { get; set; }
        public DateTime fecha { get; set; }
        public List<RemitoProductoFriar> remitoProductos { get; } = new List<RemitoProductoFriar>();
    }

    public class RemitoProductoFriar
    {
        public int idlinea { get; set; }
        public decimal cantidad { get; set; }
        public string producto { get; set; }
        public string nombre { get; set; }
        public decimal precio { get; set; }
        public string Estado { get; set; }
    }
}
