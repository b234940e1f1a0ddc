using System.Collections.Generic;
using System.Data;

namespace Comunes
{
    /// <summary>
    /// Server checks of edited grid cells (DataGrid, for items with ValidaEnServidor).
    /// </summary>
    public static class clsPar
    {
        /// <summary>
        /// True when the table holds a row whose column has the value; otherwise the message says which value is missing.
        /// </summary>
        public static bool ExisteCampo(string valor, string campo, string tabla, ref string mensaje)
        {
            var cp = new Dictionary<string, object> { { "@VALOR", valor } };
            DataTable dt = EnvironmentHelper.Ent.Query("SELECT COUNT(*) FROM " + tabla + " WHERE " + campo + " = @VALOR", cp);
            bool existe = dt.Rows.Count > 0 && FuncionesComunes.NNInt32(dt.Rows[0][0]) > 0;
            if (!existe) mensaje = "No existe " + valor + " en " + campo;
            return existe;
        }
    }
}
