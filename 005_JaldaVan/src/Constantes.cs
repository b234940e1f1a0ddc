// Names the task code reads: settings tags (each tag is named as its constant), their defaults, table and movement codes, and the messages the tasks log.
using System;

namespace JaldaVan
{
    /// <summary>Codes of the transactions that DoTransacciones copies (GRL_TRANSACCIONES).</summary>
    public static class ModulosAlderaBW
    {
        /// <summary>Origin of a transaction (ORIGEN_, TABLA_).</summary>
        public static class OriRecuperaTab
        {
            public const string Contable = "CON";
            public const string NOContable = "NOC";
            public const string STK = "STK";
            public const string ASI = "ASI";
        }

        /// <summary>Action of a transaction (ACCION_).</summary>
        public static class TransacAcciones
        {
            public const string Agregar = "A";
            public const string Borrar = "B";
            public const string Modificar = "M";
            public const string Anular = "N";
        }

        /// <summary>Source of an error that is retried on the next pass.</summary>
        public static class ErrorsCC
        {
            public const string FaltaProcesar = "FaltaProcesar";
        }
    }

    /// <summary>Settings tags of the novelty, web and mail tasks, and their defaults.</summary>
    public static class _ServiceNov
    {
        public const string SERVER = "SERVER";
        public const string SERVER_DEFAULT = "localhost";
        public const string BASE = "BASE";
        public const string BASE_DEFAULT = "";
        public const string PORT = "PORT";
        public const string PORT_DEFAULT = "3050";
        public const string USER = "USER";
        public const string USER_DEFAULT = "SYSDBA";
        public const string PASS = "PASS";
        public const string PASS_DEFAULT = "";
        public const string WEB_SERVER = "WEB_SERVER";
        public const string WEB_SERVER_DEFAULT = "localhost";
        public const string WEB_BASE = "WEB_BASE";
        public const string WEB_PORT = "WEB_PORT";
        public const string WEB_USER = "WEB_USER";
        public const string WEB_PASS = "WEB_PASS";
        public const string ERP_SUC = "ERP_SUC";
        public const string ID_EMP_ADMIN = "ID_EMP_ADMIN";
        public const string LOGIN_DEBUG = "LOGIN_DEBUG";
        public const string LOGIN_DEBUG_DEFAULT = "0";
        public const string MAIL_FROM = "MAIL_FROM";
        public const string MAIL_FROM_DEFAULT = "";
        public const string EAI_MAIL = "EAI_MAIL";
        public const string EAI_CC = "EAI_CC";
        public const string EAI_BCC = "EAI_BCC";
        public const string EAI_REPLYTO = "EAI_REPLYTO";
        public const string EAI_MSG = "EAI_MSG";
        public const string EAI_MSGNovBP_DEFAULT = "";
        public const string MAIL_SUBJECTNovBP = "MAIL_SUBJECTNovBP";
        public const string MAIL_SUBJECTNovBP_DEFAULT = "";
        public const string SMTPC_USER = "SMTPC_USER";
        public const string SMTPC_USER_DEFAULT = "";
        public const string SMTPC_PORT = "SMTPC_PORT";
        public const string SMTPC_PORT_DEFAULT = "25";
        public const string SMTPC_SERV = "SMTPC_SERV";
        public const string SMTPC_SERV_DEFAULT = "localhost";
        public const string SMTPC_PASS = "SMTPC_PASS";
        public const string SMTPC_PASS_DEFAULT = "";
        public const string SMTPC_SSL = "SMTPC_SSL";
        public const string SMTPC_SSL_DEFAULT = "0";
        public const string ID_MAQUINA = "ID_MAQUINA";
        public const string ID_MAQUINA_DEFAULT = "";
        public const string TIMEZONE = "TIMEZONE";
        public const string TIMEZONE_DEFAULT = "0";
        public const string PUBLICO_CONFIG = "PUBLICO_CONFIG";
        public const string LASTUPDATE = "LASTUPDATE";
        public const string OBSERV = "OBSERV_";
        public const string DESDE = "DESDE";
        public const string GRUPOS = "GRUPOS";
        public const string OFERTAS = "OFERTAS";
        public const string PRECIOS = "PRECIOS";
        public const string ARTICULOS_INFORMADOS = " articulos informados";
        public const string ARTICULOS_INFORMADOS_CANT = " articulos informados: ";
        public const string GRUPOS_INFORMADOS_CANT = " grupos informados: ";
        public const string OFERTAS_INFORMADAS_CANT = " ofertas informadas: ";
        public const string PRECIOS_INFORMADOS_CANT = " precios informados: ";
        public const string PRECIOS_GRABADOS_CANT = " precios grabados: ";
        public const string ACTUALIZANDOLISTAS = "Actualizando listas ";
        public const string PROCESANDO = "Procesando ";
        public const string FIN_NOVEDAD = "Fin novedad ";
        public const string SERVIDOR_NOP = "Servidor no disponible ";
        public const string ERROR_CONFIGURACION = "ERROR configuracion: ";
        public const string ERROR_GENERAL = "ERROR: ";
        public const string ERROR_LEERCONFIG = "ERROR al leer la configuracion: ";
        public const string ERROR_NOVEDAD = "ERROR novedad: ";
    }

