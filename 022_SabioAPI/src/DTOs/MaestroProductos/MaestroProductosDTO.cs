/*
 * Product master record with a code, barcodes, description, unit, a CONSER flag and three pack
 * slots. Each NROPACK string is nullable, while its CANTXPACK count is a non-nullable int, so an
 * unused slot reads 0.
 */
namespace SabioAPI.DTOs.MaestroProductos
{
	public class MaestroProductosDTO
	{
		public string CODIGO { get; set; }
		public string? CODBAR { get; set; }
		public string? CODABR { get; set; }
		public string? DESCRI { get; set; }
		public string? UNIDAD { get; set; }
		public bool? CONSER { get; set; }
		public string? NROPACK1 { get; set; }
		public int CANTXPACK1 { get; set; }
		public string? NROPACK2 { get; set; }
		public int CANTXPACK2 { get; set; }
		public string? NROPACK3 { get; set; }
		public int CANTXPACK3 { get; set; }
	}
}
