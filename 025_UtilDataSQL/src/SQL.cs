using System;
using System.ComponentModel;
using System.Data;
using System.Data.SqlTypes;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using Comunes;
using FirebirdSql.Data.FirebirdClient;
using FirebirdSql.Data.Isql;
using FirebirdSql.Data.Services;
using Serilog;
using Comunes.PatronObservador;
using System.Collections.Generic;
using Resources;

namespace UtilData.SQL
{
    /// <summary>
    /// Each instance holds one connection, one command and one adapter, and every call reuses them.
    /// Parameters added to the command stay on it for every later statement until
    /// ClearAllParameters removes them.
    /// </summary>
    public class SQL : IDisposable, Comunes.PatronObservador.IObserver, ISQL
    {
     
        /// <summary>
        /// These are shared by every instance in the process and are changed only inside AbrirCn
        /// and CerrarCn, using Interlocked. Connections opened in any other way are not counted.
        /// </summary>
        private static int conexionesAbiertas;
        private static long aperturasTotales;
        private static long cierresTotales;

        private string DefaultConnectionString;
        private FbConnection cn;
        private FbCommand cmd;
        private FbDataAdapter da;
        private FbConnectionStringBuilder sb;
        private bool disposedValue;

        /// <summary>
        /// Conteo estático de conexiones que este proceso mantiene
        /// abiertas contra Firebird en este momento (en vivo).
        /// Cada SQL incrementa al abrirse el establecimiento real
        /// de cn y decremente al cerrarse (direct o pool-return).
        /// Si crece sin parar con el tiempo → leak; si queda en
        /// un valor bajo y estable, el código liberó las conexiones.
        /// </summary>
        public static int ConexionesAbiertasProceso => conexionesAbiertas;

        /// <summary>
        /// Total acumulado de aperturas reales desde que arrancó
        /// este proceso. Nunca decrementa. Útil para distinguir
        /// "abrey cierra" (churn, aperturasTotales crece mucho
        /// mientras ConexionesAbiertasProceso se queda baja) de
        /// "abre sin cerrar" (leak clásico).
        /// </summary>
        public static long AperturasTotales => Interlocked.Read(ref aperturasTotales);

        /// <summary>
        /// Total acumulado de cierres de conexión desde que arrancó
        /// este proceso. Combinado con AperturasTotales permite
        /// calcular balance: aperturas − cierres debería siempre ser
        /// igual a ConexionesAbiertasProceso — cualquier diferencia
        /// indica drift (bug en el conteo).
        /// </summary>
        public static long CierresTotales => Interlocked.Read(ref cierresTotales);

        /// <summary>
        /// This is static, so it switches every instance at once. It takes effect only on instances
        /// whose ConPool is true.
        /// </summary>
        public static bool ModoConexionEfimera { get; set; } = false;
        public static int EfimeraMaxPoolSize { get; set; } = 10;
        public static int EfimeraConnectionLifeTime { get; set; } = 30;

        #region "Control de conexiones: modo pool vs efímera"
        /// <summary>
        /// Indica si esta instancia de SQL está en modo efímera con
        /// pooling activado. En ese modo, cada AbrirCn/Execute/Query/etc.
        /// toma una conexión del pool y la devuelve al final.
        /// </summary>
        private bool ConexionEfimeraActiva => ModoConexionEfimera && ConPool;

        /// <summary>
        /// Abre cn si está cerrada. Incrementa el conteo global de
        /// aperturas. Idempotente.
        /// </summary>
        private void AbrirCn()
        {
            // Only a Closed connection is opened, so repeated calls never count twice. The
            // counters are incremented after Open, so an Open that throws leaves them unchanged.
            if (cn.State == ConnectionState.Closed)
            {
                cn.Open();
                Interlocked.Increment(ref conexionesAbiertas);
                Interlocked.Increment(ref aperturasTotales);
            }
        }

        /// <summary>
        /// Cierra cn si está abierta.
        /// Decrementa el conteo global si efectivamente cerró.
        /// Idempotente.
        /// </summary>
        private void CerrarCn()
        {
            // Every state other than Closed is closed and counted as a close. Close runs before
            // the counters change, so a Close that throws leaves them as they were.
            if (cn.State != ConnectionState.Closed)
            {
                cn.Close();
                Interlocked.Decrement(ref conexionesAbiertas);
                Interlocked.Increment(ref cierresTotales);
            }
        }

        /// <summary>
        /// Garantiza que cn esté abierta antes de ejecutar un comando
        /// en modo efímera. Si la cadena de conexión está vacía no hace nada.
        /// </summary>
        private void AsegurarConexionAbierta()
        {
            // Nothing is opened while no connection string has been set yet, because Open would
            // fail. That happens before GetConnectionString and AbrirConexion have run.
            if (ConexionEfimeraActiva && cn.State == ConnectionState.Closed
                && !string.IsNullOrEmpty(cn.ConnectionString))
            {
                AbrirCn();
            }
        }

        /// <summary>
        /// Al final de una operación, si la conexión es efímera (modo efímera)
        /// y NO hay transacción activa, la devuelve al pool. Idempotente.
        /// </summary>
        private void LiberarCnSiEfimera()
        {
            // While a transaction is open, the connection stays open, because the transaction
            // belongs to this connection. FinTransaccion and RollbackTransaccion clear
            // cmd.Transaction first so that this release can then happen.
            if (ConexionEfimeraActiva && cmd.Transaction == null)
            {
                CerrarCn();
            }
        }
        #endregion

        /// <summary>
        /// Set to true by UpdateState from the observer. The next synchronous Execute,
        /// ExecuteScalar, ExecuteScalarAsync or Query reconnects before running, and a successful
        /// run sets it back to false.
        /// </summary>
        private bool CnPerdida = false;
        #region "Para las DLL de conexión, backup y restore"
        private bool ConPool { get; set; } = true;
        private int ConnectionTimeout { get; set; } = 15;
        private int MinPoolSize { get; set; } = 1;
        private int MaxPoolSize { get; set; } = 60;
        private int ConnectionLifeTime { get; set; } = 15;
        private bool SinNotify { get; set; } = false;
        private bool CancelarHilo { get; set; }
        private int Orden { get; set; }
        private BackgroundWorker Worker { get; set; }
        private DoWorkEventArgs WEvent { get; set; }
        public bool Compress { get; set; } = false;
        #endregion

        #region "Para Backup y Restore"
        private string LastErrorBackupOutput { get; set; } = StringTable.TXT168();
        private string LastErrorRestoreOutput { get; set; } = StringTable.TXT168();
        private string LastBackupOutput { get; set; } = StringTable.TXT168();
        private string LastRestoreOutput { get; set; } = StringTable.TXT168();
        #endregion

