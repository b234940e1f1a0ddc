/*
 * Holds string constants that name CRM tables, their columns, the captions shown for those
 * columns, CLR type names and the SQL parameter prefix. The class holds only const fields, so it
 * has no state and needs no order of calls. C# compiles const values into each assembly that uses
 * them, so a changed value reaches that code only after it is rebuilt.
 */
using System;

namespace SylaVel
{
    /// <summary>
    /// Column, table, type and caption names of the CRM table classes that import it with using static.
    /// </summary>
    public static class Constantes
    {
        /// <summary>
        /// The T_ entries hold full CLR type names as text, such as "System.Int32", not Type
        /// objects, so any code that reads them has to compare or resolve the text itself.
        /// </summary>
        public const string T_DATETIME = "System.DateTime";
        public const string T_DOUBLE = "System.Double";
        public const string T_INT16 = "System.Int16";
        public const string T_INT32 = "System.Int32";
        public const string T_STRING = "System.String";
        /// <summary>
        /// The Tb_ entries hold upper-case table names with no trailing underscore, unlike the
        /// column names below.
        /// </summary>
        public const string Tb_crm_equipos = "CRM_EQUIPOS";
        public const string Tb_crm_equipos_events = "CRM_EQUIPOS_EVENTS";
        public const string Tb_crm_estados = "CRM_ESTADOS";
        public const string Tb_crm_estados_comerciales = "CRM_ESTADOS_COMERCIALES";
        public const string Tb_crm_expediente = "CRM_EXPEDIENTE";
        public const string Tb_crm_motivos = "CRM_MOTIVOS";
        public const string Tb_crm_mov_relaciones = "CRM_MOV_RELACIONES";
        public const string Tb_crm_relaciones = "CRM_RELACIONES";
        public const string Tb_crm_roles = "CRM_ROLES";
        /// <summary>
        /// Column names end in an underscore, the same form as CODIGO_ or LABEL_ in the SQL that
        /// the Entorno class runs.
        /// </summary>
        public const string _AGENTE_ = "AGENTE_";
        /// <summary>
        /// _ANYDESK_ID_ holds the caption form "Anydes", while _ANYDES_ holds the column form
        /// "ANYDES_", so the two are different strings.
        /// </summary>
        public const string _ANYDESK_ID_ = "Anydes";
        public const string _ANYDES_ = "ANYDES_";
        public const string _BASE_ = "BASE_";
        /// <summary>
        /// The _CAP_ entries are captions made from a column name: the underscore is dropped and
        /// only the first letter stays upper case, so AGENTE_ becomes "Agente" and FECHAHORA_
        /// becomes "Fechahora".
        /// </summary>
        public const string _CAP_AGENTE_ = "Agente";
        public const string _CAP_CONTACTO_ = "Contacto";
        public const string _CAP_CUENTA_ = "Cuenta";
        public const string _CAP_DESCRIPCION_ = "Descripcion";
        public const string _CAP_DESCRI_ = "Descri";
        public const string _CAP_FECHAHORA_ = "Fechahora";
        public const string _CAP_INTERNO_ = "Interno";
        public const string _CAP_IPPUBLICA_ = "Ippublica";
        public const string _CAP_LATITUD_ = "Latitud";
        public const string _CAP_LONGITUD_ = "Longitud";
        public const string _CAP_MOTIVO_ = "Motivo";
        public const string _CAP_NOMBRE_ = "Nombre";
        public const string _CAP_NROSER_ = "Nroser";
        public const string _CAP_NUMERO_ = "Numero";
        public const string _CAP_ORIGEN_ = "Origen";
        public const string _CAP_PRIORIDAD_ = "Prioridad";
        public const string _CAP_RELACION_ = "Relacion";
        public const string _CAP_SUCURSAL_ = "Sucursal";
        public const string _CAP_TITULO_ = "Titulo";
        public const string _CAP_URLAPI_ = "Urlapi";
        public const string _CAP_URLWEB_ = "Urlweb";
        public const string _CAP_VERSION_ = "Version";
        public const string _CDIST_ID_ = "Id";
        public const string _CONTACTO_ = "CONTACTO_";
        public const string _CUENTA_ = "CUENTA_";
        public const string _DESCRIPCION_ = "DESCRIPCION_";
        public const string _DESCRI_ = "DESCRI_";
        public const string _EQUIPO_ = "_EQUIPO_";
        public const string _EQUIPO_ID_ = "EQUIPO_ID_";
        public const string _ESTADO_ = "ESTADO_";
        public const string _FECHAHORA_ = "FECHAHORA_";
        /// <summary>
        /// The _FK_ entries keep an underscore at both ends, so none of them equals a plain column
        /// name such as "AGENTE_".
        /// </summary>
        public const string _FK_AGENTE_ = "_FK_AGENTE_";
        public const string _FK_CONTACTO_ = "_FK_CONTACTO_";
        public const string _FK_CUENTA_ = "_FK_CUENTA_";
        public const string _FK_ESTADO_ = "_FK_ESTADO_";
        public const string _FK_ESTADO_COMERCIAL_ = "_FK_ESTADO_COMERCIAL_";
        public const string _FK_MOTIVO_ = "_FK_MOTIVO_";
        public const string _FK_NROSER_ = "_FK_NROSER_";
        public const string _FK_ORIGEN_ = "_FK_ORIGEN_";
        public const string _FK_RELACION_ = "_FK_RELACION_";
        public const string _FK_SUCURSAL_ = "_FK_SUCURSAL_";
        public const string _FK_TIPORELACION_ = "_FK_TIPORELACION_";
        public const string _ID_ = "ID_";
        public const string _ID_CUENTA_ = "_ID_CUENTA_";
        public const string _INTERNO_ = "INTERNO_";
        public const string _INTERN_ = "INTERN_";
        public const string _IPPUBLICA_ = "IPPUBLICA_";
        public const string _LATITUD_ = "LATITUD_";
        public const string _LONGITUD_ = "LONGITUD_";
        /// <summary>
        /// _MIEQUIPO_, _SERIE_, _STATUS_, _TIPO_ and _USARIO_ hold caption-form text ("Intern",
        /// "Base", "Estado", "Tiporelacion", "Usuario"), not column names.
        /// </summary>
        public const string _MIEQUIPO_ = "Intern";
        public const string _MOTIVO_ = "MOTIVO_";
        public const string _NOMBRE_ = "NOMBRE_";
        public const string _NROSER_ = "NROSER_";
        public const string _NUMERO_ = "NUMERO_";
        public const string _ORIGEN_ = "ORIGEN_";
        public const string _PRIORIDAD_ = "PRIORIDAD_";
        public const string _RELACION_ = "RELACION_";
        public const string _SERIE_ = "Base";
        public const string _STATUS_ = "Estado";
        public const string _SUCURSAL_ = "SUCURSAL_";
        public const string _TABLA_ = "_TABLA_";
        public const string _TIPORELACION_ = "TIPORELACION_";
        public const string _TIPO_ = "Tiporelacion";
        public const string _TITULO_ = "TITULO_";
        public const string _URLAPI_ = "URLAPI_";
        public const string _URLWEB_ = "URLWEB_";
        public const string _USARIO_ = "Usuario";
        public const string _USUARIO_ = "USUARIO_";
        public const string _VACIO_ = "";
        public const string _VERSION_ = "VERSION_";
        public const string gsPrefijoParametros = "@";
    }
}
