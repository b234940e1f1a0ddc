/*
 * Response of IUbicacionesArticulosService.ObtenerUbicacionesArticulosAsync, listing location
 * records. Each record has a number, name, code, optional order and capacity, row, column and
 * height strings, optional dimensions, and nullable flags.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.UbicacionesArticulos
{
	public class ObtenerUbicacionesArticulosResponseDTO : ResponseModelDTO
	{
		/// <summary>
		/// Not initialised, so it stays null until assigned, unlike most list responses here.
		/// </summary>
		public List<UbicacionArticuloDTO> UbicacionesArticulos { get; set; }
	}

	public class UbicacionArticuloDTO
	{
		public int Numero { get; set; }
		public string Nombre { get; set; }
		public string Codigo { get; set; }
		public short? Orden { get; set; }
		public int? Capaci { get; set; }
		public short? Picking { get; set; }
		public string Fila { get; set; }
		public string Columna { get; set; }
		public string Altura { get; set; }
		public int? Hilo { get; set; }
		public int? Ancho { get; set; }
		public int? Alto { get; set; }
		public int? Fondo { get; set; }
		public short? SinCtrl { get; set; }
		/// <summary>
		/// Sinuso is a nullable bool, while SinCtrl and Picking are nullable shorts.
		/// </summary>
		public bool? Sinuso { get; set; }
	}
}
