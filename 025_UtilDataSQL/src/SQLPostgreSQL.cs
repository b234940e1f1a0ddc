using Comunes;
using Comunes.PatronObservador;
using Dapper;
using NpgsqlTypes;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using System.Transactions;
namespace UtilData.SQL
{
    /// <summary>
    /// PostgreSQL implementation of ISQL. It keeps one connection, one command and one adapter for
    /// its whole life, and learns of lost connections through IObserver.
    /// </summary>
    public class SQLPostgreSQL:IDisposable, IObserver, ISQL
    {
        private string DefaultConnectionString;
        private Npgsql.NpgsqlConnection cn;
        /// <summary>
        /// One command object is shared by every method, so its text, parameters and transaction
        /// carry over from call to call. An instance must not be used from several threads at once.
        /// </summary>
        private Npgsql.NpgsqlCommand cmd;
        private Npgsql.NpgsqlDataAdapter da;
        private Npgsql.NpgsqlConnectionStringBuilder sb;
        private DataSet dsXML;        
       
        private bool ConPool { get; set; } = true;
        private int ConnectionTimeout { get; set; } = 15;
        private int MinPoolSize { get; set; } = 1;
        private int MaxPoolSize { get; set; } = 60;
        private int ConnectionLifeTime { get; set; } = 15;
       
        private bool SinNotify { get; set; } = false;
        /// <summary>
        /// La información se guarda en LastErrorBackupOutput
        /// </summary>
        private string LastErrorBackupOutput { get; set; } = "";
        /// <summary>
        /// La información se guarda en LastErrorRestoreOutput
        /// </summary>
        private string LastErrorRestoreOutput { get; set; } = "";
        /// <summary>
        /// La información se guarda en LastBackupOutput
        /// </summary>
        private string LastBackupOutput { get; set; } = "";
        /// <summary>
        /// La información se guarda en LastRestoreOutput
        /// </summary>
        private string LastRestoreOutput { get; set; } = "";
      
        public bool Compress { get; set; } = false;

        /// <summary>
        /// Firebird members of ISQL have no PostgreSQL counterpart here and always throw
        /// NotSupportedException.
        /// </summary>
        public FirebirdSql.Data.FirebirdClient.FbConnection connection => throw new NotSupportedException();
        public FirebirdSql.Data.FirebirdClient.FbCommand command => throw new NotSupportedException();

        private bool CnPerdida = false;

        public SQLPostgreSQL()
        {
            cn = new Npgsql.NpgsqlConnection();
            cmd = new Npgsql.NpgsqlCommand();
            cmd.Connection = cn;
            da = new Npgsql.NpgsqlDataAdapter();
            sb = new Npgsql.NpgsqlConnectionStringBuilder();

        }
        
