using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.Lecturas
{
    /// <summary>
    /// One scanned item within a reading.
    /// </summary>
    public class DetalleLecturaDTO
    {   
        [Required(ErrorMessage = "El campo 'serialid' es requerido.")]
        public string SERIALID { get; set; }


        /// <summary>
        /// CANT - Cantidad a procesar 
        /// </summary>
        [Range(0, int.MaxValue, ErrorMessage = "El campo 'cantidad' debe ser mayor a 0.")]
        public int? QUANTITY { get; set; }

		/// <summary>
		/// // Codigo de barra abreviado
		/// </summary>
		public string? CODABR { get; set; }
        
        /// <summary>
        /// // Codigo de barra Largo
        /// </summary>
        public string? CODBAR { get; set; }

        /// <summary>
        /// //Peso de la balanza
        /// </summary>
        public decimal? WEIGHT { get; set; }

		/// <summary>
		/// Codigo de articulo Largo
		/// </summary>
		[Required(ErrorMessage = "El campo 'productid' es requerido.")]
        public string PRODUCTID { get; set; }

        /// <summary>
        /// Pack code and count of the pack this read came from, if any.
        /// </summary>
        public string? nropack { get; set; }

        public int? cantxpack { get; set; }
    }
}
