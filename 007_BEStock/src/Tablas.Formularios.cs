namespace BE_Stock
{
    /// <summary>Names of the stock tables that the desktop forms search by table name.</summary>
    public static class Tablas
    {
        public const string DEPOSITOS = "DEPOSITOS";
    }
}
