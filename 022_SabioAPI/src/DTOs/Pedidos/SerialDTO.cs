/*
 * One serial entry with NROSER, article code, serial string and a decimal STKFIS, listed in
 * ObtenerSerialesResponseDTO.
 */
namespace SabioAPI.DTOs.Pedidos
{
	public class SerialDTO
	{
        public int NROSER { get; set; }	
        public string CODART { get; set; }
        public string SERIAL { get; set; }
        public decimal STKFIS { get; set; }
	}
}
