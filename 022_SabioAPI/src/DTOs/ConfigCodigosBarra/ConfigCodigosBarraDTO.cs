/*
 * Holds one barcode configuration record as a flat set of int and short fields, with a name and a
 * description. IBarcodesConfigService.ObtenerConfigDeCodBarAsync returns these records in a list.
 */
namespace SabioAPI.DTOs.ConfigCodigosBarra
{
    public class ConfigCodigosBarraDTO
	{
		public int NUMERO { get; set; }
		public string NOMBRE { get; set; }
		public string DESCRI { get; set; }
		public int LARTOT { get; set; }
		public short PESABLE { get; set; }
		public short REPITE { get; set; }
		public int UBICOD { get; set; }
		public int LARCOD { get; set; }
		public int UBIPES { get; set; }
		public int LARPES { get; set; }
		public int EMPCON { get; set; }
		public int DECIMALS { get; set; }
		public short EMPRESA { get; set; }
		/// <summary>
		/// Nullable but initialised to 0, so an omitted value reads 0, while an explicit null stays
		/// null.
		/// </summary>
		public short? ESPACK { get; set; } = 0;

	}
}
