// Accessor of this part's hidden SQL string table: the table is not in the repository, so every entry returns String.Empty.
namespace BE_Stock
{
    /// <summary>
    /// Every member is either a static readonly string field or a parameterless static method
    /// returning a string. The fields are set once when the type is initialized and can't be
    /// reassigned afterwards.
    /// </summary>
    internal static class SQLPreparadas
    {
        /// <summary>
        /// These are readonly fields rather than consts, so callers read the value from this class
        /// at run time instead of keeping a compiled-in copy as they do with the key classes.
        /// </summary>
        internal static readonly string AgEstadosNoCon = string.Empty;
        internal static readonly string AgEstadosNoConDescripcion = string.Empty;
        internal static readonly string AgEstadosNoConID = string.Empty;
        internal static readonly string AgLeftJoinKeyword = string.Empty;
        internal static readonly string AgPedidoArticuloCodigoBarras = string.Empty;
        internal static readonly string AgPedidoArticuloStockCodigoBarras = string.Empty;
        internal static readonly string AgPedidoArticulosTabla = string.Empty;
        internal static readonly string AgPedidoCompFecha = string.Empty;
        internal static readonly string AgPedidoCompMotivoId = string.Empty;
        internal static readonly string AgPedidoCompNumInt = string.Empty;
        internal static readonly string AgPedidoComprasNUmInt = string.Empty;
        internal static readonly string AgPedidoComprasTabla = string.Empty;
        internal static readonly string AgPedidoComprobanteId = string.Empty;
        internal static readonly string AgPedidoComprobantes = string.Empty;
        internal static readonly string AgPedidoComprobantesSalidas = string.Empty;
        internal static readonly string AgPedidoEstado10Desc = string.Empty;
        internal static readonly string AgPedidoEstadoCom = string.Empty;
        internal static readonly string AgPedidoEstadoDesc = string.Empty;
        internal static readonly string AgPedidoEstadoId = string.Empty;
        internal static readonly string AgPedidoEstadoManip = string.Empty;
        internal static readonly string AgPedidoEstadoManipulacionDesc = string.Empty;
        internal static readonly string AgPedidoFecha = string.Empty;
        internal static readonly string AgPedidoFechaCom = string.Empty;
        internal static readonly string AgPedidoFechaHoraHectoCom = string.Empty;
        internal static readonly string AgPedidoId = string.Empty;
        internal static readonly string AgPedidoMotivoId = string.Empty;
        internal static readonly string AgPedidoNombreTransportista = string.Empty;
        internal static readonly string AgPedidoOptional0 = string.Empty;
        internal static readonly string AgPedidoOptional10 = string.Empty;
        internal static readonly string AgPedidoOptional12 = string.Empty;
        internal static readonly string AgPedidoOptional14 = string.Empty;
        internal static readonly string AgPedidoOptional16 = string.Empty;
        internal static readonly string AgPedidoOptional17 = string.Empty;
        internal static readonly string AgPedidoOptionalFilter = string.Empty;
        internal static readonly string AgPedidoOptionalKeyAlt = string.Empty;
        internal static readonly string AgPedidoOptionalKeyAlt0b = string.Empty;
        internal static readonly string AgPedidoOptionalKeyAlt2 = string.Empty;
        internal static readonly string AgPedidoOptionalKeyAlt2a = string.Empty;
        internal static readonly string AgPedidoOptionalLista1 = string.Empty;
        internal static readonly string AgPedidoOptionalListaQ = string.Empty;
        internal static readonly string AgPedidoParaModificarMailsInt = string.Empty;
        internal static readonly string AgPedidoParaModificarMailsPermition = string.Empty;
        internal static readonly string AgPedidoParaModificarMailsTipoAccion = string.Empty;
        internal static readonly string AgPedidoParaModificarMailsUsuarioCodigo = string.Empty;
        internal static readonly string AgPedidoParaModificarMotivosPedidos = string.Empty;
        internal static readonly string AgPedidoSerialesCondicion = string.Empty;
        internal static readonly string AgPedidoSerialesIDSer = string.Empty;
        internal static readonly string AgPedidoSerialesNoCont = string.Empty;
        internal static readonly string AgPedidoSerialesNombre = string.Empty;
        internal static readonly string AgPedidoSerialesNumSerie = string.Empty;
        internal static readonly string AgPedidoSerialesTable = string.Empty;
        internal static readonly string AgPedidoSubSolCodigoAlt = string.Empty;
        internal static readonly string AgPedidoSubSolId = string.Empty;
        internal static readonly string AgPedidoSubSolNombre = string.Empty;
        internal static readonly string AgPedidoSubSolTable = string.Empty;
        internal static readonly string AgPedidoTabla = string.Empty;
        internal static readonly string AgPedidoTablaCerrarParentesis = string.Empty;
        internal static readonly string AgPedidoTablaEstado = string.Empty;
        internal static readonly string AgPedidoTablaEstadoId = string.Empty;
        internal static readonly string AgPedidoTablaOptional = string.Empty;
        internal static readonly string AgPedidoTablaOptionalListaC = string.Empty;
        internal static readonly string AgPedidoTablaSucursalSolicitante = string.Empty;
        internal static readonly string AgPedidoTableTotal = string.Empty;
        internal static readonly string AgPedidoTableTotalEstado = string.Empty;
        internal static readonly string AgPedidoTableTotalPrepar = string.Empty;
        internal static readonly string AgPedidoTectoInterno = string.Empty;
        internal static readonly string AgPedidoTectoMail = string.Empty;
        internal static readonly string AgPedidoTectoMail2 = string.Empty;
        internal static readonly string AgPedidoTectoMail2CodigoBarras = string.Empty;
        internal static readonly string AgPedidoTectoMailCampo1 = string.Empty;
        internal static readonly string AgPedidoTectoMailCampo2 = string.Empty;
        internal static readonly string AgPedidoTectoMailCampo3 = string.Empty;
        internal static readonly string AgPedidoTectoMailCantidad = string.Empty;
        internal static readonly string AgPedidoTectoMailCantidadPrep = string.Empty;
        internal static readonly string AgPedidoTectoMailCodDes = string.Empty;
        internal static readonly string AgPedidoTectoMailCodcom = string.Empty;
        internal static readonly string AgPedidoTectoMailCoddes = string.Empty;
        internal static readonly string AgPedidoTectoMailDesDes = string.Empty;
        internal static readonly string AgPedidoTectoMailDescri = string.Empty;
        internal static readonly string AgPedidoTectoMailEstado = string.Empty;
        internal static readonly string AgPedidoTectoMailGrillaPick = string.Empty;
        internal static readonly string AgPedidoTectoMailGrillaPickCond = string.Empty;
        internal static readonly string AgPedidoTectoMailIntNumint = string.Empty;
        internal static readonly string AgPedidoTectoMailInterno = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin1Int = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin1Table = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin2ID = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin2Table = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin3CodArs = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin3Interno = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin3Table = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin4Key = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin4Table = string.Empty;
        internal static readonly string AgPedidoTectoMailJoin4Value = string.Empty;
        internal static readonly string AgPedidoTectoMailNRofac = string.Empty;
        internal static readonly string AgPedidoTectoMailOrderBy = string.Empty;
        internal static readonly string AgPedidoTectoMailPrecio = string.Empty;
        internal static readonly string AgPedidoTectoMailStock = string.Empty;
        internal static readonly string AgPedidoTectoMailTotal = string.Empty;
        internal static readonly string AgPedidoTectoMailcaso1 = string.Empty;
        internal static readonly string AgPedidoTectoMailcaso2 = string.Empty;
        internal static readonly string AgPedidoTectoMailcaso3 = string.Empty;
        internal static readonly string AgPedidoTectoMailcaso4 = string.Empty;
        internal static readonly string AgPedidoTectoUsuariosMail = string.Empty;
        internal static readonly string AgPedidoTransportistaCodigo = string.Empty;
        internal static readonly string AgPedidoTransportistaSolCodigo = string.Empty;
        internal static readonly string AgPedidoTransportistaSolNombre = string.Empty;
        internal static readonly string AgPedidoTransportistasTabla = string.Empty;
        internal static readonly string AgPedidoUsado = string.Empty;
        internal static readonly string AgPedidoUsuario = string.Empty;
        internal static readonly string AgPedidoUsuarioCom = string.Empty;
        internal static readonly string AgPedidoUsuarioPick = string.Empty;
        internal static readonly string AgPedidoUsuarioTransfer = string.Empty;
        internal static readonly string AgPedidoUsuariosPickingCodigo = string.Empty;
        internal static readonly string AgPedidoUsuariosPickingTabla = string.Empty;
        internal static readonly string AgPedidoWhere = string.Empty;
        internal static readonly string CChequearPick = string.Empty;
        internal static readonly string CFinalPedido = string.Empty;
        /// <summary>
        /// This method takes no parameters, so it returns the same text on every call, and any
        /// per-order value has to be combined with it by the caller.
        /// </summary>
        internal static string ConsultarReglasPorPedido() { return string.Empty; }
        internal static string ObtenerImagenBase64() { return string.Empty; }
        internal static string ObtenerImagenConTamano() { return string.Empty; }
        internal static readonly string PedidoIdFilaArticulos = string.Empty;
        internal static readonly string PedidoTablaArticulos = string.Empty;
        /// <summary>
        /// StockDarTasa and StockDarTasa2 are separate parameterless methods. Callers choose
        /// between them by name, and nothing in this class selects one over the other.
        /// </summary>
        internal static string StockDarTasa() { return string.Empty; }
        internal static string StockDarTasa2() { return string.Empty; }
        internal static readonly string condicionInicial = string.Empty;
        internal static readonly string sCondicionTotalDetallePedido = string.Empty;
        internal static readonly string sJoinPreRemitos = string.Empty;
        internal static readonly string sJoinPreRemitosHistorico = string.Empty;
        internal static readonly string sOrderCapaPedido = string.Empty;
        internal static readonly string sOrderRemitosALiquidar = string.Empty;
        internal static readonly string sOrderRemitosValorizados = string.Empty;
        internal static readonly string sTotalDetalleCab = string.Empty;
        internal static readonly string sqlInicialRemitosALiquidar = string.Empty;
        internal static readonly string sqlInicialRemitosValorizados = string.Empty;
    }

