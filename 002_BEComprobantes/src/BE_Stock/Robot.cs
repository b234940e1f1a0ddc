// Texts and query pieces of the NEO robot link that no file holds: each member holds String.Empty.
namespace BE_Stock.Arti
{
    /// <summary>
    /// As internal const members, these are visible only inside this assembly, and each value is
    /// copied into every place that reads it when that code is compiled, so a changed value reaches
    /// readers only after they are rebuilt.
    /// </summary>
    internal static class Robot
    {
        public const string AjusteInexistente = "";
        public const string ConsultarEstadoDeStockEnNeo = "";
        public const string CreandoCSVParaNEO = "";
        public const string CreandoCSVParaNEOOK = "";
        public const string EnvioAjuste = "";
        public const string EnvioAjusteANEO = "";
        public const string EnvioPedido = "";
        public const string EnvioPedidoANEO = "";
        public const string ErrorDeConexion = "";
        public const string ErrorEnDepartoDe = "";
        public const string ErrorEnvioAjuste = "";
        public const string ErrorEnvioPedido = "";
        public const string FalloEnvioAjuste = "";
        public const string FalloEnvioPedido = "";
        public const string FechaHoraEnvioArchivo = "";
        public const string KEY_ROBOT_NEO = "";
        public const string PedidoEnPreparacion = "";
        public const string PedidoInexistente = "";
        public const string PedidoPreparado = "";
        public const string Produccion = "";
        public const string RecibidaRespuestaNEO = "";
        public const string Separador2 = "";
        public const string SeparadorCampos = "";
        public const string TablaLog = "";
        public const string TablaLogRespuesta = "";
        public const string UnidadBase = "";
    }

    /// <summary>
    /// Ped.CODIGO, Ped.AND_DEP and Ped.IDPED share their names with Act.CODIGO, DET_AJUSTE.AND_DEP
    /// and DET_AJUSTE.IDPED, but they are separate constants. The class written before the dot, or
    /// a using static directive, decides which one is read.
    /// </summary>
    internal static class Ped
    {
        public const string AJUSTE = "";
        public const string AND_AJUSTE_NOT_NULL = "";
        public const string AND_AJUSTE_NULL = "";
        public const string AND_CODART = "";
        public const string AND_DEP = "";
        public const string AND_DEP_CODART = "";
        public const string AND_PREPAR = "";
        public const string CODIGO = "";
        public const string COMA = "";
        public const string DEP = "";
        public const string GUION = "";
        public const string IDPED = "";
        public const string LEYENDO_RESPUESTA_NEO = "";
        public const string MENOS = "";
        public const string NUMINT = "";
        public const string PUNTOYCOMA = "";
        public const string SEPARADOR = "";
    }

    internal static class Act
    {
        public const string CANTIDAD = "";
        public const string CODIGO = "";
    }

    internal static class NEO
    {
        public const string FiltroDeposito = "";
        public const string NombreArchivoEnvio = "";
        public const string NombreArchivoRespuesta = "";
        public const string SQLGetStockNEO = "";
        public const string SQLGetStockNEO_Campo = "";
        public const string SQLGetStockNEO_Codigo = "";
        public const string SQLGetStockNEO_ID = "";
        public const string SQLGetStockNEO_ID2 = "";
        public const string SQLGetStockNEO_ORDEN = "";
    }

    internal static class DET_AJUSTE
    {
        public const string AND_DEP = "";
        public const string AND_NO_ANULADO = "";
        public const string IDPED = "";
    }

    /// <summary>
    /// robotAJU.Obs is a string constant reached through its class, so it never collides with the
    /// Obs type of the WSFEv1 namespace.
    /// </summary>
    internal static class robotAJU
    {
        public const string Obs = "";
    }

    /// <summary>
    /// BE_Clases is a static class declared in BE_Stock.Arti, so code in that namespace that writes
    /// BE_Clases finds this class before any namespace of the same name brought in by a using
    /// directive at file level.
    /// </summary>
    internal static class BE_Clases
    {
        /// <summary>
        /// ENT is nested, so its constant is read as BE_Clases.ENT.FORMATO_UNIVERSAL.
        /// </summary>
        internal static class ENT
        {
            public const string FORMATO_UNIVERSAL = "";
        }
    }
}