        /// <summary>
        /// Crearmos una base vacia
        /// </summary>
        /// <param name="strCon">String con los datos de conexión</param>
        public void CrearBase(string strCon)
        {
            Npgsql.NpgsqlConnectionStringBuilder b = new Npgsql.NpgsqlConnectionStringBuilder(strCon);
            string strName = b.Database;
            b.Database = "postgres";
            // CREATE DATABASE runs on its own connection to the "postgres" database, because the
            // target does not exist yet. It never touches cn or a transaction open on cmd. The new
            // name is the Database entry of strCon.
            using (Npgsql.NpgsqlConnection p = new Npgsql.NpgsqlConnection(b.ConnectionString))
            {
                p.Open();
                using (Npgsql.NpgsqlCommand pc = new Npgsql.NpgsqlCommand("CREATE DATABASE " + strName + " WITH OWNER postgres ENCODING 'UTF8' CONNECTION LIMIT = -1;", p))
                {
                    pc.ExecuteNonQuery();
                    Console.WriteLine(@"Database " + strName + " created.");
                }
            }
        }
        /// <summary>
        /// Armamos un string de conexión con datos básicos
        /// </summary>
        /// <param name="sServer">Servidor donde tenemos los datos</param>
        /// <param name="sBase">Nombre de la Base de Datos</param>
        /// <param name="sUser">Nombre del Usuario</param>
        /// <param name="sPass">Password del Usuario</param>
        /// <param name="sPort">N° de puerto para entrar</param>
        /// <param name="sChar">Juego de Caracteres para comunicarnos</param>
        /// <param name="Embebido">Indicamos si estamos usando la libreria embebido, esto cambia algunas configuraciones.-</param>
        /// <returns></returns>
        public string GetConnectionString(string sServer, string sBase, string sUser = "postgres", string sPass = "PASSWORD_PLACEHOLDER",
        int sPort = 5432, string sChar = "ISO8859_1", bool Embebido = false)
        {
            sb.Host = sServer;
            sb.Database = sBase;
            sb.Username = sUser;
            sb.Password = sPass;
            sb.Port = sPort;
            // Pool and timeout values are read at this moment, so changes made through ISQL take
            // effect only on the next call. sb is reused, so entries set by earlier calls and not
            // overwritten here carry over.
            sb.Pooling = ConPool;
            // Timeout and ConnectionLifetime are in seconds: 15 each by default, with a pool of 1
            // to 60 connections.
            sb.Timeout = ConnectionTimeout;
            sb.MinPoolSize = MinPoolSize;
            sb.MaxPoolSize = MaxPoolSize;
            sb.ConnectionLifetime = ConnectionLifeTime;
            sb.IncludeErrorDetail = true;
            // Stored as the default for AbrirConexion, Gen_ID and ProbarConexion.
            DefaultConnectionString = sb.ConnectionString.ToString();
            return DefaultConnectionString;
        }
        /// <summary>
        /// Recibimos un path donde tenemos guardado un archivo de texto con un Script para ejecutar en la Base con los datos de Conexión dado.-
        /// </summary>
        /// <param name="sPath">Ruta con el script a ejecutar</param>
        /// <returns>En blanco si no hubo error, un string con el Error si se produjo alguno.-</returns>
        public string EjecutarScriptFromPath(string sPath)
        {
            try
            {
                return string.Empty;
            }
            catch (Exception e)
            {
                return e.Message;
            }
        }
        /// <summary>
        /// Recibimos un string con instrucciones SQL en el formato que se consiga en el archivo .bak
        /// </summary>
        /// <param name="sSQL">Script para ejecutar en la Base</param>
        /// <returns>En blanco si no hubo error, un string con el Error si se produjo alguno.-</returns>
        public string EjecutarScriptFromString(string sSQL)
        {
            try
            {
                return string.Empty;
            }
            catch (Exception e)
            {
                return e.Message;
            }
        }
        /// <summary>
        /// Ejecuta un script SQL desde un string de forma asíncrona.
        /// </summary>
        /// <param name="sSQL">Script para ejecutar</param>
        /// <returns>En blanco si no hubo error, un string con el Error si se produjo alguno</returns>
        public async Task<string> EjecutarScriptFromStringAsync(string sSQL)
        {
            try
            {
                return string.Empty;
            }
            catch (Exception e)
            {
                return e.Message;
            }
        }
        /// <summary>
        /// Abrimos una conexión a la Base de Datos
        /// </summary>
        /// <param name="strConn">String de Conexión, pero si lo dejamos vacio tomará el ConnectionString que hayamos generado antes con GetConnectionString.-</param>
        public void AbrirConexion(string strConn = "")
        {
            try
            {
                // The connection is closed first because ADO.NET does not allow changing
                // ConnectionString on an open connection.
                if (cn.State != ConnectionState.Closed)
                {
                    cn.Close();
                }
                if (string.IsNullOrEmpty(strConn))
                {
                    cn.ConnectionString = DefaultConnectionString;
                }
                else
                {
                    cn.ConnectionString = strConn;
                    // An explicit string replaces the stored default, so later calls with no
                    // argument, Gen_ID and ProbarConexion all use it.
                    DefaultConnectionString = strConn;
                }
                cn.Open();
            }
            catch (Exception e)
            {
                MyLogger.logger.Error(e, "SQL Conection Error {0}", cn.Database);
                // These message and type checks decide whether a failure counts as a lost
                // connection. Any other exception is only logged and swallowed, and the caller
                // gets no error back.
                if (e.Message.Contains("Unable to connect ") || e.Message.Contains("A connection was successfully established with the server, but then an error") || e.GetType().ToString().Contains("TimeoutException") | e.GetType().ToString().Contains("RetryLimitExceeded"))
                {
                    RaiseConexionException();
                }
            }
        }
        /// <summary>
        /// Cerramos una conexión
        /// </summary>
        public void CerrarConexion()
        {
            if (cn.State != ConnectionState.Closed)
            {
                cn.Close();
            }
        }
        /// <summary>
        /// Espacio que ocupa la Base en Disco
        /// </summary>
        public decimal GetSize()
        {
            // pg_database_size returns the size in bytes.
            string sSQL = @"Select pg_database_size(current_database())";
            return GetDecimal(sSQL);
        }
        /// <summary>
        /// Nombre con el que accedemos a la Conexión
        /// </summary>
        public string GetDBName()
        {
            string sSQL = @"Select current_database()";
            return GetString(sSQL);
        }
        /// <summary>
        /// Borrar el Pool de Conexiones. No compatible con FireBird SQL Embebido.
        /// </summary>
        public void BorrarPool()
        {
            
        }
        /// <summary>
        /// Elimina todos los parámetros persistentes de el Command
        /// </summary>
        public void ClearAllParameters()
        {
            // This is the only place that drops parameters added by AddParameter or
            // ImportParameters; ending a transaction leaves them in place.
            cmd.Parameters.Clear();
        }
        /// <summary>
        /// Marca de los parámetros con nombre, la misma que usa ImportParameters.
        /// </summary>
        public string ParamPrefix() => "@";
        public string GP() => ParamPrefix();
        /// <summary>
        /// Obtiene los parámetros que hayamos agregado al Command 
        /// </summary>
        /// <returns></returns>
        public string ObtenerParametrosComoString()
        {
            List<string> parameters = new List<string>();
            foreach (Npgsql.NpgsqlParameter p in cmd.Parameters)
            {
                // Each parameter renders as "-name value", joined by spaces, so two parameters
                // give "-@Id 5 -@Cod abc". A null value, stored as DBNull, prints as nothing after
                // the name.
                parameters.Add("-" + p.ParameterName + " " + p.Value);
            }
            return string.Join(" ", parameters);
        }
        /// <summary>
        /// Agregar un parámetro
        /// </summary>
        /// <typeparam name="T">Tipo de Datos del Parámetro</typeparam>
        /// <param name="name">Nombre del Parámetro</param>
        /// <param name="value">Valor que contendrá</param>
        /// <param name="tipo">Tipo de Datos</param>
        public void AddParameter<T>(string name, T value, Type tipo = null)
        {
            // Parameters live on the shared command and stay there for every later Execute, Query
            // and scalar call until ClearAllParameters. Adding a name again replaces the old entry
            // instead of duplicating it.
            if (cmd.Parameters.Contains(name))
            {
                cmd.Parameters.Remove(cmd.Parameters[name]);
            }
            // The database type comes from the runtime type, or from T when the value is null. A
            // null int? is sent as an Integer NULL and a null string as a Text NULL.
            cmd.Parameters.Add(name ,GetPostgreSqlDbType(GetVariableType(value))).Value = (object)value ?? DBNull.Value;
        }
        /// <summary>
        /// The runtime type wins over T, so values held as object, as in ImportParameters, still
        /// map to their real type.
        /// </summary>
        public Type GetVariableType<T>(T value)
        {
            // Devuelve el tipo de la variable, o typeof(T) si el valor es null.
            return value?.GetType() ?? typeof(T);
        }

