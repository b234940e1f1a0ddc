/*
 * An article row within a family and type. Most columns are nullable text, while PRELIS, PRECIO
 * and DESCUE are decimals and IMGART is an int. NOMSUB starts empty rather than null.
 * Numeric-looking columns such as ORDEN and STKDIS are kept as text.
 */
namespace Comunes.Models.Stock
{
    public class FamiliaXTipoXArticulo
    {
        public string? TIPO { get; set; }
        public string NOMSUB { get; set; } = string.Empty;
        public string? ORDEN { get; set; }
        public string? TIPPRO { get; set; }
        public string? MARCA { get; set; }
        public decimal PRELIS { get; set; }
        public string? DESCRIMANUAL { get; set; }
        public string? STKDIS { get; set; }
        public decimal PRECIO { get; set; }
        public decimal DESCUE { get; set; }
        public string? ORIGEN { get; set; }
        public string? DESTINO { get; set; }
        public string? DESCRI { get; set; }
        public string? RELACION_GENERADA { get; set; }
        /// <summary>
        /// A non-nullable int, so an unset value reads as 0.
        /// </summary>
        public int IMGART { get; set; }
    }
}
