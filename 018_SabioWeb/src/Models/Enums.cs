namespace Comunes.Models
{
    /// <summary>
    /// Holder of the site's enumerations, which the login page imports; it uses none yet.
    /// </summary>
    public static class Enums
    {
    }
}
