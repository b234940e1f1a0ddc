/*
 * Helpers for the JaldaVan tests: they find the repository root, make a fresh temporary folder,
 * write a settings XML file for one task, and run parameterized statements directly on the
 * Firebird source database as the fixed test user.
 */
using System;
using System.IO;
using FirebirdSql.Data.FirebirdClient;

namespace JaldaVan.Tests
{
    /// <summary>Where the tests find the repository, the task databases and a settings file.</summary>
    internal static class Lugar
    {
        public const string Usuario = "JALDAVAN";
        public const string Clave = "~y~y~y~y";
        public static readonly string Fuente = "/var/lib/firebird/3.0/data/jaldavan_fuente.fdb";

        public static string Raiz
        {
            get
            {
                // Walks up from the build folder one parent at a time until it finds a folder
                // holding Sabio.sln; GetDirectoryName gives null past the filesystem root, so the
                // result is null when no folder has that file.
                string d = AppDomain.CurrentDomain.BaseDirectory;
                while (d != null && !File.Exists(Path.Combine(d, "Sabio.sln"))) d = Path.GetDirectoryName(d);
                return d;
            }
        }

        public static string Temporal()
        {
            // The GUID in "N" form gives each call's folder a unique name; nothing here removes
            // the folder afterwards.
            string d = Path.Combine(Path.GetTempPath(), "jaldavan-tests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(d);
            return d;
        }

        /// <summary>A settings file with one task, its tags given as name/value pairs.</summary>
        public static string Ajustes(string carpeta, string tarea, params string[] tags)
        {
            var xml = new System.Text.StringBuilder("<Servicio><" + tarea + ">");
            // Tags are read as name/value pairs, so an even count is expected; Ajustes(d, "T",
            // "A", "x&y") writes <Servicio><T><A>x&amp;y</A></T></Servicio>, with only the values
            // escaped.
            for (int i = 0; i < tags.Length; i += 2)
                xml.Append("<" + tags[i] + ">" + System.Security.SecurityElement.Escape(tags[i + 1]) + "</" + tags[i] + ">");
            xml.Append("</" + tarea + "></Servicio>");
            string p = Path.Combine(carpeta, "Tareas.xml");
            File.WriteAllText(p, xml.ToString());
            return p;
        }

        public static int Ejecutar(string sql, params object[] valores)
        {
            // With pooling off, each call opens and fully closes its own connection; parameters
            // are named @p0, @p1 and so on by position, and the result is the count of rows
            // affected.
            string cs = new FbConnectionStringBuilder { DataSource = "127.0.0.1", Port = 3050, Database = Fuente, UserID = Usuario, Password = Clave, Charset = "ISO8859_1", Pooling = false }.ToString();
            using (var cn = new FbConnection(cs))
            {
                cn.Open();
                using (var cmd = new FbCommand(sql, cn))
                {
                    for (int i = 0; i < valores.Length; i++) cmd.Parameters.AddWithValue("@p" + i, valores[i]);
                    return cmd.ExecuteNonQuery();
                }
            }
        }
    }
}