        #region "Public Methods"
        public SQL()
        {
            cn = new FbConnection();
            cmd = new FbCommand
            {
                Connection = cn
            };
            da = new FbDataAdapter();
            sb = new FbConnectionStringBuilder();
        }

        public FbConnection connection
        {
            get { return this.cn; }
        }

        public FbCommand command
        {
            get { return cmd; }
        }

        /// <summary>
        /// Page size 8192, forced writes on, and an existing file is not overwritten.
        /// </summary>
        public void CrearBase(string strCon)
        {
            FbConnection.CreateDatabase(strCon, 8192, true, false);
        }



        // Default : "SYSDBA", "YOUR_PASSWORD", 3050, "ISO8859_1", false
        public string GetConnectionString(string sServer, string sBase, string sUser = "SYSDBA", string sPass = "YOUR_PASSWORD", int sPort = 3050, string sChar = "ISO8859_1", bool Embebido = false)
        {
            // The builder is reused, but every call sets each of these keys, so the result depends
            // only on this call's arguments and the current pool settings.
            sb.DataSource = sServer;
            sb.Database = sBase;
            sb.UserID = sUser;
            sb.Password = sPass;
            sb.Port = sPort;
            sb.Charset = sChar;

            // The pool settings are copied here. Changing them later has no effect until this
            // method is called again and the connection is reopened.
            sb.Pooling = ConPool;
            sb.ConnectionTimeout = ConnectionTimeout; // En segundos que espera la aplication antes de dar error (0=sin TimeOut; por defecto=15 seg.)
            sb.MinPoolSize = MinPoolSize;
            sb.MaxPoolSize = MaxPoolSize;
            sb.ConnectionLifeTime = ConnectionLifeTime; // En segundos de vida de la conexión

            // Para comprimir network packets. Debe usarse en las dos puntas.
            sb.Compression = Compress;
            sb.WireCrypt = FbWireCrypt.Enabled; // Cifrado: Disabled, Enabled, Required
            if (Embebido)
            {
                // An embedded server has no host, so the data source is cleared and Database is
                // used as a local path.
                sb.DataSource = null;
                sb.ServerType = FbServerType.Embedded;
            }
            else
            {
                sb.ServerType = FbServerType.Default;
            }
            // Stored so that AbrirConexion with no argument, RecuperarConexion and ProbarConexion
            // all reuse it.
            DefaultConnectionString = sb.ConnectionString.ToString();
            return DefaultConnectionString;
        }

