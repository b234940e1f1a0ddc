using System;

namespace SylaVel
{
    /// <summary>
    /// Column, table, type and caption names that the table classes import with using static.
    /// </summary>
    public static class Connection
    {
    }
}
