namespace Comunes
{
    /// <summary>
    /// Target of the alias b in BEComproCon.cs (002); no member is read through it.
    /// </summary>
    public static class LibCadenas
    {
    }
}