    /// <summary>Settings tags of the CAE task, their defaults, and the services it can ask.</summary>
    public static class _ServiceCAE
    {
        /// <summary>WSAA (login) URL.</summary>
        public const string CAE_VERSION = "CAE_VERSION";
        public const string CAE_VERSION_CURRENT = "";
        /// <summary>Service id the ticket is asked for; it also picks the request format.</summary>
        public const string CAE_CRT = "CAE_CRT";
        public const string CAE_CRT_DEFAULT = CAE_REQUEST_SABE_CURSORV1;
        /// <summary>Path of the signer certificate (PKCS#12).</summary>
        public const string CAE_KEY = "CAE_KEY";
        public const string CAE_KEY_DEFAULT = "";
        /// <summary>URL of the voucher service.</summary>
        public const string CAE_SIGNER = "CAE_SIGNER";
        public const string CAE_SIGNER_DEFAULT = "";
        /// <summary>CUIT of the issuer.</summary>
        public const string CAE_SIGNER_TARGET = "CAE_SIGNER_TARGET";
        public const string CAE_SIGNERTARGET_DEFAULT = "";
        public const string MODO_SF_PV = "MODO_SF_PV";
        public const string MODO_SF_PV_DEFAULT = "";
        /// <summary>MODO_SF_PV value that turns on the detailed log.</summary>
        public const string MODO_SF_P2M = "P2M";
        /// <summary>BASE value for file mode: vouchers are read from files, not from a database.</summary>
        public const string MODO_SF_BASE = "ARCHIVOS";
        public const string CAE_CONCURRECY = "CAE_CONCURRECY";
        public const string CAE_CONCURRECY_DEFAULT = "0";
        /// <summary>Input folder of file mode.</summary>
        public const string CAE_AUTHER = "CAE_AUTHER";
        public const string CAE_AUTHER_DEFAULT = "CAE";
        /// <summary>Output folder of file mode.</summary>
        public const string CAE_CERTFILE = "CAE_CERTFILE";
        public const string CAE_CERTFILE_DEFAULT = "CAE";
        public const string CAE_CUIT = "CAE_CUIT";
        public const string CAE_CUIT_DEFAULT = "";
        public const string CAE_WEB_SERVER_DEFAULT = "localhost";
        public const string CAE_REQUEST_SABE_CURSORV1 = "wsfe";
        public const string CAE_REQUEST_SABE_CURSORFE_X = "wsfex";
        public const string CAE_REQUEST_MTX = "wsmtxca";
        public const string CAE_REQUEST_LSP = "wslsp";
        public const string CAE_CONTACTANDO = " contactando ";
        public const string CAE_PORCOMPROBANTES = " por comprobantes: ";
        public const string CAE_REGISTROS = " registros.";
        public const string CAE_MODOINVALIDO = "Modo invalido: ";
    }

