// Names BEStock uses for serials and lots: row columns, actions (SIN adds, MOD modifies, ELI deletes) and the kind of movement (MOCNO, MONOC).
namespace BE_Stock
{
    internal static class Tx
    {
        public const string ACC = "ACC";
        /// <summary>
        /// ACCIONES repeats the SIN, MOD and ELI values as one comma-separated string, so changing
        /// any of those three constants also means changing this list.
        /// </summary>
        public const string ACCIONES = "SIN,MOD,ELI";
        public const string ASIENT = "ASIENT";
        public const string CANTIDAD = "CANTIDAD";
        /// <summary>
        /// Unlike the other constants, COL_NOC ends with " = ", so it is a column-and-operator
        /// fragment that needs a value appended after it.
        /// </summary>
        public const string COL_NOC = "NOCONT_ = ";
        public const string ELI = "ELI";
        public const string FECVEN = "FECVEN";
        public const string GTIN = "GTIN";
        public const string LOTE = "LOTE";
        /// <summary>
        /// MOCNO and MONOC differ only in letter order, so swapping one for the other is easy to
        /// miss.
        /// </summary>
        public const string MOCNO = "MOCNO";
        public const string MOD = "MOD";
        public const string MONOC = "MONOC";
        public const string N = "N";
        public const string NUMINT = "NUMINT";
        public const string Nules = "";
        public const string REGLON = "REGLON";
        public const string SERART = "SERART";
        public const string SERIAL = "SERIAL";
        public const string SIN = "SIN";
        public const string SLASH = "/";
        public const string _COD = "COD";
        public const string _GTAC = "GTAC";
        public const string _GTAV = "GTAV";
        public const string _NOC = "NOC";
        public const string _PROV = "PROV";
    }
}
