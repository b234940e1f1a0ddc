// Names of columns, tables, types and captions that the table classes read.
using System;

namespace BE_Logs
{
    /// <summary>
    /// Column names of the LOGS table, each with a caption that is the name without its trailing
    /// underscore, first letter upper and the rest lower, as FECHA_ and Fecha.
    /// </summary>
    internal static class LogsCampos
    {
        public const string CASOUS_ = "CASOUS_";
        public const string CASOUS_CAP = "Casous";
        public const string FECHA_ = "FECHA_";
        public const string FECHA_CAP = "Fecha";
        public const string HORA_ = "HORA_";
        public const string HORA_CAP = "Hora";
        public const string NUMERO_ = "NUMERO_";
        /// <summary>
        /// Members ending in _Cap give captions of the same form as those ending in _CAP; only the
        /// casing of the member's suffix differs.
        /// </summary>
        public const string NUMERO_Cap = "Numero";
        public const string OBSERV_ = "OBSERV_";
        public const string OBSERV_CAP = "Observ";
        public const string PKNUME_ = "PKNUME_";
        public const string PKNUME_Cap = "Pknume";
        public const string PKTEXT_ = "PKTEXT_";
        public const string PKTEXT_Cap = "Pktext";
        public const string USUARI_ = "USUARI_";
        public const string USUARI_Cap = "Usuari";
        public const string WINNET_ = "WINNET_";
        public const string WINNET_CAP = "Winnet";
        public const string WINUSE_ = "WINUSE_";
        public const string WINUSE_CAP = "Winuse";
        /// <summary>
        /// The table's own name, the same text as Str.T_LOGS in the SylaVel namespace.
        /// </summary>
        public const string _Tabla = "LOGS";
    }
}
