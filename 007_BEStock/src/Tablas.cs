// Table and column names that BEStock.MarcasRubros builds its SqlKata queries with (T: tables, F: columns qualified by their table).
namespace BE_Stock
{
    /// <summary>
    /// T holds bare table names. Its key ARTICU holds the value "ARTICULOS", so the key and the
    /// table name differ here.
    /// </summary>
    internal static class T
    {
        public const string UBICACIONES_ART = "UBICACIONES_ART";
        public const string ARTICU = "ARTICULOS";
        public const string ARTINV = "ARTINV";
    }

    /// <summary>
    /// Each value carries its table prefix, so the column can be used unambiguously in a query that
    /// spans more than one table.
    /// </summary>
    internal static class F
    {
        internal static class UBICACIONES_ART
        {
            public const string NUMERO_ = "UBICACIONES_ART.NUMERO_";
            public const string ARTICU_ = "UBICACIONES_ART.ARTICU_";
            public const string DEPOSI_ = "UBICACIONES_ART.DEPOSI_";
            public const string PICKING_ = "UBICACIONES_ART.PICKING_";
            public const string ORDEN_ = "UBICACIONES_ART.ORDEN_";
        }

        internal static class ARTICU
        {
            /// <summary>
            /// The prefix here is "ARTICULOS.", matching T.ARTICU's value and not the class name
            /// ARTICU.
            /// </summary>
            public const string CODIGO_ = "ARTICULOS.CODIGO_";
        }

        internal static class ARTINV
        {
            public const string ARTINV_ = "ARTINV.ARTINV_";
            public const string UBINUMER_ = "ARTINV.UBINUMER_";
        }
    }
}