        public NpgsqlDbType GetPostgreSqlDbType(Type type)
        {
            // Nullable and plain forms map alike. DateTime is sent with the date type, and any
            // type not listed, such as Guid, falls back to Text.
            if (type == typeof(short) || type == typeof(short?)) return NpgsqlDbType.Smallint;
            else if (type == typeof(int) || type == typeof(int?)) return NpgsqlDbType.Integer;
            else if (type == typeof(long) || type == typeof(long?)) return NpgsqlDbType.Bigint;
            else if (type == typeof(float) || type == typeof(float?)) return NpgsqlDbType.Real;
            else if (type == typeof(double) || type == typeof(double?)) return NpgsqlDbType.Double;
            else if (type == typeof(decimal) || type == typeof(decimal?)) return NpgsqlDbType.Numeric;
            else if (type == typeof(bool) || type == typeof(bool?)) return NpgsqlDbType.Boolean;
            else if (type == typeof(string)) return NpgsqlDbType.Text;
            else if (type == typeof(DateTime) || type == typeof(DateTime?)) return NpgsqlDbType.Date;
            else return NpgsqlDbType.Text; // Por defecto, "text"
        }

        /// <summary>
        /// Agrega un HashTable a la Collection de Parámetros
        /// </summary>
        /// <param name="cp">HashTable con los valores</param>
        public void ImportParameters(Dictionary<string,object> cp)
        {
            
            foreach (KeyValuePair<string, object> entry in cp)
            {
                // Values whose text ends in ".m" are turned into a date and sent as text in the
                // form "dd.MM.yyyy HH:mm". All other values are added as they are.
                if (entry.Value != null && entry.Value.ToString().EndsWith(".m"))
                {
                    // A key gets an "@" prefix only when it contains no "@" anywhere: "Id" becomes
                    // "@Id", while "@Id" stays as it is.
                    AddParameter(((!entry.Key.Contains("@")) ? "@" : "") + entry.Key, Comunes.FuncionesComunes.NNDate(entry.Value).ToString("dd'.'MM'.'yyyy HH':'mm"));
                }
                // Agrego cualquier cosa
                else
                {
                    AddParameter(((!entry.Key.Contains("@")) ? "@" : "") + entry.Key, entry.Value);
                }
            }
        }
        /// <summary>
        /// Opens cn if needed and starts a transaction only when none is active. A nested call
        /// joins the outer transaction without a savepoint, so the first FinTransaccion or
        /// RollbackTransaccion ends it for every caller. LastErrors is cleared on every call,
        /// nested or not.
        /// </summary>
        public void InicioTransaccion()
        {
            if (cn.State == ConnectionState.Closed)
            {
                cn.Open();
            }

            if (!HayTransaccionActiva())
            {
                cmd.Transaction = cn.BeginTransaction();
            }
            FuncionesComunes.LastErrors.Clear();
        }
        public void FinTransaccion()
        {
            if (HayTransaccionActiva())
            {
                cmd.Transaction.Commit();
            }
            // Cleared even when nothing was active, so calling this twice, or without
            // InicioTransaccion, does nothing.
            cmd.Transaction = null;
        }
        public void RollbackTransaccion()
        {
            if (HayTransaccionActiva())
            {
                cmd.Transaction.Rollback();
            }
            cmd.Transaction = null;
        }
        public bool HayTransaccionActiva()
        {
            return (cmd.Transaction != null);
        }
        /// <summary>
        /// Ejecuta un Command sin retorno.
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">1 en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <returns></returns>
        public bool Execute(string str, bool NoParar)
        {
            string cf = string.Empty;
            return Execute(str, NoParar, ref cf);
        }
        /// <summary>
        /// Ejecuta un Command sin retorno.
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <returns></returns>
        public bool Execute(string str)
        {
            string cf = string.Empty;
            return Execute(str, false, ref cf);
        }
        /// <summary>
        /// Ejecuta un Command sin retorno.
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <param name="strErr">Por referencia devuelve el error.</param>
        /// <returns></returns>
        public bool Execute(string str, bool NoParar, ref string strErr)
        {
            try
            {

                // CnPerdida is set by UpdateState when the subject reports a lost connection. It
                // is cleared only after a command succeeds, so a failing command leaves it set for
                // the next call.
                if (CnPerdida)
                {
                    RecuperarConexion();
                }
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                cmd.ExecuteNonQuery();
                CnPerdida = false;
                return true;
            }
            catch (Exception e)
            {
                strErr = e.Message;
                if (e.Message.Contains("Unable to connect ") | e.GetType().ToString().Contains("TimeoutException"))
                {
                    RaiseConexionException();
                }
                return false;
            }
        }
        /// <summary>
        /// Ejecuta una sentencia DML sin retorno.
        /// </summary>
        public bool ExecuteDMLNonQuery(string str) => Execute(str);
        /// <summary>
        /// Ejecuta un Command y devuelve la cantidad de filas afectadas
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="strErr">Si existe, la exception en caso de error</param>
        /// <returns></returns>
        public int ExecuteWithRowsAffected(string str, ref string strErr)
        {
            // Returns 0 when the command fails. The message goes to strErr and, unlike Execute, a
            // lost connection is not reported to observers.
            int i = default;
            try
            {

                if (CnPerdida)
                {
                    RecuperarConexion();
                }
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                i = cmd.ExecuteNonQuery();
                
                CnPerdida = false;
            }
            catch (Exception e)
            {
                strErr = e.Message;
            }
            return i;
        }
        /// <summary>
        /// Runs without the CnPerdida check and without syntax conversion. Returns an empty string
        /// on success or the exception message on failure.
        /// </summary>
        public async Task<string> ExecuteAsync(string str)
        {
            try
            {
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                await cmd.ExecuteNonQueryAsync();
                return string.Empty;
            }
            catch (Exception e)
            {
                return e.Message;
            }
        }
        /// <summary>
        /// Ejecuta un Execute Escalar
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <returns></returns>
        public object ExecuteScalar(string str, bool NoParar)
        {
            string cf = string.Empty;
            return ExecuteScalar(str, NoParar, ref cf);
        }
        /// <summary>
        /// Ejecuta un Execute Escalar
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <returns></returns>
        public object ExecuteScalar(string str)
        {
            string cf = string.Empty;
            return ExecuteScalar(str, false, ref cf);
        }
        /// <summary>
        /// Rewrites Firebird syntax for PostgreSQL in three passes, in this order: the quote
        /// pattern from the string table, then ROWS n, then DATE "..." literals. Only
        /// ExecuteScalar, Query and the Get helpers built on them go through here. Execute,
        /// ExecuteWithRowsAffected, ExecuteAsync, GetReader and QueryFillSchema send the text
        /// unchanged.
        /// </summary>
        public static string ConvertFirebirdToPostgreSql(string firebirdQuery)
        {
            // Reemplazo de comillas
            string quotePattern = Resources.StringTable.뀻끞();
            string query = Regex.Replace(firebirdQuery, quotePattern, match =>
            {
                // A captured group starting with "@" is kept whole and double-quoted. Any other
                // group loses its first and last character before being double-quoted, so it must
                // be at least two characters long.
                string by = match.Groups[1].Value;
                if (by.StartsWith("@"))
                {
                    return "\"" + by + "\"";
                }
                else
                {
                    return "\"" + by.Substring(1, by.Length - 2) + "\"";
                }
            }, RegexOptions.IgnoreCase);
            
            string rowsPattern = @"ROWS\s+(\d+)";
            // Only the first ROWS count is read, but the Replace below strips every "ROWS n" in
            // the text. The LIMIT is always appended at the very end, so "SELECT * FROM T ROWS 5"
            // becomes "SELECT * FROM T  LIMIT 5".
            Match especialMatch = Regex.Match(query, rowsPattern, RegexOptions.IgnoreCase);
            if (especialMatch.Success)
            {
                string Rows = especialMatch.Groups[1].Value;
                // Eliminamos la cláusula "ROWS n"
                query = Regex.Replace(query, rowsPattern, "", RegexOptions.IgnoreCase);
                // Añadimos el "LIMIT n" al final de la consulta.
                query = $"{query} LIMIT " + Rows;
            }

            // Patron para la sintaxis de Firebird: DATE  "dd.mm.yyyy"
            string datePattern = @"DATE\s+""(.*?)""";

            query = Regex.Replace(query, datePattern, match =>
            {
                // Same "@" rule as the quote pass. Other text is already captured inside the quotes,
                // so it is kept whole and wrapped in single quotes, reaching PostgreSQL as a string
                // literal rather than an identifier.
                string by = match.Groups[1].Value;
                if (by.StartsWith("@"))
                {
                    return "\"" + by + "\"";
                }
                else
                {
                    return "'" + by + "'";
                }
            }, RegexOptions.IgnoreCase);

            return query;
        }
        /// <summary>
        /// Ejecuta un Execute Escalar
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <param name="strErr">Por referencia devuelve el error.</param>
        /// <returns></returns>
        public object ExecuteScalar(string str, bool NoParar, ref string strErr)
        {
            try
            {
                if (CnPerdida)
                {
                    RecuperarConexion();
                }
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = ConvertFirebirdToPostgreSql(str);
                var Ret = cmd.ExecuteScalar();
                CnPerdida = false;
                return Ret;
            }
            catch (Exception e)
            {
                strErr = e.Message;
                if (e.Message.Contains("Unable to connect ") | e.GetType().ToString().Contains("TimeoutException"))
                {
                    RaiseConexionException();
                }
                return null;
            }
        }
        /// <summary>
        /// Ejecuta un Query y retorna el resultado en un DataTable
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="dt">DataTable where the query is going to be executed</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        public void Query(string str, DataTable dt, bool NoParar)
        {
            string cf = string.Empty;
            Query(str, dt, NoParar, ref cf);
        }
        /// <summary>
        /// Ejecuta un Query y retorna el resultado en un DataTable
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="dt">DataTable where the query is going to be executed</param>
        /// <returns></returns>
        public void Query(string str, DataTable dt)
        {
            string cf = string.Empty;
            Query(str, dt, false, ref cf);
        }
        /// <summary>
        /// Ejecuta un Query y retorna el resultado en un DataTable
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="dt">DataTable where the query is going to be executed</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <param name="strErr">Por referencia devuelve el error.</param>
        public void Query(string str, DataTable dt, bool NoParar, ref string strErr)
        {
            try
            {
                // A table passed in loses its rows but keeps its columns. On any error other than
                // a lost connection, it stays empty and strErr receives the error message.
                if (dt == null)
                {
                    dt = new DataTable();
                }
                else
                {
                    dt.Clear();
                }
                if (CnPerdida)
                {
                    RecuperarConexion();
                }
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = ConvertFirebirdToPostgreSql(str);
                da.SelectCommand = cmd;
                da.Fill(dt);
                CnPerdida = false;
            }
            catch (Exception e)
            {
                strErr = e.Message;
                if (e.Message.Contains("Unable to connect ") | e.GetType().ToString().Contains("TimeoutException"))
                {
                    RaiseConexionException();
                }
            }
        }
        private void RaiseConexionException()
        {
            string sin = string.Empty;
            RaiseConexionException(ref sin);
        }
        /// <summary>
        /// Always throws, so nothing after this call runs in the caller. Execute's "return false"
        /// and ExecuteScalar's "return null" are reached only for errors not recognised as a lost
        /// connection. Observers are notified first unless SinNotify is set, and strErr is
        /// overwritten with the string-table message.
        /// </summary>
        private void RaiseConexionException(ref string strErr)
        {
            //Informamos que se perdió la conexión con un evento
            if (!SinNotify)
            {
                Subject.Instance.Notify();
            }
            //: Lanzamos la excepción
            //Preparamos la excepción con la información del error.-
            strErr = Resources.StringTable.끯();
            Exception ex = new Exception(strErr);
            ex.Source = Resources.StringTable.뀆();
            throw ex;
        }
        /// <summary>
        /// Gestiona notificación de pérdida de Conexión
        /// </summary>
        /// <param name="sender">Interface que envía el Notify</param>
        public void UpdateState(ISubject sender)
        {
            // Observer callback. It only flags the loss; the next Execute,
            // ExecuteWithRowsAffected, ExecuteScalar or Query call acts on it.
            CnPerdida = true;

        }
        private bool RecuperarConexion()
        {
            return false;
        }
       
