// Column names and dictionary keys BEStock uses for articles, prices, stock levels, values and supplier costs.
namespace BE_Stock
{
    /// <summary>
    /// Every member of Articulo and the key classes below is a const string. The compiler copies
    /// each literal into the code that uses it, so a changed value takes effect only where that
    /// using code is recompiled.
    /// </summary>
    internal static class Articulo
    {
        /// <summary>
        /// Each value here is the upper-case field tag followed by a trailing underscore, and a key
        /// built by hand must keep that underscore to match.
        /// </summary>
        public const string _CODABR_ = "CODABR_";
        public const string _CODBAR_ = "CODBAR_";
        public const string _CONSER_ = "CONSER_";
        public const string _DESCRI_ = "DESCRI_";
        public const string _FECALT_ = "FECALT_";
        public const string _GTACOM_ = "GTACOM_";
        public const string _GTAVTA_ = "GTAVTA_";
        public const string _MODELO_ = "MODELO_";
        public const string _MUELIS_ = "MUELIS_";
        public const string _MUESTK_ = "MUESTK_";
        /// <summary>
        /// This constant's name does not match its text: _NRO_ holds "CODIGO_", so any lookup
        /// written with _NRO_ reads and writes the CODIGO_ key.
        /// </summary>
        public const string _NRO_ = "CODIGO_";
        public const string _PERFIL_ = "PERFIL_";
        public const string _PRESEN_ = "PRESEN_";
        public const string _SUBRUB_ = "SUBRUB_";
        public const string _TIPPRO_ = "TIPPRO_";
        public const string _UBICAC_ = "UBICAC_";
        public const string _UNIDAD_ = "UNIDAD_";
    }
    /// <summary>
    /// _BONIFI_, _COSREP_, _PORUTI_ and _PRELIS_ have the same text here as in Valor, so
    /// Precio._PRELIS_ and Valor._PRELIS_ address the same key and can be used interchangeably.
    /// </summary>
    internal static class Precio
    {
        public const string _BONIFI_ = "BONIFI_";
        public const string _COMISI_ = "COMISI_";
        public const string _COSREP_ = "COSREP_";
        public const string _IVA_ = "IVA_";
        public const string _LISTA_ = "LISTA_";
        public const string _MONEDA_ = "MONEDA_";
        public const string _OBSERV_ = "OBSERV_";
        public const string _PORCEN_ = "PORCEN_";
        public const string _PORUTI_ = "PORUTI_";
        public const string _PRELIS_ = "PRELIS_";
        public const string _STRUTI_ = "STRUTI_";
        public const string _TIPMOV_ = "TIPMOV_";
    }
    internal static class Stock
    {
        public const string _NIVMIN_ = "NIVMIN_";
        public const string _NIVOPT_ = "NIVOPT_";
        public const string _NIVREP_ = "NIVREP_";
        public const string _VTAWEB_ = "VTAWEB_";
    }
    internal static class Valor
    {
        /// <summary>
        /// These four members repeat Precio's strings exactly, so editing one class's value without
        /// the other splits a single key into two different ones.
        /// </summary>
        public const string _BONIFI_ = "BONIFI_";
        public const string _COSREP_ = "COSREP_";
        public const string _PORCLI_ = "PORCLI_";
        public const string _PORCOS_ = "PORCOS_";
        public const string _PORCUR_ = "PORCUR_";
        public const string _PORLIS_ = "PORLIS_";
        public const string _PORUTI_ = "PORUTI_";
        public const string _PRELIS_ = "PRELIS_";
        public const string _REEMPL_ = "REEMPL_";
        public const string _SUMAR_ = "SUMAR_";
        public const string _TIPCOS_ = "TIPCOS_";
    }
    /// <summary>
    /// ARTxPROV holds just two keys, both in the same trailing-underscore form as the other key
    /// classes.
    /// </summary>
    internal static class ARTxPROV
    {
        public const string _ACTCOS_ = "ACTCOS_";
        public const string _N_PROV_ = "N_PROV_";
    }
    internal static class clsArchivos
    {
        /// <summary>
        /// Like the other members of these classes, cDel is a const, so its literal is copied into
        /// each use rather than read from here.
        /// </summary>
        public const string cDel = "";
    }

    internal static class Consulta
    {
        /// <summary>
        /// SERIAL here is a short with the value 1. It is unrelated to Q.N.SERIAL, which is a
        /// string field, so which one a reference means depends on the class it is qualified with.
        /// </summary>
        public const short SERIAL = 1;
    }
}
