// Names of the columns under which the export inputs screen reads them.
namespace SylaVel
{
    public partial class ENTRADAEXPORTACIONES
    {
        public const string CTMENSAJEPROPIEDADE = "NUMERO_";
        public const string NROENTRADA = "NUMEXP_";
        public const string NOMBREPROPIEDADE = "NOMBRE_";
        public const string DESCRIPCION = "KEY_";
        public const string TIPOCONTROL = "TIPO_";
        public const string NOMBRETABLA = "TABLAFO_";
        public const string USAPK = "OPCION_";
    }
}
