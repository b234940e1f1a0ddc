/*
 * Runs raw SQL against a Firebird database through Dapper, using the connection held by an Entity
 * Framework Core context that has no entity model. A caller builds a connection string with
 * GetConnectionString, which also becomes the stored default, then calls AbrirConexion to create
 * the context and open its connection. Named parameters collect in one shared dictionary that is
 * sent with every later query until ClearAllParameters empties it. While a transaction started by
 * InicioTransaccion is active, every query runs inside it. Most query methods catch their own
 * errors and return a fallback value, and Dispose releases the transaction and the context.
 */
using Comunes;
using Comunes.PatronObservador;
using Dapper;
using FirebirdSql.Data.FirebirdClient;
using FirebirdSql.EntityFrameworkCore.Firebird;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Storage;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Threading.Tasks;

namespace UtilData.SQL
{
    /// <summary>
    /// Context with no entity sets; it only supplies the database connection and transactions.
    /// Change tracking and automatic change detection are turned off because results are read
    /// through Dapper, not through tracked entities.
    /// </summary>
    internal class DbContextLite : DbContext
    {
        public DbContextLite(DbContextOptions<DbContextLite> options) : base(options)
        {
            ChangeTracker.QueryTrackingBehavior = QueryTrackingBehavior.NoTracking;
            ChangeTracker.AutoDetectChangesEnabled = false;
        }

        /// <summary>
        /// No entities or mappings are registered, so the model built here stays empty.
        /// </summary>
        protected override void OnModelCreating(ModelBuilder modelBuilder)
        {
            base.OnModelCreating(modelBuilder);
        }
    }

    /// <summary>
    /// Wraps one DbContextLite and one optional transaction per instance. Calls before
    /// AbrirConexion find _dbContext null; most query methods catch the resulting exception and
    /// return their fallback value.
    /// </summary>
    public class SQLFBDbContextLite : IDisposable, IObserver, ISQL
    {
        /// <summary>
        /// Replaced by a new context on each AbrirConexion call; null until the first call.
        /// </summary>
        private DbContextLite _dbContext;
        /// <summary>
        /// Set by GetConnectionString and by AbrirConexion when it gets a non-empty string; used
        /// whenever AbrirConexion or ProbarConexion get an empty argument.
        /// </summary>
        private string _defaultConnectionString;
        /// <summary>
        /// Active transaction, or null. Every query passes its underlying DbTransaction to Dapper,
        /// so all statements between InicioTransaccion and commit or rollback share it.
        /// </summary>
        private IDbContextTransaction _transaction;
        /// <summary>
        /// Shared parameter set sent with every query. Entries persist across calls until cleared,
        /// so a later query also receives parameters added for an earlier one.
        /// </summary>
        private readonly Dictionary<string, object> _parameters = [];
        /// <summary>
        /// Set by UpdateState when a lost-connection notification arrives.
        /// </summary>
        private bool _cnPerdida = false;
        private bool _disposedValue;

        /* INICIO SQL PROPIOS */
        public bool ConPool { get; set; } = true;
        /// <summary>
        /// These pool and timeout settings are read only by GetConnectionString, so they must be
        /// set before it is called to take effect.
        /// </summary>
        public int ConnectionTimeout { get; set; } = 15;
        public int MinPoolSize { get; set; } = 5;
        public int MaxPoolSize { get; set; } = 100;
        public int ConnectionLifeTime { get; set; } = 60;
        public bool SinNotify { get; set; } = false;
        public string LastErrorBackupOutput { get; set; } = "";
        public string LastErrorRestoreOutput { get; set; } = "";
        public string LastBackupOutput { get; set; } = "";
        public string LastRestoreOutput { get; set; } = "";
        public bool Compress { get; set; } = false;
        /// <summary>
        /// Only logs; no connection is made until AbrirConexion.
        /// </summary>
        public SQLFBDbContextLite()
        {
            MyLogger.logger.Debug("SQLFBDbContextLite initialized");
        }