        // Ejecuta un script leído de fichero
        public string EjecutarScriptFromPath(string sPath)
        {
            try
            {
                // The batch runs directly on cn, outside AbrirCn, so the counters are not touched.
                // Errors come back as the message text, and success returns TXT2.
                FbScript script = FbScript.LoadFromFile(sPath);
                script.Parse();
                var batch = new FbBatchExecution(cn);
                batch.AppendSqlStatements(script);
                batch.Execute(true);
                return StringTable.TXT2();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        // Ejecuta un script pasado como texto
        public string EjecutarScriptFromString(string sSQL)
        {
            try
            {
                var script = new FbScript(sSQL);
                script.Parse();
                var batch = new FbBatchExecution(cn);
                batch.AppendSqlStatements(script);
                batch.Execute(true);
                return StringTable.TXT2();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        public async Task<string> EjecutarScriptFromStringAsync(string sSQL)
        {
            try
            {
                var script = new FbScript(sSQL);
                script.Parse();
                var batch = new FbBatchExecution(cn);
                batch.AppendSqlStatements(script);
                // false is passed for autoCommit here, unlike the synchronous versions, which pass
                // true.
                await batch.ExecuteAsync(false);
                return StringTable.TXT2();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        // Apertura con conexión por parámetro
        public void AbrirConexion(string strConn = "")
        {
            try
            {
                // The connection is closed first because the connection string cannot be changed
                // while it is open. Closing through CerrarCn also keeps the counters balanced.
                CerrarCn();
                if (string.IsNullOrEmpty(strConn))
                {
                    cn.ConnectionString = DefaultConnectionString;
                }
                else
                {
                    cn.ConnectionString = strConn;
                    // An explicit string becomes the default, which RecuperarConexion and
                    // ProbarConexion then use.
                    DefaultConnectionString = strConn;
                }
                AbrirCn();
                
                // Si estamos en modo efímera, libera cn tras abrirla
                LiberarCnSiEfimera();
            }
            catch (Exception ex)
            {
                // Failures are logged. Only those that look like connection failures are raised,
                // and that always throws; all others return normally, leaving cn closed.
                Comunes.MyLogger.logger.Error(ex, StringTable.TXT176(), cn.Database);
                if (ex.Message.Contains(StringTable.TXT177()) | ex.Message.Contains(StringTable.TXT178())
                    | ex.GetType().ToString().Contains(StringTable.TXT179()) | ex.GetType().ToString().Contains(StringTable.TXT180()))
                {
                    RaiseConexionException();
                }
            }
        }

        /// <summary> Cierre de conexión </summary>
        public void CerrarConexion()
        {
            CerrarCn();
        }

        // Obtiene tamaño de la base de datos
        public decimal GetSize()
        {
            string str = StringTable.TXT188();
            return GetDecimal(str);
        }

        /// <summary> Obtiene el nombre de la BD en uso </summary>
        public string GetDBName()
        {
            string str = StringTable.TXT195();
            return GetString(str);
        }

        /// <summary>
        /// Método para borrar todas las colecciones (Pool). Al borrar pool se desconectan todas las conexiones.
        /// </summary>
        public void BorrarPool()
        {
            // Closes the idle connections in every pool in the process, not just this instance's.
            // The counters here are not changed.
            FirebirdSql.Data.FirebirdClient.FbConnection.ClearAllPools();
        }

        public void ClearAllParameters()
        {
            cmd.Parameters.Clear();
        }

        /// <summary> Marca de los parámetros con nombre del cliente de Firebird. </summary>
        public string ParamPrefix() => "@";

        public string GP() => ParamPrefix();

        // Lista de parámetros preparada
        public string ObtenerParametrosComoString()
        {
            var lista = new List<string>();
            foreach (FbParameter cp in cmd.Parameters)
            {
                lista.Add(string.Format(StringTable.TXT214(), cp.ParameterName, cp.Value));
            }
            return string.Join(StringTable.TXT1(), lista);
        }

        /// <summary>
        /// A parameter with the same name is replaced rather than duplicated. A null value is sent
        /// as DBNull, and the charset is always ISO8859_1, the same as the default charset in
        /// GetConnectionString.
        /// </summary>
        public void AddParameter<T>(string name, T value, Type tipo = null)
        {
            if (cmd.Parameters.Contains(name))
            {
                cmd.Parameters.Remove(cmd.Parameters[name]);
            }

            FbParameter nuevo;
            nuevo = cmd.Parameters.Add(name, value is not null ? (object)value : DBNull.Value);
            nuevo.Charset = FbCharset.Iso8859_1;
        }

        /// <summary>
        /// The TXT216 prefix is added unless the key already contains it, so keys written with or
        /// without it end up with the same parameter name. A value whose text ends with TXT215 is
        /// sent as a date formatted as text.
        /// </summary>
        public void ImportParameters(Dictionary<string, object> cp)
        {
            foreach (KeyValuePair<string, Object> p in cp)
            {
                if (p.Value != null && p.Value.ToString().EndsWith(StringTable.TXT215()))
                {
                    // Se guarda el valor como fecha en texto
                    AddParameter((p.Key.Contains(StringTable.TXT216()) ? StringTable.TXT168() : StringTable.TXT216()) + p.Key, FuncionesComunes.NNDate(p.Value).ToString(StringTable.TXT218()));
                }
                else
                {
                    AddParameter((p.Key.Contains(StringTable.TXT216()) ? StringTable.TXT168() : StringTable.TXT216()) + p.Key, p.Value);
                }
            }
        }
        #endregion

        #region "Transacciones"
        public void InicioTransaccion()
        {
            // Opens through AbrirCn even in ephemeral mode. A call made while a transaction is
            // already active reuses that transaction.
            AbrirCn();
            if (!HayTransaccionActiva())
            {
                // Se abre nueva transacción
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
            // Cleared on every call, even when no transaction was active, so that the release
            // below is never blocked by a stale reference.
            cmd.Transaction = null;
            // Puede ser se necesario liberar la conexión anticipadamente 
            LiberarCnSiEfimera();
        }

        public void RollbackTransaccion()
        {
            if (HayTransaccionActiva())
            {
                cmd.Transaction.Rollback();
            }
            cmd.Transaction = null;
            // Puede ser se necesario liberar la conexión anticipadamente 
            LiberarCnSiEfimera();
        }

        public bool HayTransaccionActiva()
        {
            return cmd.Transaction != null;
        }
        #endregion

        #region "Ejecución de conexiones con try-catch"

        /// <summary>
        /// Ejecutar sin Query. No detiene trasa de ejecución si hay error. <para/>
        /// True=Parar la ejecución ante un error.
        /// </summary>
        public bool Execute(string str, bool NoParar)
        {
            string strErr = StringTable.TXT168();
            return Execute(str, NoParar, ref strErr);
        }

        /// <summary>
        /// Ejecutar sin Query.
        /// </summary>
        public bool Execute(string str)
        {
            string strErr = StringTable.TXT168();
            return Execute(str, false, ref strErr);
        }

        /// <summary>
        /// Ejecutar sin Query utilizando la Transacción. True=Parar la ejecución ante un error.
        /// </summary>
        public bool Execute(string str, bool NoParar, ref string strErr)
        {
            try
            {
                // A lost connection flagged through UpdateState is rebuilt before anything else.
                // This replaces cn and cmd, so it must run before AsegurarConexionAbierta and
                // before CommandText is set.
                if (CnPerdida)
                {
                    RecuperarConexion();
                }

                AsegurarConexionAbierta();
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                cmd.ExecuteNonQuery();
                CnPerdida = false;
                return true;
            }
            catch (FbException fbex)
            {
                FuncionesComunes.WriteLog(fbex, StringTable.TXT167() + str);
                strErr = fbex.Message;

                //== Motivos de perdida de conexión con la BD
                if (fbex.ErrorCode == 335544721 || fbex.ErrorCode == 335544726)
                {
                    RaiseConexionException(ref strErr);
                }
                else
                {
                    ProcesarExcepcionesFirebird(fbex, ref strErr);
                }

                return false;
            }
            catch (Exception ex)
            {
                strErr = ex.Message;

                // Other exceptions throw only when they look like connection failures. All the
                // rest return false, with the message in strErr.
                if (ex.Message.Contains(StringTable.TXT177()) | ex.GetType().ToString().Contains(StringTable.TXT179()))
                {
                    RaiseConexionException();
                }

                return false;
            }
            finally
            {
                // Runs on success and on every exception path, so in ephemeral mode the connection
                // goes back to the pool even when the method throws.
                LiberarCnSiEfimera();
            }
        }

        /// <summary> Ejecutar una sentencia DML sin Query. </summary>
        public bool ExecuteDMLNonQuery(string str) => Execute(str);

        /// <summary>
        /// Ejecuta una consulta y devuelve las filas afectadas. Devuelve 0 en caso de excepción.
        /// </summary>
        public int ExecuteWithRowsAffected(string str, ref string strErr)
        {
            // Every exception becomes 0 with the message in strErr. Since 0 is also a valid row
            // count, callers must check strErr.
            try
            {
                if (CnPerdida)
                {
                    RecuperarConexion();
                }

                AsegurarConexionAbierta();
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                int filasAfectadas = cmd.ExecuteNonQuery();
                CnPerdida = false;
                return filasAfectadas;
            }
            catch (Exception ex)
            {
                strErr = ex.Message;
                return 0;
            }
            finally
            {
                LiberarCnSiEfimera();
            }
        }

        /// <summary>
        /// Returns TXT2 on success, the same value the script methods return. On failure it returns
        /// the exception message.
        /// </summary>
        public async Task<string> ExecuteAsync(string str)
        {
            try
            {
                AsegurarConexionAbierta();
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                await cmd.ExecuteNonQueryAsync();
                return StringTable.TXT2(); // Sin error
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteLog(ex, StringTable.TXT167() + str);
                return ex.Message; // Con error
            }
            finally
            {
                LiberarCnSiEfimera();
            }
        }




        // Procesar excepciones detectadas en execute
        private void ProcesarExcepcionesFirebird(FbException ex, ref string strErr)
        {
            // The checks run in order and a later match overwrites strErr. The method always
            // throws, with the original FbException as the inner exception.
            strErr = StringTable.TXT181() + ex.Message;

            if (ex.Message.Contains(StringTable.TXT202()))
            {
                strErr = StringTable.TXT221();
            }

            if (ex.Message.Contains(StringTable.TXT212()))
            {
                strErr = StringTable.TXT223() + ex.Message + StringTable.TXT154();
            }

            if (ex.Message.Contains(StringTable.TXT217()) && ex.Message.Contains(StringTable.TXT165()))
            {
                // Takes the text between the first period and the next comma. For the message
                // "a.b,c" it keeps "b". The message must contain a period for the index 1 to
                // exist.
                strErr = StringTable.TXT203() + ex.Message.Split('.')[1].Split(',')[0] + StringTable.TXT238();
            }

            throw new Exception(strErr, ex);
        }
        #endregion

        #region "Ejecuciones devolviendo ExecuteScalar"
        /// <summary> Ejecutar con Query. No detiene trasa de ejecución si hay error. <para/>
        /// True=Parar la ejecución ante un error. </summary>
        public object ExecuteScalar(string str, bool NoParar)
        {
            string strErr = StringTable.TXT168();
            return ExecuteScalar(str, NoParar, ref strErr);
        }

        /// <summary> Ejecutar con Query. </summary>
        public object ExecuteScalar(string str)
        {
            string strErr = StringTable.TXT168();
            return ExecuteScalar(str, false, ref strErr);
        }

        /// <summary> Ejecutar con Query. True=Parar la ejecución ante un error.</summary>
        public object ExecuteScalar(string str, bool NoParar, ref string strErr)
        {
            // When NoParar is true, Firebird errors are logged and null is returned. When it is
            // false, they are thrown. A null result can also mean the query returned no row, so
            // strErr is what tells the two apart.
            try
            {
                if (CnPerdida)
                {
                    RecuperarConexion();
                }

                AsegurarConexionAbierta();
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                object j = cmd.ExecuteScalar();
                CnPerdida = false;
                return j;
            }
            catch (FbException fbex)
            {
                FuncionesComunes.WriteLog(fbex, StringTable.TXT167() + str);
                strErr = fbex.Message;

                if (!NoParar)
                {
                    // Motivos de perdida de conexion con la BD
                    if (fbex.ErrorCode == 335544721 || fbex.ErrorCode == 335544726)
                    {
                        RaiseConexionException(ref strErr);
                    }
                    else
                    {
                        throw fbex;
                    }
                }

                return null;
            }
            catch (Exception ex)
            {
                if (ex.Message.Contains(StringTable.TXT177()) | ex.GetType().ToString().Contains(StringTable.TXT179()))
                {
                    RaiseConexionException();
                    return null;
                }
                else
                {
                    return null;
                }
            }
            finally
            {
                LiberarCnSiEfimera();
            }
        }

        /// <summary>
        /// Firebird errors are logged and give null; they are never thrown.
        /// </summary>
        public async Task<object> ExecuteScalarAsync(string str)
        {
            try
            {
                if (CnPerdida)
                {
                    RecuperarConexion();
                }

                AsegurarConexionAbierta();
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                object j = await cmd.ExecuteScalarAsync();
                CnPerdida = false;
                return j;
            }
            catch (FbException ex)
            {
                FuncionesComunes.WriteLog(ex, StringTable.TXT167() + str);
                return null;
            }
            catch (Exception ex)
            {
                if (ex.Message.Contains(StringTable.TXT177()) | ex.GetType().ToString().Contains(StringTable.TXT179()))
                {
                    RaiseConexionException();
                    return null;
                }
                else
                {
                    return null;
                }
            }
            finally
            {
                LiberarCnSiEfimera();
            }
        }
        #endregion

        #region "Ejecución de Query y Conexiones de Datos"
        #region "Ejecución con Query"
        /// <summary>
        /// Ejecuta una consulta con clausula Query. No detiene ejecución ante cualquier error. 
        /// </summary>
        public void Query(string str, DataTable dt, bool NoParar)
        {
            string strErr = StringTable.TXT168();
            Query(str, dt, NoParar, ref strErr);
        }
        /// <summary>
        /// Ejecuta una consulta con clausula Query. Detiene ejecución ante cualquier error. 
        /// </summary>
        public void Query(string str, DataTable dt)
        {
            string strErr = StringTable.TXT168();
            Query(str, dt, false, ref strErr);
        }
        /// <summary>
        /// Ejecuta una consulta con clausula Query. Imprime error y sale de la ejecución. <para/>
        /// True=Parar la ejecución ante un error.
        /// </summary>
        public void Query(string str, DataTable dt, bool NoParar, ref string strErr)
        {
            try
            {
                if (dt is null)
                {
                    dt = new DataTable();
                }
                else
                {
                    // Clear removes the rows but keeps the columns, so Fill adds rows to the
                    // existing schema.
                    dt.Clear();
                }

                if (CnPerdida)
                {
                    RecuperarConexion();
                }

                AsegurarConexionAbierta();
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                // The adapter fills from the shared command, with whatever parameters it currently
                // holds.
                da.SelectCommand = cmd;
                da.Fill(dt);
                CnPerdida = false;
            }
            catch (FbException fbex)
            {
                FuncionesComunes.WriteLog(fbex, StringTable.TXT167() + str);
                dt = null;
                strErr = fbex.Message;

                if (!NoParar)
                {
                    // Motivos de perdida de conexión con la BD
                    if (fbex.ErrorCode == 335544721 || fbex.ErrorCode == 335544726)
                    {
                        RaiseConexionException(ref strErr);
                    }
                    else
                    {
                        throw fbex;
                    }
                }
            }
            catch (Exception ex)
            {
                if (ex.Message.Contains(StringTable.TXT177()) | ex.GetType().ToString().Contains(StringTable.TXT179()))
                {
                    RaiseConexionException();
                }
            }
            finally
            {
                LiberarCnSiEfimera();
            }
        }

        private void RaiseConexionException()
        {
            string strErr = StringTable.TXT168();
            RaiseConexionException(ref strErr);
        }


        /// <summary>
        /// Always throws. The observers are notified first, unless SinNotify is set, and strErr is
        /// replaced with TXT196 before the throw.
        /// </summary>
        private void RaiseConexionException(ref string strErr)
        {
            // Enviar notificación vía patrón observador externo.
            if (!SinNotify)
            {
                Subject.Instance.Notify();
            }

            strErr = StringTable.TXT196();
            throw new Exception(strErr) { Source = StringTable.TXT164() };
        }



        /// <summary> Actualizar estado de la conx </summary>
        public void UpdateState(ISubject sender)
        {
            CnPerdida = true;
        }
        #endregion

        // Fuerza la reconexión.
        private bool RecuperarConexion()
        {
            // Rebuilds the connection, command and adapter from DefaultConnectionString. Closing
            // the old connection may fail when it is already broken, so that error is ignored. The
            // new connection is opened at once, and in ephemeral mode the caller's finally block
            // returns it to the pool. Only parameter names and values are copied to the new
            // command, so other parameter settings such as the charset AddParameter sets are not
            // carried over. The new command also has no transaction, so a transaction begun on the
            // old command is no longer used by later commands. The return value is always false.
            try
            {
                CerrarCn();
            }
            catch
            {
            }

            cn = new FbConnection() { ConnectionString = DefaultConnectionString };
            AbrirCn();
            // The parameters are captured before cmd is replaced, because the new command starts
            // with an empty collection.
            var parametros = cmd.Parameters;
            cmd = new FbCommand();

            if (parametros.Count > 0)
            {
                foreach (FbParameter p in parametros)
                {
                    cmd.Parameters.Add(p.ParameterName, p.Value);
                }
            }

            cmd.Connection = cn;
            da = new FbDataAdapter();
            return false;
        }
        #endregion

        #region "Métodos para Recoger Resultados de la Ejecución"
        /// <summary>
        /// Devuelve primera columna, primera fila de un QueryScalar transformada en número.  True=Parar la ejecución ante un error.
        /// </summary>
        public int GetNumber(string str, bool NoParar)
        {
            string strErr = StringTable.TXT168();
            return GetNumber(str, NoParar, ref strErr);
        }

        /// <summary>
        /// Devuelve primera columna, primera fila de un QueryScalar transformada en número.
        /// </summary>
        public int GetNumber(string str)
        {
            string strErr = StringTable.TXT168();
            return GetNumber(str, false, ref strErr);
        }

        /// <summary>
        ///  True=Parar la ejecución ante un error.
        /// </summary>
        public int GetNumber(string str, bool NoParar, ref string strErr)
        {
            return FuncionesComunes.NNInt32(ExecuteScalar(str, NoParar, ref strErr));
        }

        public byte[] GetBytes(string str)
        {
            return FuncionesComunes.NNByte(ExecuteScalar(str));
        }

        public async Task<byte[]> GetBytesAsync(string str)
        {
            return FuncionesComunes.NNByte(await ExecuteScalarAsync(str));
        }

        /// <summary>
        /// Devuelve primera columna, primera fila de un QueryScalar transformada en decimal. True=Parar la ejecución ante un error.
        /// </summary>
        public decimal GetDecimal(string str, bool NoParar)
        {
            string strErr = StringTable.TXT168();
            return GetDecimal(str, NoParar, ref strErr);
        }

        /// <summary>
        /// Devuelve primera columna, primera fila de un QueryScalar transformada en decimal.
        /// </summary>
        public decimal GetDecimal(string str)
        {
            string strErr = StringTable.TXT168();
            return GetDecimal(str, false, ref strErr);
        }

        /// <summary>
        ///  True=Parar la ejecución ante un error.
        /// </summary>
        public decimal GetDecimal(string str, bool NoParar, ref string strErr)
        {
            return FuncionesComunes.NNDecimal(ExecuteScalar(str, NoParar, ref strErr));
        }

        /// <summary>
        /// Devuelve primera columna, primera fila de un QueryScalar transformada en texto. True=Parar la ejecución ante un error.
        /// </summary>
        public string GetString(string str, bool NoParar)
        {
            string strErr = StringTable.TXT168();
            return GetString(str, NoParar, ref strErr);
        }

        /// <summary>
        /// Devuelve primera columna, primera fila de un QueryScalar transformada en texto.
        /// </summary>
        public string GetString(string str)
        {
            string strErr = StringTable.TXT168();
            return GetString(str, false, ref strErr);
        }

        /// <summary>
        /// True=Parar la ejecución ante un error.
        /// </summary>
        public string GetString(string str, bool NoParar, ref string strErr)
        {
            return FuncionesComunes.NNString(ExecuteScalar(str, NoParar, ref strErr));
        }

        /// <summary>
        /// Devuelve primera columna, primera fila de un QueryScalar transformada en fecha. True=Parar la ejecución ante un error.
        /// </summary>
        public DateTime GetDate(string str, bool NoParar)
        {
            string strErr = StringTable.TXT168();
            return GetDate(str, NoParar, ref strErr);
        }

        /// <summary>
        /// Devuelve primera columna, primera fila de un QueryScalar transformada en fecha.
        /// </summary>
        public DateTime GetDate(string str)
        {
            string strErr = StringTable.TXT168();
            return GetDate(str, false, ref strErr);
        }

        /// <summary>
        /// True=Parar la ejecución ante un error.
        /// </summary>
        public DateTime GetDate(string str, bool NoParar, ref string strErr)
        {
            return FuncionesComunes.NNDateTime(ExecuteScalar(str, NoParar, ref strErr));
        }
        #endregion

        #region "Métodos Úitiles"
        /// <summary>
        /// Devuelve la hora de la BBDD.
        /// </summary>
        public TimeSpan HoraServer()
        {
            // Any failure, including an empty result, falls back to the local time from
            // FuncionesComunes.Now.
            TimeSpan ts;
            try
            {
                // La parte de la hora se convierte a TimeSpan
                DataTable dt = new();
                Query(StringTable.TXT231(), dt);
                ts = FuncionesComunes.NNTimeSpan(dt.Rows[0][StringTable.TXT232()]);
                dt = null;
            }
            catch (Exception)
            {
                // No se ha podido conectar a la BBDD
                ts = FuncionesComunes.Now().TimeOfDay;
            }

            return ts;
        }

        /// <summary>
        /// Devuelve el día de la BBDD. 
        /// </summary>
        public DateTime FechaServer()
        {
            // Any failure, including an empty result, falls back to the local date from
            // FuncionesComunes.Now.
            DateTime d;
            try
            {
                var dt = new DataTable();
                Query(StringTable.TXT234(), dt);
                d = FuncionesComunes.NNDateTime(dt.Rows[0][StringTable.TXT240()].ToString());
                dt = null;
            }
            catch (Exception)
            {
                // No se ha podido conectar a la BBDD
                d = FuncionesComunes.Now();
            }

            return d;
        }

        /// <summary>
        /// Reads only the column schema, with no rows.
        /// </summary>
        public void QueryFillSchema(string str, DataTable dt)
        {
            try
            {
                AsegurarConexionAbierta();
                cmd.Connection = cn;
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = str;
                da.SelectCommand = cmd;
                if (dt is null)
                {
                    dt = new DataTable();
                }
                else
                {
                    dt.Clear();
                }

                da.FillSchema(dt, SchemaType.Source);
            }
            finally
            {
                LiberarCnSiEfimera();
            }
        }

        /// <summary>
        /// The reader needs the connection open, so it is not released here, even in ephemeral
        /// mode. The reader is created without CommandBehavior.CloseConnection, so closing it
        /// leaves cn open. Any error returns null.
        /// </summary>
        public IDataReader GetReader(string sQuery)
        {
            try
            {
                AsegurarConexionAbierta();
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = sQuery;
                return cmd.ExecuteReader();
            }
            catch (Exception)
            {
                return null;
            }
        }



        /// <summary>
        /// Genera Generador
        /// </summary>
        /// <param name="Gen">Nombre del generado</param>
        /// <param name="i">Iteración</param>
        /// <returns></returns>
        public int Gen_ID(string Gen, int i = 1)
        {
            // The name and i are placed into the statement text as they are, not as parameters.
            return GetNumber(StringTable.TXT241() + Gen + StringTable.TXT1() + i.ToString() + StringTable.TXT242());
        }

        /// <summary>
        /// Hacer Max(campo)+1
        /// </summary>
        /// <param name="sTabla">Nombre de la tabla</param>
        /// <param name="sCampo">Nombre del campo</param>
        /// <returns></returns>
        public int Proximo(string sTabla, string sCampo)
        {
            // checked makes a maximum of int.MaxValue throw OverflowException instead of wrapping
            // to int.MinValue. For a maximum of 41, the result is 42.
            return checked(GetNumber(StringTable.TXT243() + sCampo + StringTable.TXT244() + sTabla) + 1);
        }
        public bool SetGenerator(string gen, int i)
        {
            string sql = StringTable.TXT245() + gen + StringTable.TXT246() + i.ToString() + StringTable.TXT247();
            return Execute(sql);
        }

        public bool CrearGenerador(string Gen)
        {
            return Execute(StringTable.TXT248() + Gen);
        }

        /// <summary>
        /// The parameter stays on the command after this call, so later statements carry it too.
        /// </summary>
        public bool ExisteGenerador(string g)
        {
            string qry = StringTable.TXT249();
            AddParameter(StringTable.TXT250(), g);
            return GetNumber(qry) > 0;
        }
        #endregion

        #region "Prueba de Conexión"
        //El True indica que ha podido conectar. El False que hay fallo de conexión.
        public bool ProbarConexion(string strConn = "")
        {
            // Uses its own connection, which the process counters do not track. Any exception
            // means false.
            if (string.IsNullOrEmpty(strConn))
            {
                strConn = DefaultConnectionString;
            }

            var cnTmp = new FbConnection(strConn);
            bool b;
            try
            {
                cnTmp.Open();
                b = cnTmp.State == ConnectionState.Open;
                cnTmp.Close();
            }
            catch (FbException)
            {
                b = false;
            }
            catch (Exception)
            {
                b = false; // Ha saltado una excepción pero no es de tipo FbException
            }

            return b;
        }
        #endregion

        #region "Backup y Restore"
        private FbBackup _FbBack;
        private FbRestore _FbRest;
        private volatile bool BackupCorrecto;

        private FbBackup FbBack
        {
            get { return _FbBack; }
            // The handler is detached from the old instance before the new one is stored, so
            // handlers never pile up. Setting null detaches it.
            set
            {
                if (_FbBack != null)
                {
                    _FbBack.ServiceOutput -= FbBack_ServiceOutput;
                }
                _FbBack = value;
                if (value != null)
                {
                    _FbBack.ServiceOutput += FbBack_ServiceOutput;
                }
            }
        }

        private FbRestore FbRest
        {
            get { return _FbRest; }
            set
            {
                if (_FbRest != null)
                {
                    _FbRest.ServiceOutput -= FbRest_ServiceOutput;
                }
                _FbRest = value;
                if (value != null)
                {
                    _FbRest.ServiceOutput += FbRest_ServiceOutput;
                }
            }
        }

        public event BackupServiceOutputEventHandler BackupServiceOutput;
        public event RestoreServiceOutputEventHandler RestoreServiceOutput;
        /// <summary>
        /// Raised while FbBack.Execute runs, so it runs on the thread started by BackUp, as do the
        /// handlers attached to BackupServiceOutput.
        /// </summary>
        private void FbBack_ServiceOutput(object sender, ServiceOutputEventArgs e)
        {
            // Hay errores que se devuelven en los servicios pero no se detectan en el Try del Back (sobretodo en local)
            if (e.Message.ToUpper().Contains(StringTable.TXT193()))
            {
                // Lines whose upper-case text contains TXT193 also go into the error output,
                // because the service reports some errors here without throwing.
                LastErrorBackupOutput += e.Message + StringTable.TXT155();
            }

            LastBackupOutput += e.Message + StringTable.TXT155();

            // Llamada si hay eventos atachados
            BackupServiceOutput?.Invoke(e.Message);
        }

        private void FbRest_ServiceOutput(object sender, ServiceOutputEventArgs e)
        {
            // Hay errores que se devuelven en los servicios pero no se detectan en el Try del Back (sobretodo en local)
            if (e.Message.ToUpper().Contains(StringTable.TXT193()))
            {
                LastErrorRestoreOutput += e.Message + StringTable.TXT155();
            }

            LastRestoreOutput += e.Message + StringTable.TXT155();

            // Llamada si hay eventos atachados
            RestoreServiceOutput?.Invoke(e.Message);
        }

        // Backup llamando a script (.bat o .sh)
        public void BackWithScript(string sRUN, string sARG)
        {
            LastBackupOutput = StringTable.TXT168();
            LastErrorBackupOutput = StringTable.TXT168();

            if (File.Exists(sRUN))
            {
                // Con Shell
                var Scomandos = new Process();
                Scomandos.StartInfo.FileName = sRUN;
                Scomandos.StartInfo.UseShellExecute = false;
                Scomandos.StartInfo.Arguments = sARG;
                Scomandos.StartInfo.RedirectStandardError = true;
                Scomandos.StartInfo.RedirectStandardOutput = false;
                Scomandos.StartInfo.CreateNoWindow = true;
                try
                {
                    Scomandos.Start();
                    // Standard error is read to the end before WaitForExit, so the child never
                    // blocks on a full pipe while this thread waits for it to exit.
                    string output = Scomandos.StandardError.ReadToEnd();
                    // Output = errores y resultado.
                    Scomandos.WaitForExit();
                    LastBackupOutput = output;
                }
                catch (Exception exp)
                {
                    LastErrorBackupOutput = exp.Message;
                }
            }
            else
            {
                LastErrorBackupOutput = StringTable.TXT219() + sRUN;
            }
        }

        // Backup llamando a ejecutable GBAK
        public void BackWithGBAK(string GBAK, bool Restore, string Source, string Destination, string User, string Pass)
        {
            if (Restore)
            {
                LastRestoreOutput = StringTable.TXT168();
                LastErrorRestoreOutput = StringTable.TXT168();
            }
            else
            {
                LastBackupOutput = StringTable.TXT168();
                LastErrorBackupOutput = StringTable.TXT168();
            }

            if (File.Exists(GBAK))
            {
                // Con Gbak
                var Scomandos = new Process();
                string wArg;
                if (Restore)
                {
                    //== Restore
                    wArg = string.Format(StringTable.TXT222(), Source, Destination, User, Pass);
                }
                else
                {
                    //== Backup
                    wArg = string.Format(StringTable.TXT199(), Source, Destination, User, Pass);
                }

                Scomandos.StartInfo.FileName = GBAK;
                Scomandos.StartInfo.UseShellExecute = false;
                Scomandos.StartInfo.Arguments = wArg;
                Scomandos.StartInfo.RedirectStandardError = true;
                Scomandos.StartInfo.RedirectStandardOutput = false;
                Scomandos.StartInfo.CreateNoWindow = true;
                try
                {
                    Scomandos.Start();
                    string output = Scomandos.StandardError.ReadToEnd();
                    Scomandos.WaitForExit();

                    // Guardar errores de salida
                    if (Restore)
                    {
                        LastRestoreOutput = output;
                        // Lines are split on '\r' only. Output that uses bare '\n' line ends is
                        // checked as a single item.
                        foreach (string item in output.Split('\r'))
                        {
                            if (item.ToUpper().Contains(StringTable.TXT193()))
                            {
                                LastErrorRestoreOutput += item + StringTable.TXT155();
                            }
                        }
                    }
                    else
                    {
                        LastBackupOutput = output;
                        foreach (string item in output.Split('\r'))
                        {
                            if (item.ToUpper().Contains(StringTable.TXT193()))
                            {
                                LastErrorBackupOutput += item + StringTable.TXT155();
                            }
                        }
                    }
                }
                catch (Exception exp)
                {
                    if (Restore)
                    {
                        LastErrorRestoreOutput = exp.Message;
                    }
                    else
                    {
                        LastErrorBackupOutput = exp.Message;
                    }
                }
            }
            else
            {
                if (Restore)
                {
                    LastErrorRestoreOutput = StringTable.TXT219() + GBAK;
                }
                else
                {
                    LastErrorBackupOutput = StringTable.TXT219() + GBAK;
                }
            }
        }

        // Llamada básica de Backup
        public void BackUp(string BkpFile, string strBkp, string strRes, bool NoBorrar = false)
        {
            // Configurar Backup
            var Fb = new FbBackupFile(BkpFile);
            // Runs a backup and then a restore from the same file, blocking the caller until both
            // threads finish. DoBackup reports failures only through the event; when the backup
            // does not complete, the drop and restore below are skipped.
            FbBack = new FbBackup() { ConnectionString = strBkp };
            FbBack.BackupFiles.Add(Fb);
            FbBack.Verbose = true;

            var t = new Thread(DoBackup);
            BackupCorrecto = false;
            BackupServiceOutput?.Invoke(StringTable.TXT225() + FuncionesComunes.Now().ToLongTimeString());
            t.Start();
            // Polls every 2 seconds. CancelarHilo is only acted on while the thread is in the
            // Running state.
            while (t.IsAlive)
            {
                if (CancelarHilo && t.ThreadState == System.Threading.ThreadState.Running)
                {
                    t.Abort();
                    BackupServiceOutput?.Invoke(StringTable.TXT235());
                }

                Thread.Sleep(2000);
            }

            BackupServiceOutput?.Invoke(StringTable.TXT204() + FuncionesComunes.Now().ToLongTimeString());
            t = null;
            FbBack = null;

            if (!BackupCorrecto)
            {
                return;
            }

            // Borrar database destino (o generar error si no se debe borrar y la base ya existe
            if (!NoBorrar)
            {
                // With NoBorrar false, the target database is dropped first. Any drop error, such
                // as the database not existing, is ignored.
                try
                {
                    FbConnection.DropDatabase(strRes);
                }
                catch (Exception)
                {
                }
            }

            Fb = null;
            FbBack = null;

            // Configurar Restore
            Fb = new FbBackupFile(BkpFile);
            FbRest = new FbRestore();
            FbRest.BackupFiles.Add(Fb);
            FbRest.ConnectionString = strRes;
            FbRest.Verbose = true;
            // Same page size as CrearBase. Replace lets the restore overwrite an existing
            // database.
            FbRest.PageSize = 8192;
            FbRest.Options = FbRestoreFlags.Replace;

            var t2 = new Thread(DoRestore);
            RestoreServiceOutput?.Invoke(StringTable.TXT197() + FuncionesComunes.Now().ToLongTimeString());
            t2.Start();
            while (t2.IsAlive)
            {
                if (CancelarHilo && t2.ThreadState == System.Threading.ThreadState.Running)
                {
                    t2.Abort();
                    RestoreServiceOutput?.Invoke(StringTable.TXT235());
                }

                Thread.Sleep(2000);
            }

            t2 = null;
            FbRest = null;
            Fb = null;

            RestoreServiceOutput?.Invoke(StringTable.TXT208() + FuncionesComunes.Now().ToLongTimeString());
        }

        /// <summary>
        /// The outputs are reset on the worker thread just before Execute. Exceptions are reported
        /// through BackupServiceOutput; BackupCorrecto tells BackUp whether Execute finished.
        /// </summary>
        private void DoBackup()
        {
            try
            {
                LastErrorBackupOutput = StringTable.TXT168();
                LastBackupOutput = StringTable.TXT168();
                FbBack.Execute();
                BackupCorrecto = true;
            }
            catch (Exception ex)
            {
                BackupServiceOutput?.Invoke(StringTable.TXT187() + ex.Message);
            }
        }

        private void DoRestore()
        {
            try
            {
                LastErrorRestoreOutput = StringTable.TXT168();
                LastRestoreOutput = StringTable.TXT168();
                FbRest.Execute();
            }
            catch (Exception ex)
            {
                RestoreServiceOutput?.Invoke(StringTable.TXT207() + ex.Message);
            }
        }

        /// <summary>
        /// Elimina una base de datos del servidor. Nombre con ruta completa o en local
        /// </summary>
        public void BorrarBase(string strConn)
        {
            FbConnection.DropDatabase(strConn);
        }
        #endregion

        #region "GetSchema"
        /// <summary>
        /// ',Catalogs, Columns, ForeignKeys, IndexColumns, Indexes, Primarykey, ProcedureParameters, Procedures, Roles, Tables, and Views
        /// </summary>
        public DataSet GetSchema()
        {
            var ds = new DataSet();
            try
            {
                AbrirCn();
                DataTable dt = cn.GetSchema();
                foreach (DataRow dr in dt.Rows)
                {
                    // Reopened on every collection because the GetString calls below go through
                    // LiberarCnSiEfimera, which closes cn in ephemeral mode, and cn.GetSchema
                    // needs it open.
                    AbrirCn();
                    DataTable item;
                    // A collection whose reading fails is left out of the DataSet, and the loop
                    // goes on with the next one.
                    try
                    {
                        item = cn.GetSchema(dr[StringTable.TXT251()].ToString());
                        if (dr[StringTable.TXT251()].ToString() == StringTable.TXT252())
                        {
                            item.Columns.Add(StringTable.TXT401(), Type.GetType(StringTable.TXT185()));
                            string qry = StringTable.TXT253();
                            foreach (DataRow rc in item.Select(StringTable.TXT254()))
                            {
                                // AddParameter replaces these parameters on each row, but they
                                // stay on the command after the loop ends.
                                AddParameter(StringTable.TXT255(), rc[StringTable.TXT256()]);
                                AddParameter(StringTable.TXT257(), rc[StringTable.TXT258()]);
                                rc[StringTable.TXT401()] = GetString(qry);
                            }
                        }

                        if (dr[StringTable.TXT251()].ToString() == StringTable.TXT402())
                        {
                            item.Columns.Add(StringTable.TXT259(), Type.GetType(StringTable.TXT185()));
                            string qry = StringTable.TXT260();
                            foreach (DataRow rc in item.Select(StringTable.TXT261()))
                            {
                                AddParameter(StringTable.TXT255(), rc[StringTable.TXT262()]);
                                rc[StringTable.TXT259()] = GetString(qry);
                            }
                        }

                        if (dr[StringTable.TXT251()].ToString() == StringTable.TXT263())
                        {
                            item.Columns.Add(StringTable.TXT401(), Type.GetType(StringTable.TXT185()));
                            foreach (DataRow rc in item.Select(StringTable.TXT264()))
                            {
                                string qry = StringTable.TXT265();
                                AddParameter(StringTable.TXT255(), rc[StringTable.TXT262()]);
                                if (FuncionesComunes.NNString(rc[StringTable.TXT266()]) == StringTable.TXT168())
                                {
                                    qry += StringTable.TXT267();
                                }
                                else
                                {
                                    // TXT257 is only added in this branch. On a row that takes the
                                    // other branch, the value left from an earlier row is still on
                                    // the command.
                                    qry += StringTable.TXT268();
                                    AddParameter(StringTable.TXT257(), rc[StringTable.TXT266()]);
                                }

                                rc[StringTable.TXT401()] = GetString(qry);
                            }
                        }

                        ds.Tables.Add(item);
                    }
                    catch (Exception)
                    {
                        item = null;
                    }
                }
                var dt2 = new DataTable();
                Query(StringTable.TXT269(), dt2);
                dt2.TableName = StringTable.TXT224();
                ds.Tables.Add(dt2);
            }
            catch (Exception ex)
            {
                throw new Exception(StringTable.TXT205(), ex);
            }

            return ds;
        }



        private DataSet dsXML = null;
        /// <summary>
        /// Todo lo que está metido en el schema de XML.
        /// </summary>
        public DataSet GetSchemaXML()
        {
            // Optimizado porque no cambia nunca y solo se lee al arrancar 
            if (dsXML is not null)
            {
                return dsXML;
            }
            else
            {
                // The DataSet is stored before ReadXml. If reading throws, later calls get back
                // this same partly filled DataSet. Every caller shares one instance, so a change
                // made by one caller is seen by all the others.
                dsXML = new DataSet();
                dsXML.ReadXml(FuncionesComunes.APP_PATH + StringTable.TXT270());
                return dsXML;
            }
        }
        #endregion

        /// <summary>
        /// Plain case-sensitive comparisons. Any type that does not match gets TXT305.
        /// </summary>
        public string ConvierteTiposFB(string dbType)
        {
            string dbTypeconvert;
            if (dbType == StringTable.TXT271())
            {
                dbTypeconvert = StringTable.TXT282();
            }
            else if (dbType == StringTable.TXT272())
            {
                dbTypeconvert = StringTable.TXT293();
            }
            else if (dbType == StringTable.TXT273())
            {
                dbTypeconvert = StringTable.TXT294();
            }
            else if (dbType == StringTable.TXT274())
            {
                dbTypeconvert = StringTable.TXT185();
            }
            else if (dbType == StringTable.TXT275())
            {
                dbTypeconvert = StringTable.TXT295();
            }
            else if (dbType == StringTable.TXT276())
            {
                dbTypeconvert = StringTable.TXT298();
            }
            else if (dbType == StringTable.TXT277())
            {
                dbTypeconvert = StringTable.TXT300();
            }
            else if (dbType == StringTable.TXT278())
            {
                dbTypeconvert = StringTable.TXT302();
            }
            else if (dbType == StringTable.TXT279())
            {
                dbTypeconvert = StringTable.TXT303();
            }
            else if (dbType == StringTable.TXT323())
            {
                dbTypeconvert = StringTable.TXT298();
            }
            else if (dbType == StringTable.TXT324())
            {
                dbTypeconvert = StringTable.TXT304();
            }
            else if (dbType == StringTable.TXT325())
            {
                dbTypeconvert = StringTable.TXT185();
            }
            else if (dbType == StringTable.TXT326())
            {
                dbTypeconvert = StringTable.TXT295();
            }
            else if (dbType == StringTable.TXT327())
            {
                dbTypeconvert = StringTable.TXT295();
            }
            else if (dbType == StringTable.TXT328())
            {
                dbTypeconvert = StringTable.TXT185();
            }
            else
            {
                dbTypeconvert = StringTable.TXT305();
            }
            return dbTypeconvert;
        }

        #region "ISQL"
        /// <summary>
        /// These settings are reachable only through ISQL.
        /// </summary>
        bool ISQL.ConPool
        {
            get { return ConPool; }
            set { ConPool = value; }
        }

        int ISQL.ConnectionTimeout
        {
            get { return ConnectionTimeout; }
            set { ConnectionTimeout = value; }
        }

        int ISQL.MinPoolSize
        {
            get { return MinPoolSize; }
            set { MinPoolSize = value; }
        }

        int ISQL.MaxPoolSize
        {
            get { return MaxPoolSize; }
            set { MaxPoolSize = value; }
        }

        int ISQL.ConnectionLifeTime
        {
            get { return ConnectionLifeTime; }
            set { ConnectionLifeTime = value; }
        }

        bool ISQL.CancelarHilo
        {
            get { return CancelarHilo; }
            set { CancelarHilo = value; }
        }

        int ISQL.Orden
        {
            get { return Orden; }
            set { Orden = value; }
        }

        bool ISQL.SinNotify
        {
            get { return SinNotify; }
            set { SinNotify = value; }
        }

        BackgroundWorker ISQL.Worker
        {
            get { return Worker; }
            set { Worker = value; }
        }

        DoWorkEventArgs ISQL.WEvent
        {
            get { return WEvent; }
            set { WEvent = value; }
        }

        string ISQL.LastErrorBackupOutput
        {
            get { return LastErrorBackupOutput; }
            set { LastErrorBackupOutput = value; }
        }

        string ISQL.LastErrorRestoreOutput
        {
            get { return LastErrorRestoreOutput; }
            set { LastErrorRestoreOutput = value; }
        }

        string ISQL.LastBackupOutput
        {
            get { return LastBackupOutput; }
            set { LastBackupOutput = value; }
        }

        string ISQL.LastRestoreOutput
        {
            get { return LastRestoreOutput; }
            set { LastRestoreOutput = value; }
        }
        #endregion

        #region "IDisposable"
        /// <summary>
        /// The connection is closed through CerrarCn so that the process counters drop before it is
        /// disposed. A failed close does not stop the dispose.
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
                    try
                    {
                        CerrarCn();
                    }
                    catch
                    {
                    }
                    cn.Dispose();
                }
            }
            disposedValue = true;
        }

        /// <summary>
        /// The finalizer does no cleanup; it only marks the instance as disposed.
        /// </summary>
        ~SQL()
        {
            Dispose(false);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        #endregion
    }
}
