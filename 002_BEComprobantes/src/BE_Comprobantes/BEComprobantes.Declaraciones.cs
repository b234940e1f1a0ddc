namespace BE_Comprobantes
{
    public partial class BEComprobantes
    {
        /// <summary>
        /// Importado por BEComproCon.Carga con el alias signo.
        /// </summary>
        public static class signo
        {
        }
    }
}

namespace BE_Comprobantes
{
    /// <summary>
    /// Detalle del tipo de comprobante (COMPROBANTES.DETALL_), con los valores de
    /// FuncionesComunes.EDetall.
    /// </summary>
    public enum EDetalle : short
    {
        Con = Comunes.FuncionesComunes.EDetall.deConDetalle,
        Sin = Comunes.FuncionesComunes.EDetall.deSinDetalle,
        ImportacionCsv = Comunes.FuncionesComunes.EDetall.deCargaComp
    }
}
