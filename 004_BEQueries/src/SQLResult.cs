using System;
using System.Collections.Generic;

namespace BE_Queries
{
    /// <summary>
    /// A built query: its SQL text and the named values it binds.
    /// </summary>
    public class SQLResult
    {
        public string Query { get; set; }
        public Dictionary<string, object> Parametros { get; set; } = new Dictionary<string, object>();
    }
}