        /* FIN SQL PROPIOS */

        #region PROPIEDADES INTERFACE BACKGROUND
        public bool CancelarHilo { get; set; }

        public int Orden { get; set; }

        public BackgroundWorker Worker { get; set; }

        public DoWorkEventArgs WEvent { get; set; }

        /// <summary>
        /// Null before AbrirConexion; afterwards, the Firebird connection owned by the current
        /// context.
        /// </summary>
        public FbConnection connection =>
                _dbContext == null ? null : (FbConnection)_dbContext.Database.GetDbConnection();

        public FbCommand command => null;
        #endregion


        #region LITERALES DE CONEXION
        /// <summary>
        /// Builds a Firebird connection string from the arguments and the pool properties of this
        /// instance. For embedded use, DataSource is left null and ServerType is Embedded, so
        /// sServer is ignored. Wire encryption is always requested as Enabled.
        /// </summary>
        public string GetConnectionString(string sServer, string sBase, string sUser = "SYSDBA", string sPass = "changeme",
            int sPort = 3050, string sChar = "ISO8859_1", bool Embebido = false)
        {
            var cs = new FbConnectionStringBuilder
            {
                DataSource = Embebido ? null : sServer,
                Database = sBase,
                UserID = sUser,
                Password = sPass,
                Port = sPort,
                Charset = sChar,
                Pooling = ConPool,
                ConnectionTimeout = ConnectionTimeout,
                MinPoolSize = MinPoolSize,
                MaxPoolSize = MaxPoolSize,
                ConnectionLifeTime = ConnectionLifeTime,
                Compression = Compress,
                WireCrypt = FbWireCrypt.Enabled,
                ServerType = Embebido ? FbServerType.Embedded : FbServerType.Default
            };
            // Storing the string means a later AbrirConexion() or ProbarConexion() with no
            // argument connects with it.
            _defaultConnectionString = cs.ConnectionString;
            return _defaultConnectionString;
        }
        #endregion


        #region INCIALIZAR PARAMETROS
        public void ClearAllParameters()
        {
            _parameters.Clear();
        }
        public void AddParameter<T>(string name, T value, Type tipo = null)
        {
            // Both "id" and "@id" map to the same key, because Dapper's parameter names here use
            // the "@" marker.
            var paramName = name.StartsWith("@") ? name : $"@{name}";

            // A null value is stored as DBNull.Value, so the statement receives SQL NULL.
            if (_parameters.ContainsKey(paramName))
                _parameters[paramName] = value ?? (object)DBNull.Value;
            else
                _parameters.Add(paramName, value ?? (object)DBNull.Value);
        }
        /// <summary>
        /// Copies every entry of the dictionary into the shared set through AddParameter, so the
        /// prefix and replacement rules apply, and existing entries with other names are kept.
        /// </summary>
        public void ImportParameters(Dictionary<string, object> parametros)
        {
            foreach (var p in parametros)
            {
                var paramName = p.Key.StartsWith("@") ? p.Key : $"@{p.Key}";

                // A value whose text form ends in "Z" is passed to NNDate and sent as a string
                // formatted "yyyy-MM-ddTHH:mm:ss.fff". The test is on the text alone, so a value
                // of any type ending in "Z" takes this branch.
                if (p.Value != null && p.Value.ToString().EndsWith("Z"))
                {
                    AddParameter(paramName, FuncionesComunes.NNDate(p.Value).ToString("yyyy-MM-ddTHH:mm:ss.fff"));
                }
                else
                {
                    AddParameter(paramName, p.Value);
                }
            }
        }
        public string ObtenerParametrosComoString()
        {
            var lista = new List<string>();
            foreach (var p in _parameters)
            {
                lista.Add($"{p.Key} = {p.Value}");
            }
            return string.Join("\r\n", lista);
        }

        /// <summary> Marca de los parámetros con nombre del cliente de Firebird. </summary>
        public string ParamPrefix() => "@";

