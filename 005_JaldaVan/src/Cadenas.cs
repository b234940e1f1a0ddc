// Accessor table for strings the code keeps hidden: each accessor returns String.Empty.
using System;

namespace JaldaVan
{
    /// <summary>
    /// Every member is static and takes no arguments, and the class holds no fields, so the
    /// accessors keep no state and can be called in any order.
    /// </summary>
    internal static class Cadenas
    {
        /// <summary>
        /// This is the only property; the other members are methods and are called with
        /// parentheses.
        /// </summary>
        public static string PREDESTINADOSUBCUENTA { get { return String.Empty; } }
        public static string BasePorDefecto() { return String.Empty; }
        /// <summary>
        /// Each Clave accessor has a PorDefecto accessor with the same suffix: Base, Cuit,
        /// EndPoint, P12File, P12Pass, Password, Puerto, Servidor, UrlServicio and Usuario, ten
        /// pairs in all.
        /// </summary>
        public static string ClaveBase() { return String.Empty; }
        public static string ClaveCuit() { return String.Empty; }
        public static string ClaveEndPoint() { return String.Empty; }
        public static string ClaveP12File() { return String.Empty; }
        public static string ClaveP12Pass() { return String.Empty; }
        public static string ClavePassword() { return String.Empty; }
        public static string ClavePuerto() { return String.Empty; }
        public static string ClaveServidor() { return String.Empty; }
        public static string ClaveUrlServicio() { return String.Empty; }
        public static string ClaveUsuario() { return String.Empty; }
        /// <summary>
        /// Each CodigoMotivo accessor has a Motivo accessor with the same suffix, from 0 through 9
        /// with A and B variants for 1 to 3, thirteen pairs in all.
        /// </summary>
        public static string CodigoMotivo0() { return String.Empty; }
        public static string CodigoMotivo1A() { return String.Empty; }
        public static string CodigoMotivo1B() { return String.Empty; }
        public static string CodigoMotivo2A() { return String.Empty; }
        public static string CodigoMotivo2B() { return String.Empty; }
        public static string CodigoMotivo3A() { return String.Empty; }
        public static string CodigoMotivo3B() { return String.Empty; }
        public static string CodigoMotivo4() { return String.Empty; }
        public static string CodigoMotivo5() { return String.Empty; }
        public static string CodigoMotivo6() { return String.Empty; }
        public static string CodigoMotivo7() { return String.Empty; }
        public static string CodigoMotivo8() { return String.Empty; }
        public static string CodigoMotivo9() { return String.Empty; }
        public static string ColumnaComprobante() { return String.Empty; }
        public static string ColumnaNumero() { return String.Empty; }
        public static string ColumnaPV() { return String.Empty; }
        public static string ColumnaPuntoVenta() { return String.Empty; }
        public static string ColumnaTipoComprobante() { return String.Empty; }
        public static string ConsultaPuntosDeVenta() { return String.Empty; }
        public static string CredencialesLeidas() { return String.Empty; }
        public static string CuitPorDefecto() { return String.Empty; }
        public static string EncabezadoItems() { return String.Empty; }
        public static string EndPointPorDefecto() { return String.Empty; }
        public static string ErrorConsultaMtxca() { return String.Empty; }
        public static string ErrorConsultaWsfe() { return String.Empty; }
        public static string ErrorDummy() { return String.Empty; }
        public static string ErrorGeneral() { return String.Empty; }
        public static string ErrorTicket() { return String.Empty; }
        public static string ErrorUltimoComprobante() { return String.Empty; }
        public static string EtiqueTipo1() { return String.Empty; }
        public static string EtiqueTipo2() { return String.Empty; }
        public static string EtiqueTipo3() { return String.Empty; }
        public static string EtiquetaAppServer() { return String.Empty; }
        public static string EtiquetaAuthServer() { return String.Empty; }
        public static string EtiquetaCae() { return String.Empty; }
        public static string EtiquetaConsulta() { return String.Empty; }
        public static string EtiquetaDbServer() { return String.Empty; }
        public static string EtiquetaDocumento() { return String.Empty; }
        public static string EtiquetaEndPoint() { return String.Empty; }
        public static string EtiquetaExpirationTime() { return String.Empty; }
        public static string EtiquetaFechaEmision() { return String.Empty; }
        public static string EtiquetaFechaProceso() { return String.Empty; }
        public static string EtiquetaGenerationTime() { return String.Empty; }
        public static string EtiquetaIva() { return String.Empty; }
        public static string EtiquetaNeto() { return String.Empty; }
        public static string EtiquetaNoGravado() { return String.Empty; }
        public static string EtiquetaP12File() { return String.Empty; }
        public static string EtiquetaP12Pass() { return String.Empty; }
        public static string EtiquetaService() { return String.Empty; }
        public static string EtiquetaSign() { return String.Empty; }
        public static string EtiquetaToken() { return String.Empty; }
        public static string EtiquetaTotal() { return String.Empty; }
        public static string EtiquetaUniqueId() { return String.Empty; }
        public static string EtiquetaVencimiento() { return String.Empty; }
        public static string InicioDummy() { return String.Empty; }
        public static string LetraComprobante() { return String.Empty; }
        public static string LeyendoCredenciales() { return String.Empty; }
        public static string Motivo0() { return String.Empty; }
        public static string Motivo1A() { return String.Empty; }
        public static string Motivo1B() { return String.Empty; }
        public static string Motivo2A() { return String.Empty; }
        public static string Motivo2B() { return String.Empty; }
        public static string Motivo3A() { return String.Empty; }
        public static string Motivo3B() { return String.Empty; }
        public static string Motivo4() { return String.Empty; }
        public static string Motivo5() { return String.Empty; }
        public static string Motivo6() { return String.Empty; }
        public static string Motivo7() { return String.Empty; }
        public static string Motivo8() { return String.Empty; }
        public static string Motivo9() { return String.Empty; }
        public static string NuevaLinea() { return String.Empty; }
        public static string ObteniendoTicket() { return String.Empty; }
        public static string P12FilePorDefecto() { return String.Empty; }
        public static string P12PassPorDefecto() { return String.Empty; }
        public static string PasswordPorDefecto() { return String.Empty; }
        public static string PuertoPorDefecto() { return String.Empty; }
        public static string SeparadorCampos() { return String.Empty; }
        public static string SeparadorCodigo() { return String.Empty; }
        public static string SeparadorItem() { return String.Empty; }
        public static string SeparadorUltimo() { return String.Empty; }
        public static string ServidorPorDefecto() { return String.Empty; }
        public static string SinMotivo() { return String.Empty; }
        public static string SinResultado() { return String.Empty; }
        public static string TextoInicial() { return String.Empty; }
        public static string TicketObtenido() { return String.Empty; }
        public static string UrlServicioPorDefecto() { return String.Empty; }
        public static string UsuarioPorDefecto() { return String.Empty; }
    }
}