        /// <summary>
        /// Intenta obtener un número (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <returns></returns>
        public int GetNumber(string str, bool NoParar)
        {
            string cf = string.Empty;
            return GetNumber(str, NoParar, ref cf);
        }
        /// <summary>
        /// Intenta obtener un número (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <returns></returns>
        public int GetNumber(string str)
        {
            string cf = string.Empty;
            return GetNumber(str, false, ref cf);
        }
        /// <summary>
        /// Intenta obtener un número (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <param name="strErr">Por referencia devuelve el error.</param>
        /// <returns></returns>
        public int GetNumber(string str, bool NoParar, ref string strErr)
        {
            // Inherits ExecuteScalar's conversion and error handling, so a failed query reaches
            // the NN helper as null.
            return Comunes.FuncionesComunes.NNInt32(ExecuteScalar(str, NoParar, ref strErr));
        }
        /// <summary>
        /// Intenta obtener un decimal (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <returns></returns>
        public decimal GetDecimal(string str, bool NoParar)
        {
            string cf = string.Empty;
            return GetDecimal(str, NoParar, ref cf);
        }
        /// <summary>
        /// Intenta obtener un decimal (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <returns></returns>
        public decimal GetDecimal(string str)
        {
            string cf = string.Empty;
            return GetDecimal(str, false, ref cf);
        }
        /// <summary>
        /// Intenta obtener un decimal (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <param name="strErr">Por referencia devuelve el error.</param>
        /// <returns></returns>
        public decimal GetDecimal(string str, bool NoParar, ref string strErr)
        {
            return Comunes.FuncionesComunes.NNDecimal(ExecuteScalar(str, NoParar, ref strErr));
        }
        /// <summary>
        /// Intenta obtener una cadena del server (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <returns></returns>
        public string GetString(string str, bool NoParar)
        {
            string cf = string.Empty;
            return GetString(str, NoParar, ref cf);
        }
        /// <summary>
        /// Intenta obtener una cadena del server (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <returns></returns>
        public string GetString(string str)
        {
            string cf = string.Empty;
            return GetString(str, false, ref cf);
        }
        /// <summary>
        /// Intenta obtener una cadena del server (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <param name="strErr">Por referencia devuelve el error.</param>
        /// <returns></returns>
        public string GetString(string str, bool NoParar, ref string strErr)
        {
            return Comunes.FuncionesComunes.NNString(ExecuteScalar(str, NoParar, ref strErr));
        }
        /// <summary>
        /// Intenta obtener una fecha (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <returns></returns>
        public DateTime GetDate(string str, bool NoParar)
        {
            string cf = string.Empty;
            return GetDate(str, NoParar, ref cf);
        }
        /// <summary>
        /// Intenta obtener una fecha (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <returns></returns>
        public DateTime GetDate(string str)
        {
            string cf = string.Empty;
            return GetDate(str, false, ref cf);
        }
        /// <summary>
        /// Intenta obtener una fecha  (PRECAUCIÓN, solo debe ser IDENTIFY)
        /// </summary>
        /// <param name="str">Query a ejecutar</param>
        /// <param name="NoParar">True en caso de que no deseemos parar el proceso en caso de un error.</param>
        /// <param name="strErr">Por referencia devuelve el error.</param>
        /// <returns></returns>
        public DateTime GetDate(string str, bool NoParar, ref string strErr)
        {
            return FuncionesComunes.NNDateTime(ExecuteScalar(str, NoParar, ref strErr));
        }
        /// <summary>
        /// Obtenemos la hora del Server
        /// </summary>
        /// <returns></returns>
        public TimeSpan HoraServer()
        {
            TimeSpan t;
            try
            {
                DataTable dt = new DataTable();
                Query(Resources.StringTable.뀻꿼(), dt);
                t = Comunes.FuncionesComunes.NNTimeSpan(dt.Rows[0][0]);
                dt = null;
            }
            catch (Exception)
            {
                // Any failure falls back to the local time, including an empty result or the
                // exception thrown for a lost connection. Observers have still been notified
                // unless SinNotify is set.
                t = FuncionesComunes.Now().TimeOfDay;
            }
            return t;

        }
        /// <summary>
        /// Obtenemos la fecha del Server
        /// </summary>
        /// <returns></returns>
        public DateTime FechaServer()
        {
            DateTime d;
            try
            {
                DataTable dt = new DataTable();
                // Concatenating with empty strings makes the server return CURRENT_DATE as text
                // for NNDateTime to parse. That text follows the server's date style setting.
                Query("SELECT '' || CURRENT_DATE ||''", dt);
                d = FuncionesComunes.NNDateTime(dt.Rows[0][0].ToString());
                dt = null;

            }
            catch (Exception)
            {
                d = FuncionesComunes.Now();
            }
            return d;
        }
        /// <summary>
        /// Ejecutar un Query en el Server y traer solo los campos, sin los datos.-
        /// </summary>
        /// <param name="str"></param>
        /// <param name="dt"></param>
        public void QueryFillSchema(string str, DataTable dt)
        {
            cmd.Connection = cn;
            cmd.CommandType = CommandType.Text;
            cmd.CommandText = str;
            da.SelectCommand = cmd;
            if (dt == null)
            {
                dt = new DataTable();
            }
            else
            {
                dt.Clear();
            }
            // SchemaType.Source returns the columns, types and keys as the server reports them,
            // with no rows.
            da.FillSchema(dt, SchemaType.Source);
        }
        /// <summary>
        /// Obtener un Número de Generador. Si i=0, solo leo el valor actual.-
        /// </summary>
        /// <param name="Gen">Nombre del Generador</param>
        /// <param name="i">Cantidad de Números a reservar</param>
        /// <returns></returns>
        public int Gen_ID(string Gen, int i = 1)
        {
            // Generador nuevo. Usamos un TransactionScope para aislar los datos del infierno transaccional de C#
            if (i == 1)
            {
                int ret;
                // A single number is taken on its own connection built from
                // DefaultConnectionString. It does not use cmd or any transaction opened with
                // InicioTransaccion. PostgreSQL never rolls back nextval, so the number stays used
                // even if the caller's work is rolled back.
                using (var scope = new TransactionScope(TransactionScopeOption.Required, new TransactionOptions { IsolationLevel = System.Transactions.IsolationLevel.ReadCommitted }))
                {
                    using (Npgsql.NpgsqlConnection cn = new Npgsql.NpgsqlConnection(DefaultConnectionString))
                    {
                        cn.Open();
                        // Gen is inserted as written, so it must already be in a form nextval
                        // accepts, such as a quoted sequence name.
                        Npgsql.NpgsqlCommand cm = new Npgsql.NpgsqlCommand("SELECT nextval(" + Gen + @");", cn);
                        ret = FuncionesComunes.NNInt32(cm.ExecuteScalar());
                    }
                    scope.Complete();
                    return ret;
                }
                
            }
            // With i = 0 the method only reads the last value handed out, without advancing the
            // sequence.
            if (i == 0)
            {
                return GetNumber(@"Select last_value from " + Gen + Resources.StringTable.뀻뀆());
            }
            // Reserves a block when i is above 1. With last_value 100 and i = 5, the sequence
            // restarts at 105, and the value returned is whatever the following nextval yields:
            // 105 on a sequence nobody else is using. GetNumber only runs the ALTER; its result is
            // discarded.
            int nro = GetNumber(@"Select last_value from " + Gen + Resources.StringTable.뀻뀆());
            GetNumber(@"ALTER SEQUENCE " + Gen + @" RESTART WITH " + (nro + i).ToString() + ";");
            return GetNumber(@"SELECT nextval(" + Gen + Resources.StringTable.뀻뀆());
        }

        
       
