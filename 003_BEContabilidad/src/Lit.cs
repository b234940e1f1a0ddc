// Names and values BEContabilidad uses as constants (column names, log operations, dictionary keys, the zero group of an account).
namespace BE_Contabilidad
{
    internal static class Lit
    {
        public const string AGREGAR = "AGREGAR";
        public const string MODIFICAR = "MODIFICAR";
        public const string ELIMINAR = "ELIMINAR";
        public const string CEROS = "0000";
        public const string CUENTA_ = "CUENTA_";
        public const string CENCOS_ = "CENCOS_";
        public const string UNINEGS = "UNINEGS";
        public const string EMPRESAS = "EMPRESAS";
        public const string MAXIMO = "MAXIMO";
    }
}