    /// <summary>
    /// Sql is a static class separate from SQLPreparadas, so its four fields are reached as Sql.X
    /// and never through SQLPreparadas.
    /// </summary>
    internal static class Sql
    {
        internal static readonly string CODART_FORCODBAR = string.Empty;
        internal static readonly string IMAGENES_DEI_LOGICALIMPORT_ = string.Empty;
        internal static readonly string IMAGENES_DEI_LOGICALIMPORT_N_ = string.Empty;
        internal static readonly string IMAGENES_DEI_LOGICALIMPORT_ORDE = string.Empty;
    }

    /// <summary>
    /// Q nests four static classes: N, C, INGArticulos and REMITOS. Their members are reached by
    /// full path, such as Q.INGArticulos.ConsSerial, while FOR_READ sits on Q itself.
    /// </summary>
    internal static class Q
    {
        internal static readonly string FOR_READ = string.Empty;

        /// <summary>
        /// Both N and C declare a NUMINT field. They are distinct fields, so Q.N.NUMINT and
        /// Q.C.NUMINT must be written fully qualified and can hold different text.
        /// </summary>
        internal static class N
        {
            internal static readonly string ASIENT = string.Empty;
            internal static readonly string CODART = string.Empty;
            internal static readonly string DEPOSI = string.Empty;
            internal static readonly string ESLOTE = string.Empty;
            internal static readonly string FECVEN = string.Empty;
            internal static readonly string NOCONT = string.Empty;
            internal static readonly string NROLIN = string.Empty;
            internal static readonly string NROSER = string.Empty;
            internal static readonly string NUMINT = string.Empty;
            internal static readonly string PROVEE = string.Empty;
            internal static readonly string REGLON = string.Empty;
            internal static readonly string SER = string.Empty;
            /// <summary>
            /// SERIAL and SERIALES are two independent fields, and neither one is Consulta.SERIAL,
            /// which is a short constant.
            /// </summary>
            internal static readonly string SERIAL = string.Empty;
            internal static readonly string SERIALES = string.Empty;
        }

