/*
 * Reopens WSLSP request and response classes as partial classes and gives each a settable integer
 * Id. Each Id is an auto-property holding 0 until assigned; nothing here sets or reads it.
 */
using LiquidacionSinPrecio;

namespace WSLSP
{
    public partial class ConsultarLocalidadesPorProvinciaSolicitud
    {
        /// <summary>
        /// This type is the solicitud argument of the client's
        /// consultarLocalidadesPorProvinciaAsync wrapper, which stores that same instance in the
        /// outgoing request.
        /// </summary>
        public int Id { get; set; }
    }

    public partial class ConsultarOperacionRespuesta
    {
        public int Id { get; set; }
    }
    public partial class ConsultarTipoComprobanteRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarUltNroComprobantePorPtoVtaSolicitud
    {
        /// <summary>
        /// Passed as solicitud to consultarUltimoNroComprobantePorPtoVtaAsync, so the Id stays on
        /// the object the wrapper places in its request.
        /// </summary>
        public int Id { get; set; }

    }
    public partial class ConsultarCaracteresParticipanteRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarCategoriasPorMotivoSolicitud
    {
        public int Id { get; set; }

    }
    public partial class ConsultarCategoriaRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarProvinciaRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarLocalidadPorProvinciaRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarPuntoVentaRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarTipoDeLiquidacionRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarMotivoRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarRazaRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarCortesRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarGastosRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarTributosRespuesta
    {
        public int Id { get; set; }

    }
    public partial class ConsultarLiquidacionPorNroComprobanteSolicitud
    {
        /// <summary>
        /// This request type serves both consultarLiquidacionPorNroComprobanteAsync and
        /// consultarLiquidacionAvicolaPorNroCompAsync, so one Id property covers both lookups.
        /// </summary>
        public int Id { get; set; }

    }
    public partial class ConsultarConceptoAvicolaRespuesta
    {
        public int Id { get; set; }

    }

}