        /// <summary>
        /// Obtiene el proximo valor de un campo tipo ID pero sin ser el primari key de una tabla. Usar con cuidado, solo cuando
        /// se den condiciones para asegurarnos que no hay otro registro insertandose, Ejemplo cuando se genera un archivo.
        /// </summary>
        /// <param name="sTabla">Nombre de la tabla.-</param>
        /// <param name="sCampo">Nombre del campo que deseamos obtener su próximo valor.-></param>
        /// <returns></returns>
        public int Proximo(string sTabla, string sCampo)
        {
            return (GetNumber(@"select MAX(" + sCampo + @") as LAST_NO from " + sTabla) + 1);
        }
        /// <summary>
        /// Establecemos el valor de un generador
        /// </summary>
        /// <param name="gen"></param>
        /// <param name="i"></param>
        /// <returns></returns>
        public bool SetGenerator(string gen, int i)
        {
            // setval marks i as already used, so the next nextval returns i + 1: setting 50 makes
            // the next value 51.
            string xSQL = @"select setval('" + gen + @"',  " + i.ToString() + ")";
            return Execute(xSQL);
        }
        /// <summary>
        /// Crea un Generador Nuevo
        /// </summary>
        /// <param name="Gen">Nombre del Generador</param>
        /// <returns></returns>
        public bool CrearGenerador(string Gen)
        {
            return Execute(@"CREATE SEQUENCE IF NOT EXISTS " + Gen);
        }
        /// <summary>
        /// CDetermina si existe un generador con ese nombre
        /// </summary>
        /// <param name="g"></param>
        /// <returns></returns>
        public bool ExisteGenerador(string g)
        {
            return false;
        }