    /// <summary>Columns of the planned web movements.</summary>
    public static class _Tablas
    {
        public const string COD_EMPRESA = "EMPRES_";
        public const string COD_MOVIMIENTO = "CODIGO_PLAN_";
        public const string COD_INTERNO = "NUMINT_";
        public const string NRO_INTERNO = "NROINT_";
        public const string ERP_IDENTIFIER = "ERP_IDENTIFIER";
        public const string WEB_IDMOVIMIENTO = "WEB_IDMOVIMIENTO_";
        public const string PLANESTRAN_ID = "PLANESTRAN_";
        public const string WEB_SERVER = "WEB_SERVER";
    }

    /// <summary>Codes of the planned web movements (CODIGO_PLAN_).</summary>
    public static class _Movimientos
    {
        public const string INGRESO_STOCK = "INGSTK";
        public const string MOVIMIENTO_INTERNO = "MOVINT";
        public const string PLAN_INTERNO = "PLANINT";
        public const string NOVEDAD_BAJOPRECIOS = "NOVBP";
    }

    public static class _Novedades
    {
        public const string BAJO_PRECIOS = "BAJO_PRECIOS";
    }

    /// <summary>Parameter codes (PARAMETROS.CODIGO_).</summary>
    public static class _Parametros
    {
        public const string SUCURSALWEB = "SUCURSALWEB";
        public const string SUCURSALWEB_DESC = "Sucursal web";
        public const string FILTROLPNOVEDAD = "FILTROLPNOVEDAD";
    }

    public static class Msg
    {
        public const string NOVEDAD_NOPLANEADA = "Novedad no planeada.";
        public const string ERROR_SUCURSAL_AGREGAR = "Error al agregar la sucursal web.";
        public const string ERROR_SUCURSAL_ACTUALIZAR = "Error al actualizar la sucursal web.";
        public const string COD_SUCURSAL_INVALIDO = "Codigo de sucursal invalido.";
    }
}

namespace UtilData
{
    /// <summary>Separators and short texts of the task logs.</summary>
    public static class _General
    {
        public const string VACIO = "";
        public const string PUNTO = ".";
        public const string PUNTO2 = ". ";
        public const string GUION = "-";
        public const string DOSPUNTOS = ":";
        public const string DOSPUNTOS2 = ": ";
        public const string Pipe = "|";
        public const string ARROBA = "@";
        public const string SEPARADOR = "/";
        public const string NL = "\r\n";
        public const string NLNL = "\r\n\r\n";
        public const string OK = "OK";
        public const string MENSAJE = " --> ";
        public const string MENSAJE_BASE = "Base: ";
        public const string MENSAJE_MAQUINA = "Maquina: ";
        public const string MENSAJE_SERVER_SQL = "Servidor: ";
        public const string MAIL_FROMNAME = "Servicios";
        public const string SERVIDOR_WEB = "Servidor web: ";
        public const string EXCEPCION_CONOCIDA = "FaltaProcesar";
    }
}

namespace JaldaVan
{
    /// <summary>
    /// Statements of the web protocol. The two minimum lookups are written from their callers; the
    /// texts of the planned-movement statements are not in the sources and name tables that no
    /// part holds, so they stay empty and the tasks that run them stop there.
    /// </summary>
    public static class SQL_Protocolo
    {
        public const string UsuarioMin = "SELECT MIN(NUMERO_) FROM USUARIOS";
        public const string MinSucursal = "SELECT MIN(NUMERO_) FROM SUCURSALES";
        public const string ProtoInterno = "";
        public const string NovedadesPlaneadasMultiEmpresa = "";
        public const string ProtoNovedad = "";
        public const string UpdPlanNovedad = "";
    }
}
