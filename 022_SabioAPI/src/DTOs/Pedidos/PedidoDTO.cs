/*
 * Pedido header with nullable number, date, time, document strings and line and product counts.
 * Estado is the only field declared as a non-nullable string.
 */
namespace SabioAPI.DTOs.Pedidos
{
    public class PedidoDTO
    {
        public int? Numint { get; set; }
        public DateTime? Fecha { get; set; }
        public DateTime? Hora { get; set; }
        public string? Compro { get; set; }
        public string? Nrocom { get; set; }
        public int? Lineas { get; set; }
        public int? Productos { get; set; }
        public string Estado { get; set; }
    }
}