        /// <summary>
        /// Short alias of ParamPrefix, so it also returns "@".
        /// </summary>
        public string GP() => ParamPrefix();
        #endregion


        #region ABRIR CERRAR BORRAR BASE
        /// <summary>
        /// Abrir conexion mediante DbContext
        /// </summary>
        /// <param name="strConn"></param>
        public void AbrirConexion(string strConn = "")
        {
            try
            {
                // A non-empty strConn is used and also becomes the new default; an empty one falls
                // back to the stored default.
                string conn = string.IsNullOrEmpty(strConn) ? _defaultConnectionString : strConn;

                if (!string.IsNullOrEmpty(strConn))
                {
                    _defaultConnectionString = strConn;
                }

                // Every call creates a new context.
                var optionsBuilder = new DbContextOptionsBuilder<DbContextLite>();
                optionsBuilder.UseFirebird(conn);
                _dbContext = new DbContextLite(optionsBuilder.Options);

                // Opening the connection explicitly keeps it open across the following Dapper
                // calls and transactions, since Dapper leaves an already open connection open.
                if (_dbContext.Database.GetDbConnection().State != ConnectionState.Open)
                {
                    _dbContext.Database.OpenConnection();
                }
                MyLogger.logger.Debug("Conexión Firebird abierta");
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error al abrir conexión: {Message}", ex.Message);
                // The error is logged and rethrown, unlike the query methods, so a failed open
                // reaches the caller.
                throw;
            }
        }
        /// <summary>
        /// Closes the context connection only if it is open; the context itself, the parameters and
        /// any transaction object are kept, so AbrirConexion or Dispose must follow.
        /// </summary>
        public void CerrarConexion()
        {
            if (_dbContext?.Database.GetDbConnection()?.State == ConnectionState.Open)
            {
                _dbContext.Database.CloseConnection();
            }
        }
        /// <summary>
        /// Tests a connection string on a separate FbConnection, which is disposed at once;
        /// _dbContext is not touched. Any exception, including a bad string, gives false.
        /// </summary>
        public bool ProbarConexion(string strConn = "")
        {
            string conn = string.IsNullOrEmpty(strConn) ? _defaultConnectionString : strConn;

            try
            {
                using (var connection = new FbConnection(conn))
                {
                    connection.Open();
                    return connection.State == ConnectionState.Open;
                }
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Clears every Firebird connection pool in the process, which also affects other instances
        /// that use pooling.
        /// </summary>
        public void BorrarPool()
        {
            FbConnection.ClearAllPools();
        }
        public void CrearBase(string strCon)
        {
            // Creates the database with an 8192-byte page size and forced writes on; overwrite is
            // false, so an existing database file is not replaced. Exceptions reach the caller.
            FbConnection.CreateDatabase(strCon, 8192, true, false);
        }
        #endregion

        #region FUNCIONES DE DEVOLVER DATOS
        /// <summary>
        /// Returns the first column of the first row as an int. No rows, a NULL value or an error
        /// all give 0, so a real 0 cannot be told apart from a failure except through the log.
        /// </summary>
        public int GetNumber(string str)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                return connection.QueryFirstOrDefault<int?>(str, _parameters, _transaction?.GetDbTransaction()) ?? 0;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en GetNumber con query {Query}", str);
                return 0;
            }
        }

        /// <summary>
        /// NoParar is ignored; this behaves exactly like GetNumber(str).
        /// </summary>
        public int GetNumber(string str, bool NoParar) => GetNumber(str);

        /// <summary>
        /// Does not log. The error message goes to strErr and 0 is returned; on success strErr is
        /// left as the caller passed it.
        /// </summary>
        public int GetNumber(string str, bool NoParar, ref string strErr)
        {
            try { return _dbContext.Database.GetDbConnection().QueryFirstOrDefault<int?>(str, _parameters, _transaction?.GetDbTransaction()) ?? 0; }
            catch (Exception e) { strErr = e.Message; return 0; }
        }