        /// <summary>
        /// Determina si podemos conectarnos con el server a una base.-
        /// </summary>
        /// <param name="strConn">Connection String para la conexión a probar</param>
        /// <returns></returns>
        public bool ProbarConexion(string strConn = "")
        {
            if (string.IsNullOrEmpty(strConn))
            {
                strConn = DefaultConnectionString;
            }
            // Uses a separate connection and leaves cn and the stored default untouched. Any
            // failure yields false.
            Npgsql.NpgsqlConnection cn = new Npgsql.NpgsqlConnection(strConn);
            try
            {
                cn.Open();
                bool bOk = (cn.State == ConnectionState.Open);
                cn.Close();
                return bOk;
            }
            catch (Exception)
            {
                return false;
            }
        }
        
        public event BackupServiceOutputEventHandler BackupServiceOutput;
        public event RestoreServiceOutputEventHandler RestoreServiceOutput;

        /// <summary>
        /// ISQL members are implemented explicitly, so these settings are reachable only through an
        /// ISQL reference.
        /// </summary>
        bool ISQL.ConPool
        {
            get
            {
                return ConPool;
            }

            set
            {
                ConPool = value;
            }
        }
        int ISQL.ConnectionTimeout
        {
            get
            {
                return ConnectionTimeout;
            }

            set
            {
                ConnectionTimeout = value;
            }
        }
        int ISQL.MinPoolSize
        {
            get
            {
                return MinPoolSize;
            }

            set
            {
                MinPoolSize = value;
            }
        }
        int ISQL.MaxPoolSize
        {
            get
            {
                return MaxPoolSize;
            }

            set
            {
                MaxPoolSize = value;
            }
        }
        int ISQL.ConnectionLifeTime
        {
            get
            {
                return ConnectionLifeTime;
            }

            set
            {
                ConnectionLifeTime = value;
            }
        }
        bool ISQL.CancelarHilo
        {
            get
            {
                return CancelarHilo;
            }

            set
            {
                CancelarHilo = value;
            }
        }
        private bool CancelarHilo { get; set; } = false;
        int ISQL.Orden
        {
            get
            {
                return Orden;
            }

            set
            {
                Orden = value;
            }
        }
        private int Orden { get; set; }
        bool ISQL.SinNotify
        {
            get
            {
                return SinNotify;
            }

            set
            {
                SinNotify = value;
            }
        }
        BackgroundWorker ISQL.Worker
        {
            get
            {
                return Worker;
            }

            set
            {
                Worker = value;
            }
        }
        private BackgroundWorker Worker { get; set; }
        DoWorkEventArgs ISQL.WEvent
        {
            get
            {
                return WEvent;
            }

            set
            {
                WEvent = value;
            }
        }
        private DoWorkEventArgs WEvent { get; set; }
        string ISQL.LastErrorBackupOutput
        {
            get
            {
                return LastErrorBackupOutput;
            }

            set
            {
                LastErrorBackupOutput = value;
            }
        }
        string ISQL.LastErrorRestoreOutput
        {
            get
            {
                return LastErrorRestoreOutput;
            }

            set
            {
                LastErrorRestoreOutput = value;
            }
        }
        string ISQL.LastBackupOutput
        {
            get
            {
                return LastBackupOutput;
            }

            set
            {
                LastBackupOutput = value;
            }
        }
        string ISQL.LastRestoreOutput
        {
            get
            {
                return LastRestoreOutput;
            }

            set
            {
                LastRestoreOutput = value;
            }
        }

