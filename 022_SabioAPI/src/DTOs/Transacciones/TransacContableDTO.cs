/*
 * Input to IContablesService.InsertarMovimientoContable: a dataset string plus a short
 * tipoctadestino.
 */
namespace SabioAPI.DTOs.Transacciones
{
	public class TransacContableDTO
	{
		public string dataset { get; set; }
		public short tipoctadestino { get; set; }
	}
}
