// Table names read through SylaVel.TABLAS outside the table classes (002 BEComproCon.CsvAfip, 017 FrmABMExportacionesArchivos).
namespace SylaVel
{
    public static class TABLAS
    {
        public static class ASIENTOSX
        {
            public const string TABLA_ = "ASIENTOS";
        }

        // The export files screen (017 FrmABMExportacionesArchivos) filters the files of an export
        // and the outputs of a file with these.
        public const string ENTRADAEXPORTACIONES = "DETEXPORTACIONES";
        public const string SALIDASEXPORTACIONES = "SALIDAEXPORTACIONES";
        public const string DETENTRADA_ENTRADA_NUMERO = "NUMEXP_";
    }
}
