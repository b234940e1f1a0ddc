namespace BE_Queries
{
    /// <summary>
    /// Holder of the database functions that the query builders use (aliased as Funciones).
    /// </summary>
    public static class DFunciones
    {
    }
}
