namespace Comunes
{
    /// <summary>
    /// Holders that the web controls import with "using static"; the functions they call are in FuncionesComunes.
    /// </summary>
    public static class Funciones
    {
    }

    public static class Varios
    {
    }
}
