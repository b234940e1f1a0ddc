/*
 * Shared string constants, grouped as .NET type names, column names, table names, captions and a
 * few desktop texts and separators, plus one enumeration. Each value is const, so it is copied
 * into the calling assembly when that assembly compiles. A caller therefore sees a changed value
 * only after it is rebuilt. Many values equal their identifiers letter for letter.
 */
namespace Comunes
{
    /// <summary>
    /// Names shared by the table classes: columns, tables, the .NET type of each kind of column,
    /// captions, and the values the desktop compares serial numbers and empty texts with.
    /// </summary>
    public static class Constantes
    {
        // Texto vacío y claves de propiedades extendidas.
        public const string BUSCAR_EN = "BUSCAR_EN";
        public const string MODELO_CUENTAS = "CUENTAS";
        public const string vacio = "";
        // Tipos de columna.
        public const string BLOB = "System.Byte[]";
        /// <summary>
        /// Each type constant is exactly the Type.FullName of that .NET type (typeof(bool).FullName
        /// is "System.Boolean"), so it can be compared ordinally with a column's DataType.FullName;
        /// any other spelling or case never matches.
        /// </summary>
        public const string BOOLEAN = "System.Boolean";
        public const string DATETIME = "System.DateTime";
        public const string DECIMAL = "System.Decimal";
        /// <summary>
        /// INTEGER is the 32-bit and SMALLINT the 16-bit integer, so a column of one type never
        /// matches the other constant even though both hold whole numbers.
        /// </summary>
        public const string INTEGER = "System.Int32";
        public const string SMALLINT = "System.Int16";
        public const string STRING = "System.String";
        public const string TIMESPAN = "System.TimeSpan";
        // Columnas.
        public const string BENEFI_GRAL_ = "BENEFI_GRAL_";
        public const string BOOLE1_ = "BOOLE1_";
        public const string BOOLE2_ = "BOOLE2_";
        public const string CANTUR_ = "CANTUR_";
        public const string CANUSO_ = "CANUSO_";
        public const string CODAFI_ = "CODAFI_";
        public const string CODART_ = "CODART_";
        public const string CODIGO_ = "CODIGO_";
        public const string CODMAQ_ = "CODMAQ_";
        public const string CONFIG_ = "CONFIG_";
        public const string CONTAC_ = "CONTAC_";
        public const string CUENTA_ = "CUENTA_";
        public const string CUIT_ = "CUIT_";
        public const string DESCRI_ = "DESCRI_";
        public const string DESFAL_ = "DESFAL_";
        public const string EMPRES_ = "EMPRES_";
        public const string FECENT_ = "FECENT_";
        public const string FECHA1_ = "FECHA1_";
        public const string FECHA2_ = "FECHA2_";
        public const string FECINI_ = "FECINI_";
        public const string GARANT_ = "GARANT_";
        public const string GARCOM_ = "GARCOM_";
        public const string GARFAC_ = "GARFAC_";
        public const string GARFEC_ = "GARFEC_";
        public const string GARFOT_ = "GARFOT_";
        public const string GARMON_ = "GARMON_";
        public const string GARNUM_ = "GARNUM_";
        public const string HORENT_ = "HORENT_";
        public const string HORINI_ = "HORINI_";
        public const string LOGO_ = "LOGO_";
        public const string MEMO1_ = "MEMO1_";
        public const string MEMO2_ = "MEMO2_";
        public const string MODO_PRECIO_ = "MODO_PRECIO_";
        public const string NOMBRE_ = "NOMBRE_";
        public const string NROSER_ = "NROSER_";
        public const string NUMASI_ = "NUMASI_";
        public const string NUMER1_ = "NUMER1_";
        public const string NUMER2_ = "NUMER2_";
        public const string NUMERO_ = "NUMERO_";
        public const string NUMORI_ = "NUMORI_";
        public const string NUMSST_ = "NUMSST_";
        public const string OBSERV_ = "OBSERV_";
        public const string SUCORI_ = "SUCORI_";
        public const string TABLA_ = "TABLA_";
        public const string TECNIC_ = "TECNIC_";
        public const string TEXTO1_ = "TEXTO1_";
        public const string TEXTO2_ = "TEXTO2_";
        public const string USUREC_ = "USUREC_";
        // Tablas.
        public const string ARTICULOS = "ARTICULOS";
        public const string EMPRESAS = "EMPRESAS";
        public const string MAQUINAS = "MAQUINAS";
        /// <summary>
        /// The tables MEMO_1 and MEMO_2 put the underscore before the digit, while the columns
        /// MEMO1_ and MEMO2_ put it after; they are distinct names that are easy to swap.
        /// </summary>
        public const string MEMO_1 = "MEMO_1";
        public const string MEMO_2 = "MEMO_2";
        public const string ORDEN_REPARACION = "ORDEN_REPARACION";
        public const string ORIENTACIONES = "ORIENTACIONES";
        public const string ORIGENES = "ORIGENES";
        public const string PAISES = "PAISES";
        public const string PARAMETROS = "PARAMETROS";
        public const string PERFILES = "PERFILES";
        public const string PERFIL_CLIENTE = "PERFIL_CLIENTE";
        public const string SUCURSALES = "SUCURSALES";
        public const string TECNICOS = "TECNICOS";
        public const string USUARIOS = "USUARIOS";
        // Títulos de columna.
        public const string Beneficio_general = "Beneficio general";
        public const string Cantidad_de_turnos_ = "Cantidad de turnos";
        public const string Cantidad_usada_ = "Cantidad usada";
        public const string Configuración = "Configuración";
        public const string Contacto_ = "Contacto";
        public const string Cuenta_ = "Cuenta";
        public const string Cuit_ = "Cuit";
        public const string Código_ = "Código";
        public const string Código_AFIP_ = "Código AFIP";
        public const string Código_máquina_ = "Código máquina";
        public const string Descripción_ = "Descripción";
        public const string Descripción_falla_ = "Descripción falla";
        public const string Empresa_ = "Empresa";
        public const string Fecha_1 = "Fecha 1";
        public const string Fecha_2 = "Fecha 2";
        public const string Fecha_de_ingreso = "Fecha de ingreso";
        public const string Fecha_inicio = "Fecha inicio";
        public const string Garantía_ = "Garantía";
        public const string Garantía_brindada = "Garantía brindada";
        public const string Garantía_factura_ = "Garantía factura";
        public const string Garantía_fecha_ = "Garantía fecha";
        public const string Garantía_fotos_ = "Garantía fotos";
        public const string Garantía_monto_ = "Garantía monto";
        public const string Garantía_número_autorización_ = "Garantía número autorización";
        public const string Hora_inicio = "Hora inicio";
        public const string Hora_recepción = "Hora recepción";
        public const string Logo_ = "Logo";
        public const string Lógico_1_SI = "Lógico 1 SI";
        public const string Lógico_2_NO = "Lógico 2 NO";
        public const string Modo_precio_ = "Modo precio";
        public const string Nombre_ = "Nombre";
        public const string Numérico_1 = "Numérico 1";
        public const string Numérico_2 = "Numérico 2";
        public const string Número_ = "Número";
        public const string Número_SST_ = "Número SST";
        public const string Número_asignado_ = "Número asignado";
        public const string Número_origen_ = "Número origen";
        public const string Número_serie_ = "Número serie";
        public const string Observaciones_ = "Observaciones";
        public const string Sucursal_origen_ = "Sucursal origen";
        public const string Tabla_ = "Tabla";
        public const string Técnico_ = "Técnico";
        public const string Usuario_recepción_ = "Usuario recepción";
        public const string texto_1 = "texto 1";
        public const string texto_2 = "texto 2";
        // Escritorio.
        public const string nulo = "";
        /// <summary>
        /// SerialGenerico and GENERICO hold the same text, so a check written with either matches
        /// the same serials; string == is ordinal and case-sensitive, so "Generico" matches
        /// neither.
        /// </summary>
        public const string SerialGenerico = "GENERICO";
        public const string NoSerial = "SIN SERIE";
        public const string GENERICO = "GENERICO";
        /// <summary>
        /// These separators and the quote are one-character strings, not chars, so they fit
        /// Replace(string, string) directly; an API taking a char needs COMA[0].
        /// </summary>
        public const string COMA = ",";
        public const string PUNTO_COMA = ";";
        public const string COMILLA_SIMPLE = "'";
        public const string SIGNO_PESO = "$";

        /// <summary>States of the information line of a desktop form's status bar.</summary>
        public enum Estados_Informacion
        {
            /// <summary>
            /// The only member, with value 0, which is also default(Estados_Informacion), so a
            /// field of this type that was never assigned already holds it.
            /// </summary>
            _0_msg_Info = 0
        }
    }
}
