namespace SylaVel
{
    /// <summary>
    /// The short name under which the table files without the alias reach the accessor table.
    /// </summary>
    internal class a : Queries.AA0_GLOBALESv2
    {
    }
}
