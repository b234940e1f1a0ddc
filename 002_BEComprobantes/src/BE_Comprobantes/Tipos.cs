using System;

namespace BE_Comprobantes
{
    /// <summary>
    /// Token of the Digitalma API, kept in a file between calls (BEComproNoCon).
    /// </summary>
    public class APIToken
    {
        public string Token { get; set; }
        public DateTime Fecha { get; set; }
    }

    /// <summary>
    /// Columns of the current-account lines that BEComproCon.Percepciones names.
    /// </summary>
    internal static class CTACTELIN
    {
        public const string IDIMPUTAASIEN = "IDIMPUTAASIEN";
    }
}