        private bool disposedValue = false;

        /// <summary>
        /// Only cn is disposed. cmd, da and sb are dropped, so any method called after Dispose
        /// fails on a null reference. The finalizer path touches no managed object.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    sb = null;
                    da = null;
                    cmd = null;
                    cn.Dispose();

                }
            }
            disposedValue = true;
        }

        ~SQLPostgreSQL()
        {
            // No cambie este código. Coloque el código de limpieza en el método "Dispose(bool disposing)".
            Dispose(false);
        }

        // Este código se agrega para implementar correctamente el patrón descartable.
        public void Dispose()
        {
            // No cambie este código. Coloque el código de limpieza en el método "Dispose(bool disposing)".
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        
        
        /// <summary>
        /// The reader stays open on cn. Npgsql runs one command at a time per connection, so
        /// callers must close the reader before this instance runs anything else. Any failure, a
        /// lost connection included, yields null without notifying observers.
        /// </summary>
        public IDataReader GetReader(string sQuery)
        {
            try
            {
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = sQuery;
                return cmd.ExecuteReader(CommandBehavior.Default);
            }
            catch (Exception)
            {
                return null;
            }
        }
        
        public void BackUp(string BkpFile, string strBkp, string strRes, bool NoBorrar = false)
        {
            throw new NotSupportedException();
        }

        public void BackWithGBAK(string GBAK, bool Restore, string Source, string Destination, string User, string Pass)
        {
            throw new NotSupportedException();
        }

        public void BackWithScript(string sRUN, string sARG)
        {
            throw new NotSupportedException();
        }

        public void BorrarBase(string strConn)
        {
            throw new NotSupportedException();
        }

        public string ConvierteTiposFB(string dbType)
        {
            throw new NotSupportedException();
        }

        public DataSet GetSchema()
        {
            throw new NotSupportedException();
        }

        public DataSet GetSchemaXML()
        {
            throw new NotSupportedException();
        }

        public byte[] GetBytes(string str)
        {
            throw new NotSupportedException();
        }

        public Task<byte[]> GetBytesAsync(string str)
        {
            throw new NotSupportedException();
        }
    }
}