        internal static class C
        {
            internal static readonly string NUMINT = string.Empty;
        }

        /// <summary>
        /// Several entries share a base name with suffixed variants, such as ConsMovSerialesAsiento
        /// with _LOTE, _NOCON, _WH and _WHERE. Each variant is its own field, and none is built
        /// from the others here.
        /// </summary>
        internal static class INGArticulos
        {
            internal static readonly string ConsArtPorSer = string.Empty;
            internal static readonly string ConsArtPorSerial = string.Empty;
            internal static readonly string ConsGTAVTAVACIO = string.Empty;
            internal static readonly string ConsIDsSerNOCO = string.Empty;
            internal static readonly string ConsMovSerialesAsiento = string.Empty;
            internal static readonly string ConsMovSerialesAsiento_LOTE = string.Empty;
            internal static readonly string ConsMovSerialesAsiento_NOCON = string.Empty;
            internal static readonly string ConsMovSerialesAsiento_WH = string.Empty;
            internal static readonly string ConsMovSerialesAsiento_WHERE = string.Empty;
            internal static readonly string ConsMovSerialesNoco = string.Empty;
            internal static readonly string ConsMovSerialesNoco_WHERE = string.Empty;
            internal static readonly string ConsSaldoSerial = string.Empty;
            internal static readonly string ConsSerial = string.Empty;
            internal static readonly string ConsSerialMOCNO = string.Empty;
            internal static readonly string ConsSerialMONOC = string.Empty;
            internal static readonly string ConsStkDisPorSerial = string.Empty;
            internal static readonly string ConsStkFisPorIDSerial = string.Empty;
            internal static readonly string ConsStkFisPorIds = string.Empty;
            internal static readonly string ConsStkSer = string.Empty;
            internal static readonly string ReadState = string.Empty;
            internal static readonly string self = string.Empty;
        }

        /// <summary>
        /// REMITOS holds three fields, reached as Q.REMITOS.X.
        /// </summary>
        internal static class REMITOS
        {
            internal static readonly string ConsultarBultos = string.Empty;
            internal static readonly string DestruirSerial = string.Empty;
            internal static readonly string GetSeriales = string.Empty;
        }
    }
}