        /// <summary>
        /// Same rules as GetNumber, with 0m as the value for no row, NULL or error.
        /// </summary>
        public decimal GetDecimal(string str)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                return connection.QueryFirstOrDefault<decimal?>(str, _parameters, _transaction?.GetDbTransaction()) ?? 0m;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en GetDecimal con query {Query}", str);
                return 0m;
            }
        }

        public decimal GetDecimal(string str, bool NoParar) => GetDecimal(str);

        public decimal GetDecimal(string str, bool NoParar, ref string strErr)
        {
            try { return _dbContext.Database.GetDbConnection().QueryFirstOrDefault<decimal?>(str, _parameters, _transaction?.GetDbTransaction()) ?? 0m; }
            catch (Exception e) { strErr = e.Message; return 0m; }
        }

        /// <summary>
        /// No row, NULL or error all give an empty string, never null.
        /// </summary>
        public string GetString(string str)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                return connection.QueryFirstOrDefault<string>(str, _parameters, _transaction?.GetDbTransaction()) ?? "";
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en GetString con query {Query}", str);
                return "";
            }
        }

        public string GetString(string str, bool NoParar) => GetString(str);

        public string GetString(string str, bool NoParar, ref string strErr)
        {
            try { return _dbContext.Database.GetDbConnection().QueryFirstOrDefault<string>(str, _parameters, _transaction?.GetDbTransaction()) ?? ""; }
            catch (Exception e) { strErr = e.Message; return ""; }
        }

        /// <summary>
        /// No row, NULL or error all return the local clock time of this machine, not a server
        /// value.
        /// </summary>
        public DateTime GetDate(string str)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                return connection.QueryFirstOrDefault<DateTime?>(str, _parameters, _transaction?.GetDbTransaction()) ?? DateTime.Now;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en GetDate con query {Query}", str);
                return DateTime.Now;
            }
        }

        public DateTime GetDate(string str, bool NoParar) => GetDate(str);

        public DateTime GetDate(string str, bool NoParar, ref string strErr)
        {
            try { return _dbContext.Database.GetDbConnection().QueryFirstOrDefault<DateTime?>(str, _parameters, _transaction?.GetDbTransaction()) ?? DateTime.Now; }
            catch (Exception e) { strErr = e.Message; return DateTime.Now; }
        }

        /// <summary>
        /// Returns null for no row, NULL or error, so callers must check for null.
        /// </summary>
        public byte[] GetBytes(string str)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                return connection.QueryFirstOrDefault<byte[]>(str, _parameters, _transaction?.GetDbTransaction());
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en GetBytes con query {Query}", str);
                return null;
            }
        }

        /// <summary>
        /// Same as GetBytes, but awaits the Dapper call; errors are logged and give null.
        /// </summary>
        public async Task<byte[]> GetBytesAsync(string str)
        {
            try
            {
                var conn = _dbContext.Database.GetDbConnection();
                return await conn.QueryFirstOrDefaultAsync<byte[]>(str, _parameters, _transaction?.GetDbTransaction());
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en GetBytesAsync con query {Query}", str);
                return null;
            }
        }
        #endregion

        #region FUNCIONES DE SQL
        /// <summary>
        /// Devuelve DataTable luego de ejecutar un query
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public DataTable Query(string str)
        {
            // The table is created before the try, so the caller always gets a table; on error it
            // keeps whatever rows were loaded before the failure, usually none.
            DataTable dt = new();
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                using (var reader = connection.ExecuteReader(str, _parameters, _transaction?.GetDbTransaction()))
                {
                    // DataTable.Load builds the columns from the reader schema and copies all
                    // rows.
                    dt.Load(reader);
                }
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en Query con query {Query}", str);
            }
            return dt;
        }
        /// <summary>
        /// Ejecuta la query y asigna los datos al DataTable pasado
        /// </summary>
        /// <param name="str"></param>
        /// <param name="dt"></param>
        public void Query(string str, DataTable dt)
        {
            // Fills the table the caller passed. Results reach the caller only through that
            // instance; on error, the exception is logged and the table keeps what was loaded.
            try
            {
                if (dt == null)
                {
                    dt = new DataTable();
                }
                else
                {
                    // Clear removes rows but keeps the columns, so Load merges the new result
                    // schema into the existing one.
                    dt.Clear();
                }
                var connection = _dbContext.Database.GetDbConnection();
                using (var reader = connection.ExecuteReader(str, _parameters, _transaction?.GetDbTransaction()))
                {
                    dt.Load(reader);
                }
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en Query con query {Query}", str);
                dt = null;
            }
        }
        /// <summary>
        /// NoParar is ignored; same as Query(str, dt).
        /// </summary>
        public void Query(string str, DataTable dt, bool NoParar) => Query(str, dt);
        /// <summary>
        /// Same as Query(str, dt), but the error message goes to strErr instead of the log.
        /// </summary>
        public void Query(string str, DataTable dt, bool NoParar, ref string strErr)
        {
            try
            {
                if (dt == null) dt = new DataTable(); else dt.Clear();
                using (var reader = _dbContext.Database.GetDbConnection().ExecuteReader(str, _parameters, _transaction?.GetDbTransaction())) { dt.Load(reader); }
            }
            catch (Exception e) { strErr = e.Message; dt = null; }
        }

        /// <summary>
        /// Returns true if the statement ran and false on any error, which is logged; the affected
        /// row count is discarded.
        /// </summary>
        public bool Execute(string str)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                connection.Execute(str, _parameters, _transaction?.GetDbTransaction());
                return true;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en Execute con query {Query}", str);
                return false;
            }
        }
        public bool Execute(string str, bool NoParar) => Execute(str);

        /// <summary> Ejecutar una sentencia DML sin Query. </summary>
        public bool ExecuteDMLNonQuery(string str) => Execute(str);
        /// <summary>
        /// Does not log; the error message goes to strErr and false is returned.
        /// </summary>
        public bool Execute(string str, bool NoParar, ref string strErr)
        {
            try { _dbContext.Database.GetDbConnection().Execute(str, _parameters, _transaction?.GetDbTransaction()); return true; }
            catch (Exception e) { strErr = e.Message; return false; }
        }
        /// <summary>
        /// Returns the literal "OK" on success and the exception message on failure, so callers
        /// compare the text with "OK".
        /// </summary>
        public async Task<string> ExecuteAsync(string str)
        {
            try
            {
                var conn = _dbContext.Database.GetDbConnection();
                await conn.ExecuteAsync(str, _parameters, _transaction?.GetDbTransaction());
                return "OK";
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en ExecuteAsync con query {Query}", str);
                return ex.Message;
            }
        }
        /// <summary>
        /// Returns the first column of the first row as an object, or null on error; a NULL result
        /// and an error both give null.
        /// </summary>
        public object ExecuteScalar(string str)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                return connection.ExecuteScalar(str, _parameters, _transaction?.GetDbTransaction());
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en ExecuteScalar con query {Query}", str);
                return null;
            }
        }
        public object ExecuteScalar(string str, bool NoParar) => ExecuteScalar(str);
        public object ExecuteScalar(string str, bool NoParar, ref string strErr)
        {
            try { return _dbContext.Database.GetDbConnection().ExecuteScalar(str, _parameters, _transaction?.GetDbTransaction()); }
            catch (Exception e) { strErr = e.Message; return null; }
        }

        /// <summary>
        /// Awaited version of ExecuteScalar with the same null-on-error rule.
        /// </summary>
        public async Task<object> ExecuteScalarAsync(string str)
        {
            try
            {
                var conn = _dbContext.Database.GetDbConnection();
                return await conn.ExecuteScalarAsync(str, _parameters, _transaction?.GetDbTransaction());
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error en ExecuteScalarAsync con query {Query}", str);
                return null;
            }
        }

        /// <summary>
        /// Returns the row count Dapper reports for the statement, or 0 with the message in strErr
        /// on error.
        /// </summary>
        public int ExecuteWithRowsAffected(string str, ref string strErr)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                return connection.Execute(str, _parameters, _transaction?.GetDbTransaction());
            }
            catch (Exception e)
            {
                strErr = e.Message;
                return 0;
            }
        }
        #endregion

        #region FUNCIONES DE TRANSACCION
        /// <summary>
        /// Starts a transaction only if none is active; a second call while one is open is ignored,
        /// so calls do not nest.
        /// </summary>
        public void InicioTransaccion()
        {
            if (_transaction == null)
            {
                // Throws if _dbContext is null, because AbrirConexion has not been called.
                _transaction = _dbContext.Database.BeginTransaction();
                MyLogger.logger.Debug("Inicio de transacción");
            }
        }
        /// <summary>
        /// Commits, disposes and clears the transaction. Without an active transaction it does
        /// nothing.
        /// </summary>
        public void FinTransaccion()
        {
            if (_transaction != null)
            {
                // If Commit throws, the field is not cleared and the transaction stays recorded as
                // active.
                _transaction.Commit();
                _transaction.Dispose();
                _transaction = null;
                MyLogger.logger.Debug("Fin de transacción (Commit)");
            }
        }
        /// <summary>
        /// Rolls back, disposes and clears the transaction; does nothing when none is active.
        /// </summary>
        public void RollbackTransaccion()
        {
            if (_transaction != null)
            {
                _transaction.Rollback();
                _transaction.Dispose();
                _transaction = null;
                MyLogger.logger.Debug("Rollback de transacción");
            }
        }
        public bool HayTransaccionActiva()
        {
            return _transaction != null;
        }
        #endregion

        #region FUNCIONES PERSONALIZADAS
        /// <summary>
        /// Reads the server timestamp with a one-row query on RDB$DATABASE, inside the active
        /// transaction if any. Without a context, or on error, it returns today's local date at
        /// midnight.
        /// </summary>
        public DateTime FechaServer()
        {
            try
            {
                if (_dbContext == null)
                {
                    MyLogger.logger.Warning("FechaServer()::::: _dbContext p== null");
                    return DateTime.Now.Date;
                }

                string query = "SELECT CAST(CURRENT_TIMESTAMP AS TIMESTAMP) FROM RDB$DATABASE";

                DbConnection conn = _dbContext.Database.GetDbConnection();
                // Non-nullable DateTime, so an empty result would give DateTime.MinValue instead
                // of a fallback.
                return conn.QueryFirstOrDefault<DateTime>(query, null, _transaction?.GetDbTransaction());
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "FechaServer()::::: ");
                return DateTime.Now.Date;
            }
        }
        /// <summary>
        /// Reads CURRENT_TIME from the server and converts it to a TimeSpan in three steps. A
        /// TimeSpan is returned as is. Otherwise a TimeSpan property named LocalTime is read
        /// through reflection. Otherwise the text is parsed. Any failure falls back to the local
        /// time of day.
        /// </summary>
        public TimeSpan HoraServer()
        {
            try
            {
                if (_dbContext == null)
                {
                    MyLogger.logger.Warning("HoraServer()::::: _dbContext p== null");
                    return DateTime.Now.TimeOfDay;
                }

                string query = "SELECT CURRENT_TIME FROM RDB$DATABASE";
                // Query catches its own errors and returns an empty table, so a failed query
                // reaches the fallback at the end without passing through the catch below.
                DataTable dt = Query(query);
                if (dt.Rows.Count > 0)
                {
                    object value = dt.Rows[0][0]; // <- acá llega el valor crudo de Firebird

                    // 🔹 Caso 1: ya es TimeSpan
                    if (value is TimeSpan ts)
                        return ts;

                    // 🔹 Caso 2: si no llega como TimeSpan, se busca la propiedad LocalTime
                    var type = value.GetType();
                    // Reflection is used so that a value type without TimeSpan can be handled
                    // without naming it; a DBNull value has no such property and its empty text
                    // fails to parse.
                    var localTimeProp = type.GetProperty("LocalTime");
                    if (localTimeProp != null && localTimeProp.PropertyType == typeof(TimeSpan))
                    {
                        return (TimeSpan)localTimeProp.GetValue(value);
                    }

                    // 🔹 Caso 3: si lo tratamos como string (menos elegante pero sirve)
                    if (TimeSpan.TryParse(value?.ToString(), out var parsed))
                        return parsed;

                    MyLogger.logger.Warning($"No se pudo convertir CURRENT_TIME a TimeSpan (tipo obtenido: {type.Name})");
                }
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "HoraServer()::::: ");
            }
            // Reached when there is no row, no conversion succeeded or an exception was caught.
            return DateTime.Now.TimeOfDay;
        }
        /// <summary>
        /// Incrementa el generador indicado y devuelve su nuevo valor
        /// </summary>
        /// <param name="Gen">Nombre del generador</param>
        /// <param name="i">Incremento</param>
        /// <returns>El nuevo valor del generador</returns>
        public int Gen_ID(string Gen, int i = 1)
        {
            // Builds "SELECT (GEN_ID(name, i)) FROM RDB$DATABASE"; a generator at 10 with i = 1
            // becomes 11 and 11 is returned. Through GetNumber, an error returns 0.
            return GetNumber($"SELECT (GEN_ID({Gen}, {i})) FROM RDB$DATABASE");
        }
        /// <summary>
        /// Devuelve el siguiente valor ascendente de un campo de una tabla
        /// </summary>
        /// <param name="sTabla">Tabla a buscar el registro</param>
        /// <param name="sCampo">Campo autoincremental</param>
        /// <returns></returns>
        public int Proximo(string sTabla, string sCampo)
        {
            // MAX of the column plus one. An empty table gives NULL, which GetNumber turns into 0,
            // so the result is 1. If MAX equals int.MaxValue, checked throws OverflowException,
            // and that exception is not caught here.
            return checked(GetNumber("SELECT MAX(" + sCampo + ") FROM " + sTabla) + 1);
        }
        /// <summary>
        /// Establece un generador en el valor indicado
        /// </summary>
        /// <param name="gen">Nombre del generador</param>
        /// <param name="i">Valor del generador</param>
        /// <returns></returns>
        public bool SetGenerator(string gen, int i)
        {
            // Runs SET GENERATOR through Execute, so it returns false on error instead of
            // throwing.
            return Execute($"SET GENERATOR {gen} TO {i}");
        }
        /// <summary>
        /// Crea el generador indicado
        /// </summary>
        /// <param name="Gen">Nombre del generador</param>
        /// <returns></returns>
        public bool CrearGenerador(string Gen)
        {
            // Returns Execute's result; creating a generator that already exists fails and gives
            // false.
            return Execute($"CREATE GENERATOR {Gen}");
        }
        /// <summary>
        /// Comprueba si existe el generador indicado
        /// </summary>
        /// <param name="g">Nombre del generador</param>
        /// <returns></returns>
        public bool ExisteGenerador(string g)
        {
            // Uses the shared parameter set, so "@p" stays there after the call and is sent with
            // later queries until cleared or replaced. The name is compared with UPPER on both
            // sides, so the match ignores case.
            AddParameter("@p", g);
            return (GetNumber("SELECT COUNT(*) FROM rdb$generators WHERE UPPER(rdb$generator_name)=UPPER(@p)") > 0);
        }
        /// <summary>
        /// Devuelve el tamaño de la base de datos
        /// </summary>
        /// <returns></returns>
        public decimal GetSize()
        {
            // Adds the declared lengths of all non-system domains used by table columns and
            // divides by 1048576 (bytes per MiB); this measures column definitions, not the
            // database file.
            return GetDecimal("SELECT SUM(F.rdb$Field_length)/1048576 AS dbsize FROM rdb$relation_fields RF JOIN rdb$fields F ON (F.rdb$Field_Name = RF.rdb$Field_Source) WHERE RF.rdb$Field_Source NOT LIKE 'RDB$%'");
        }
        /// <summary>
        /// Devuelve el nombre de la base de datos
        /// </summary>
        /// <returns>El nombre de la base de datos</returns>
        public string GetDBName()
        {
            // Reads the database description; an empty description (NULL) gives "".
            return GetString("SELECT rdb$description FROM rdb$database");
        }

        /// <summary>
        /// The caller owns the reader and must dispose it. Any error gives null and is not logged.
        /// </summary>
        public IDataReader GetReader(string sQuery)
        {
            try
            {
                var connection = _dbContext.Database.GetDbConnection();
                return connection.ExecuteReader(sQuery, _parameters, _transaction?.GetDbTransaction());
            }
            catch
            {
                return null;
            }
        }

        public void QueryFillSchema(string str, DataTable dt)
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }

        public string EjecutarScriptFromPath(string sPath)
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }

        public string EjecutarScriptFromString(string sSQL)
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }

        public Task<string> EjecutarScriptFromStringAsync(string sSQL)
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }
        public void BackWithScript(string sRUN, string sARG)
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }
        public void BackWithGBAK(string GBAK, bool Restore, string Source, string Destination, string User, string Pass)
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }
        public void BackUp(string BkpFile, string strBkp, string strRes, bool NoBorrar = false)
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }
        /// <summary>
        /// Borra la base de datos
        /// </summary>
        public void BorrarBase(string strConn)
        {
            // Drops the database named by the given string, not necessarily the one this instance
            // has open; exceptions reach the caller.
            FbConnection.DropDatabase(strConn);
        }
        public event BackupServiceOutputEventHandler BackupServiceOutput;

        public event RestoreServiceOutputEventHandler RestoreServiceOutput;

        public DataSet GetSchema()
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }

        public DataSet GetSchemaXML()
        {
            throw new NotImplementedException("Lleva fb-authentication-plugins-1.4.0");
        }

        /// <summary>
        /// Maps a Firebird type name to a .NET type name by exact, case-sensitive match; for
        /// example "BIGINT" gives "Int64", while "bigint" or any unlisted name gives "Object".
        /// </summary>
        public string ConvierteTiposFB(string dbType) => dbType switch
        {
            "VARCHAR" => "String",
            "CHAR" => "String",
            "INTEGER" => "int",
            "DOUBLE PRECISION" => "double",
            "TIMESTAMP" => "DateTime",
            "BIGINT" => "Int64",
            "SMALLINT" => "int",
            "BLOB SUB_TYPE TEXT" => "string",
            "BLOB SUB_TYPE 0" => "byte[]",
            "NUMERIC" => "decimal",
            "DECIMAL" => "decimal",
            "DATE" => "DateTime",
            "TIME" => "TimeSpan",
            "GUID" => "Guid",
            _ => "Object"
        };
        #endregion

        /* INICIO IObserver Members */
        public void UpdateState(ISubject sender)
        {
            // Called by the observed subject when it reports a lost connection; it only records
            // the flag and logs.
            _cnPerdida = true;
            MyLogger.logger.Warning("Conexión perdida en DataProvider_Estandar");
        }
        /* FIN IObserver Members */

        #region IDisposable
        protected virtual void Dispose(bool disposing)
        {
            // Runs once, guarded by _disposedValue. The transaction is disposed without Commit, so
            // pending work is not committed here. The context, which owns the connection, is
            // disposed after it.
            if (!_disposedValue)
            {
                if (disposing)
                {
                    _transaction?.Dispose();
                    _dbContext?.Dispose();
                    _parameters.Clear();
                    MyLogger.logger.Debug("SQLFBDbContextLite disposed");
                }

                _disposedValue = true;
            }
        }

        /// <summary>
        /// Disposes the managed resources and tells the garbage collector that no finalizer call is
        /// needed.
        /// </summary>
        public void Dispose()
        {
            Dispose(disposing: true);
            GC.SuppressFinalize(this);
        }
        #endregion
    }
}
