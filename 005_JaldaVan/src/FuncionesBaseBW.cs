using System.Net.Mail;

using Comunes;
using UtilData;

namespace JaldaVan
{
    public abstract class FuncionesBaseBW
    {
        /// <summary>
        /// Nombre de la tarea que se está ejecutando, establecida durante la inicialización.
        /// </summary>
        internal string tareaActual_;
        
        /// <summary>
        /// Ruta y nombre de archivo para el log del servicio
        /// </summary>
        public static string ArchLogService = FuncionesComunes.PUBLIC_PATH + "BE" + FuncionesComunes.SB + "log.txt";
    }
}
