// Names and messages that the desktop sales and treasury forms read from Sistema.
using System.ComponentModel;

namespace SylaVel
{
    public partial class Sistema
    {
        /// <summary>Line break inside a message.</summary>
        public const string CRLF = "\r\n";

        /// <summary>The suppliers' table, for its finder.</summary>
        public const string TB_PROVEE = "PROVEEDORES";

        /// <summary>Texts of the program's messages.</summary>
        public enum EMensajes
        {
            /// <summary>The program's name, as the title of its messages.</summary>
            NombreAplicacion
        }
    }

    public static class EMensajesExtensiones
    {
        /// <summary>The text of a message: the program's name is the name of the running program.</summary>
        public static string GetDescripcion(this Sistema.EMensajes mensaje)
        {
            switch (mensaje)
            {
                case Sistema.EMensajes.NombreAplicacion:
                    var ensamblado = System.Reflection.Assembly.GetEntryAssembly();
                    return ensamblado == null ? string.Empty : ensamblado.GetName().Name;
                default:
                    return mensaje.ToString();
            }
        }
    }
}
