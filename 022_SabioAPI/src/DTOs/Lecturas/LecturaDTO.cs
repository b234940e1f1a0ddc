/*
 * Header of a submission sent to ILecturasService.SubirLecturasAsync and nested in AprovisionDTO.
 * It has required identifying, document, deposit and responsible fields, optional numeric
 * references and a list of DetalleLecturaDTO lines.
 */
using System.ComponentModel.DataAnnotations;

namespace SabioAPI.DTOs.Lecturas
{
	public class LecturaDTO
	{
		//Codigo del Pedido Prepedido 1
		// Codigo Correlativo Prepedido 2
		[Required(ErrorMessage = "El campo 'nroint' es requerido")]
		public int NROINT { get; set; }

		/// <summary>
		/// FECHA is nullable so Required can reject a missing date instead of accepting DateTime's
		/// default.
		/// </summary>
		[Required(ErrorMessage = "El campo 'fecha' es requerido")]
		public DateTime? FECHA { get; set; }

		[Required(ErrorMessage = "El campo 'compro' es requerido")]
		public string COMPRO { get; set; }

		[Required(ErrorMessage = "El campo 'nrocom' es requerido")]
		public string NROCOM { get; set; }

		[Required(ErrorMessage = "El campo 'deposito' es requerido")]
		public short DEPOSI { get; set; }

		/// <summary>
		/// OBSERV has no attribute, so it may be left out.
		/// </summary>
		public string OBSERV { get; set; }

		[Required(ErrorMessage = "El campo 'responsable' es requerido")]
		public short RESPON { get; set; }
		
		public int? NROCON { get; set; }
		
		public int? INTDEP { get; set; }
		
		public short? NRODEP { get; set; }

		/// <summary>
		/// Required only rejects null, so the empty list assigned here passes validation.
		/// </summary>
		[Required(ErrorMessage = "El campo 'detallelectura' es requerido.")]
		public List<DetalleLecturaDTO> DetalleLectura { get; set; } = [];
	}
}
