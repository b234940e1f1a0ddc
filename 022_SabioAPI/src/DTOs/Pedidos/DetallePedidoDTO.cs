/*
 * One line of a pedido, keyed by Numint and Orden, with nullable pedida, a-preparar and preparada
 * quantities and the product, location, state and Hilo fields. IPedidosService lists these lines
 * and changes or cancels them.
 */
namespace SabioAPI.DTOs.Pedidos
{
    public class DetallePedidoDTO
    {
        public int Numint { get; set; }
        public int Orden { get; set; }
        public string? Serial { get; set; }
        public int? CantPedida { get; set; }
        public int? CantAPreparar { get; set; }
        public int? CantPreparada { get; set; }
        public string? Codigo { get; set; }
        public string? Descri { get; set; }
        public string? UbiProducto { get; set; }
        public int? Pedido { get; set; }
        public string? Estado { get; set; }
        public string? CodigoUbi { get; set; }
        public string? Hilo { get; set; }
		/// <summary>
		/// Starts as an empty list, so serialised product numbers can be added without a null
		/// check.
		/// </summary>
		public List<int> productosSerializados { get; set; } = new List<int>();
	}
}
