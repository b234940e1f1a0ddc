using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using Comunes;
using UtilData.SQL;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace SylaVel
{
    /// <summary>
    /// The rest of what the programs ask of the environment: the replication log, HTTP calls,
    /// request locks, DDL and scripts, the database version and the structure check.
    /// </summary>
    public partial class Entorno
    {
        /// <summary>Settings of the program that the preparation screens import.</summary>
        public static class ConfiguracionSistema
        {
        }

        private TransaccionesDB SchemaTR_;

        /// <summary>The transactions that a task opens on this connection.</summary>
        public TransaccionesDB SchemaTR
        {
            get
            {
                if (SchemaTR_ == null) SchemaTR_ = new TransaccionesDB(() => DB);
                return SchemaTR_;
            }
        }

        /// <summary>The open connection of the Firebird engine (null for the others).</summary>
        public FirebirdSql.Data.FirebirdClient.FbConnection con
        {
            get { return DB.connection; }
        }

        /// <summary>
        /// Records a change for the branches (TRANSACCIONES): the table and operation, the
        /// warehouse/branch, the key, the voucher and its kind, a detail, the point of sale and
        /// the zone. The row starts pending (ESTADO_ 0).
        /// </summary>
        public bool GraboTran(string tabla, string operacion, int deposito, int numero, string compro, int tipo, string detalle, int ptovta = 0, int zona = 0)
        {
            try
            {
                DB.ClearAllParameters();
                DB.AddParameter("@ACCION", FuncionesComunes.Left(operacion ?? "", 10));
                DB.AddParameter("@SUCURS", deposito);
                DB.AddParameter("@PKNUME", numero);
                DB.AddParameter("@PKDEST", ptovta);
                DB.AddParameter("@EVENTO", tipo);
                DB.AddParameter("@OBSERV", FuncionesComunes.Left((tabla ?? "") + ";" + (compro ?? "") + ";" + (detalle ?? "") + ";" + zona.ToString(), 10240));
                bool ok = DB.Execute("INSERT INTO TRANSACCIONES (NUMERO_, NUMPLA_, ACCION_, SUCURS_, PKNUME_, ESTADO_, PKDEST_, EVENTO_, FECHA_, HORA_, OBSERV_) " +
                    "SELECT COALESCE(MAX(NUMERO_), 0) + 1, 0, @ACCION, @SUCURS, @PKNUME, 0, @PKDEST, @EVENTO, CURRENT_DATE, CURRENT_TIME, @OBSERV FROM TRANSACCIONES");
                DB.ClearAllParameters();
                return ok;
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteLog(ex, "GraboTran");
                return false;
            }
        }

        /// <summary>
        /// Points this environment at the replication database with those settings: true when it
        /// opens and holds the change log that the branches replicate (GRL_TRANSACCIONES).
        /// </summary>
        public bool ActivarReplicacion(string server, string sBase, string user, string pass, int port)
        {
            try
            {
                Server = server;
                Base = sBase;
                User = user;
                Pass = pass;
                Port = port;
                EntornoUnico = true;
                ConPool = false;
                Conectar();
                string err = "";
                DB.ClearAllParameters();
                return DB.Execute("SELECT COUNT(*) FROM GRL_TRANSACCIONES", true, ref err);
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteLog(ex, "ActivarReplicacion");
                return false;
            }
        }

        /// <summary>Sends the body as JSON with that method and returns the JSON answer.</summary>
        public JObject PeticionHttp(string url, string metodo, object cuerpo)
        {
            using (HttpClient cli = new HttpClient())
            using (HttpRequestMessage req = new HttpRequestMessage(new HttpMethod(metodo ?? "GET"), url))
            {
                if (cuerpo != null)
                {
                    string json = cuerpo is string s ? s : JsonConvert.SerializeObject(cuerpo);
                    req.Content = new StringContent(json, Encoding.UTF8, "application/json");
                }
                HttpResponseMessage res = cli.SendAsync(req).GetAwaiter().GetResult();
                string txt = res.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                return string.IsNullOrWhiteSpace(txt) ? new JObject() : JObject.Parse(txt);
            }
        }

        /// <summary>
        /// Takes the lock of a request (LOCK_REQUEST): true for the first caller, false when
        /// the request was already taken.
        /// </summary>
        public bool TryInsertLockRequest(string id)
        {
            DB.ClearAllParameters();
            DB.AddParameter("@ID", FuncionesComunes.Left(id ?? "", 20));
            string err = "";
            bool ok = DB.Execute("INSERT INTO LOCK_REQUEST (REQUESTID_, FECHA_) VALUES (@ID, CURRENT_TIMESTAMP)", true, ref err);
            DB.ClearAllParameters();
            return ok;
        }

        #region DDL, scripts y versión de la base

        /// <summary>Runs a DDL statement: "OK", or the error.</summary>
        public string EjecutarDDL(string sql)
        {
            string err = "";
            return DB.Execute(sql, true, ref err) ? "OK" : err;
        }

        public async Task<string> EjecutarDDLAsync(string sql)
        {
            return await Task.Run(() => EjecutarDDL(sql));
        }

        /// <summary>Runs a script file with the engine's script runner; its answer.</summary>
        public string EjecutarScript(string path)
        {
            return DB.EjecutarScriptFromPath(path);
        }

        private const string ParametroVersion = "VERSIONBD";

        private System.Version VersionDeBase()
        {
            DB.ClearAllParameters();
            DB.AddParameter("@COD", ParametroVersion);
            string v = DB.GetString("SELECT TEXTO1_ FROM PARAMETROS WHERE EMPRES_ = 0 AND CODIGO_ = @COD", true);
            DB.ClearAllParameters();
            System.Version r;
            return System.Version.TryParse(v, out r) ? r : new System.Version(0, 0);
        }

        private System.Version VersionPrograma()
        {
            System.Version r;
            return System.Version.TryParse(Version, out r) ? r : new System.Version(0, 0);
        }

        /// <summary>True when the database was last checked by an older program than this one.</summary>
        public bool SeNecesitaCheckearBase()
        {
            return VersionDeBase() < VersionPrograma();
        }

        /// <summary>True when a newer program already checked the database.</summary>
        public bool SoyVersionVieja
        {
            get { return VersionDeBase() > VersionPrograma(); }
        }

        /// <summary>Records this program's version as the one that last checked the database.</summary>
        public void GrabaVersionDeBase()
        {
            DB.ClearAllParameters();
            DB.AddParameter("@COD", ParametroVersion);
            DB.AddParameter("@VER", Version ?? "");
            DB.Execute("UPDATE OR INSERT INTO PARAMETROS (EMPRES_, CODIGO_, DESCRI_, TEXTO1_) VALUES (0, @COD, 'Version de la base', @VER) MATCHING (EMPRES_, CODIGO_)");
            DB.ClearAllParameters();
        }

        /// <summary>
        /// The update scripts (APP_PATH/Scripts/&lt;version&gt;*.sql) newer than the database's
        /// version and not newer than this program, in version order.
        /// </summary>
        public List<string> GetScriptsPendientes()
        {
            List<string> lista = new List<string>();
            string carpeta = Path.Combine(FuncionesComunes.APP_PATH, "Scripts");
            if (!Directory.Exists(carpeta)) return lista;
            System.Version desde = VersionDeBase();
            System.Version hasta = VersionPrograma();
            foreach (string f in Directory.GetFiles(carpeta, "*.sql"))
            {
                System.Version v;
                string nombre = Path.GetFileNameWithoutExtension(f).Split('_')[0];
                if (System.Version.TryParse(nombre, out v) && v > desde && v <= hasta) lista.Add(f);
            }
            return lista.OrderBy(f => System.Version.Parse(Path.GetFileNameWithoutExtension(f).Split('_')[0])).ToList();
        }

        #endregion

        #region Estructura

        /// <summary>
        /// Compares this database with a reference and raises EstructuraScript with the DDL of
        /// each table or column it lacks, and EstructuraOutput with the progress. The reference is
        /// the table classes of the program when the server and base are this database's own, and
        /// the other database otherwise.
        /// </summary>
        public void VerEstructura(string server, string sBase, string user, string pass, string titulo, int port, bool esMaestro)
        {
            DB.CancelarHilo = false;
            Dictionary<string, Dictionary<string, string>> destino = EstructuraDe(DB);
            Dictionary<string, Dictionary<string, string>> referencia;
            if (string.Equals(server, Server, StringComparison.OrdinalIgnoreCase) && string.Equals(sBase, Base, StringComparison.OrdinalIgnoreCase))
            {
                referencia = EstructuraDeLasClases();
            }
            else
            {
                ISQL otra = Motor_ == FuncionesComunes.EMotores.PostgreSQL ? (ISQL)new SQLPostgreSQL() : new UtilData.SQL.SQL();
                try
                {
                    otra.AbrirConexion(otra.GetConnectionString(server, sBase, user, pass, port, Charset));
                    referencia = EstructuraDe(otra);
                }
                finally
                {
                    (otra as IDisposable)?.Dispose();
                }
            }
            int total = referencia.Count, avance = 0;
            foreach (var t in referencia.OrderBy(x => x.Key))
            {
                if (DB.CancelarHilo) break;
                avance++;
                EstructuraOutput?.Invoke(titulo + ": " + t.Key, total, avance);
                if (!destino.ContainsKey(t.Key))
                {
                    // The table's name stands alone on the script's second line, where the check reads it.
                    EstructuraScript?.Invoke("/* " + t.Key + " */\r\nCREATE TABLE " + t.Key + "\r\n(" + string.Join(", ", t.Value.Select(c => c.Key + " " + c.Value)) + ")");
                    continue;
                }
                foreach (var c in t.Value.Where(c => !destino[t.Key].ContainsKey(c.Key)))
                {
                    EstructuraScript?.Invoke("ALTER TABLE " + t.Key + " ADD " + c.Key + " " + c.Value);
                }
            }
        }

        /// <summary>Tables and column types of a Firebird database, from its system tables.</summary>
        private static Dictionary<string, Dictionary<string, string>> EstructuraDe(ISQL db)
        {
            DataTable dt = new DataTable();
            db.ClearAllParameters();
            db.Query("SELECT TRIM(RF.RDB$RELATION_NAME) AS TABLA, TRIM(RF.RDB$FIELD_NAME) AS CAMPO, F.RDB$FIELD_TYPE AS TIPO, " +
                "F.RDB$FIELD_SUB_TYPE AS SUBTIPO, F.RDB$CHARACTER_LENGTH AS LARGO, F.RDB$FIELD_PRECISION AS PRECISION_, F.RDB$FIELD_SCALE AS ESCALA " +
                "FROM RDB$RELATION_FIELDS RF JOIN RDB$RELATIONS R ON R.RDB$RELATION_NAME = RF.RDB$RELATION_NAME " +
                "JOIN RDB$FIELDS F ON F.RDB$FIELD_NAME = RF.RDB$FIELD_SOURCE " +
                "WHERE COALESCE(R.RDB$SYSTEM_FLAG, 0) = 0 AND R.RDB$VIEW_BLR IS NULL ORDER BY 1, RF.RDB$FIELD_POSITION", dt);
            var r = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
            foreach (DataRow f in dt.Rows)
            {
                string tabla = FuncionesComunes.NNString(f["TABLA"]);
                if (!r.ContainsKey(tabla)) r[tabla] = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                r[tabla][FuncionesComunes.NNString(f["CAMPO"])] = TipoFirebird(FuncionesComunes.NNInt32(f["TIPO"]), FuncionesComunes.NNInt32(f["SUBTIPO"]),
                    FuncionesComunes.NNInt32(f["LARGO"]), FuncionesComunes.NNInt32(f["PRECISION_"]), FuncionesComunes.NNInt32(f["ESCALA"]));
            }
            return r;
        }

        private static string TipoFirebird(int tipo, int subtipo, int largo, int precision, int escala)
        {
            if (escala < 0) return "DECIMAL(" + (precision == 0 ? 18 : precision) + "," + (-escala) + ")";
            switch (tipo)
            {
                case 7: return "SMALLINT";
                case 8: return "INTEGER";
                case 16: return "BIGINT";
                case 10: return "FLOAT";
                case 27: return "DOUBLE PRECISION";
                case 12: return "DATE";
                case 13: return "TIME";
                case 35: return "TIMESTAMP";
                case 23: return "BOOLEAN";
                case 14: return "CHAR(" + largo + ")";
                case 37: return "VARCHAR(" + largo + ")";
                case 261: return subtipo == 1 ? "BLOB SUB_TYPE TEXT" : "BLOB SUB_TYPE 0";
                default: return "VARCHAR(" + Math.Max(largo, 1) + ")";
            }
        }

        /// <summary>Tables and column types that the program's table classes declare.</summary>
        private Dictionary<string, Dictionary<string, string>> EstructuraDeLasClases()
        {
            var r = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
            foreach (Type t in typeof(Tabla).Assembly.GetTypes().Where(x => !x.IsAbstract && typeof(Tabla).IsAssignableFrom(x)))
            {
                var ctor = t.GetConstructor(new[] { typeof(Entorno) });
                if (ctor == null) continue;
                Tabla tb;
                try
                {
                    tb = (Tabla)ctor.Invoke(new object[] { this });
                }
                catch (Exception)
                {
                    // A class whose names are hidden cannot be built, so it has no structure to compare.
                    continue;
                }
                string nombre = (tb.TableName ?? "").Trim();
                if (nombre == "" || r.ContainsKey(nombre)) continue;
                var cols = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                foreach (DataColumn c in tb.Columns)
                {
                    if (c.ColumnName != "") cols[c.ColumnName] = TipoDeColumna(c);
                }
                r[nombre] = cols;
            }
            return r;
        }

        private static string TipoDeColumna(DataColumn c)
        {
            Type t = c.DataType;
            if (t == typeof(string)) return c.MaxLength <= 0 ? "VARCHAR(1000)" : (c.MaxLength > 32000 ? "BLOB SUB_TYPE TEXT" : "VARCHAR(" + c.MaxLength + ")");
            if (t == typeof(short) || t == typeof(byte)) return "SMALLINT";
            if (t == typeof(int)) return "INTEGER";
            if (t == typeof(long)) return "BIGINT";
            if (t == typeof(decimal)) return "DECIMAL(18,4)";
            if (t == typeof(double)) return "DOUBLE PRECISION";
            if (t == typeof(float)) return "FLOAT";
            if (t == typeof(bool)) return "BOOLEAN";
            if (t == typeof(DateTime)) return "TIMESTAMP";
            if (t == typeof(TimeSpan)) return "TIME";
            if (t == typeof(byte[])) return "BLOB SUB_TYPE 0";
            return "VARCHAR(1000)";
        }

        #endregion
    }
}
