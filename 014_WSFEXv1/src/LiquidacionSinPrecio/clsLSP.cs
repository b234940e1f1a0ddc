/*
 * Plain property holders: Dummy carries the same three server strings as the service's
 * DummyRespuesta, and LegajoPuestoResumido pairs two longs with document fields.
 */
using WSLSP;

namespace LiquidacionSinPrecio
{
    public class Dummy
    {
        public string appserver { get; set; }
        public string authserver { get; set; }
        public string dbserver { get; set; }
    }

    public class LegajoPuestoResumido
    {
        public long Lp { get; set; }
        public long Legajo { get; set; }
        public string TipoDocPrestador { get; set; }
        public string NumeroDocPrestador { get; set; }
    }

}
