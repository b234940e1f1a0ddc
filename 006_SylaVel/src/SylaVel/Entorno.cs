/*
 * Holds one session's database connection and the objects built on it, and passes queries,
 * transactions and log writes through to that connection. The connection, the dialect and each
 * helper or session row are created on the first read of their property, and each receives this
 * instance so it works on the same connection and session. GetInstance keeps the first instance in
 * a static field and hands later callers a new instance with that one's settings and signed-in
 * rows copied, connecting it only when that session is signed in. Changing Motor to another engine
 * disposes the connection and drops the dialect so both are rebuilt for the new engine. Dispose
 * clears the static first instance when it is the one being disposed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Threading.Tasks;
using BE_Queries;
using Comunes;
using UtilData.SQL;

namespace SylaVel
{
    /// <summary>
    /// The environment of a session: the connection (DB), the company, the signed-in user or
    /// account, the parameter and user helpers and the menu. On the desktop every instance made
    /// by GetInstance copies the session of the first one; an instance with EntornoUnico set keeps
    /// its own session (the web programs make one per session).
    /// </summary>
    public partial class Entorno : IDisposable
    {
        public enum TipoBarraProgreso
        {
            MiCarga,
            General
        }

        /// <summary>The first instance GetInstance made; the others copy its session.</summary>
        private static Entorno Principal;

        /// <summary>When set, every new connection is returned to the pool after each statement.</summary>
        public static bool ConexionesEfimeras
        {
            // Static and stored on UtilData.SQL.SQL, so one flag is shared by the whole process
            // rather than belonging to this instance.
            get { return UtilData.SQL.SQL.ModoConexionEfimera; }
            set { UtilData.SQL.SQL.ModoConexionEfimera = value; }
        }

        public delegate void EstructuraOutputEventHandler(string msg, int tot, int avance);
        public delegate void EstructuraScriptEventHandler(string sql);
        public event EstructuraOutputEventHandler EstructuraOutput;
        public event EstructuraScriptEventHandler EstructuraScript;

        /// <summary>
        /// Each field stays null until its property is first read; the property then builds it once
        /// and keeps it.
        /// </summary>
        private ISQL DB_;
        private FuncionesComunes.EMotores Motor_;
        private ParametrosHelper PH_;
        private BEUsuarios UH_;
        private BESuscripcion Suscri_;
        private BEConfiguraciones Config_;
        private USUARIOS Usuario_;
        private EMPRESAS Empresa_;
        private CUENTAS CuentaB2B_;
        private VENDEDORES VendedorB2B_;
        private BE_Queries.Queries Queries_;
        private DialectoMotor DM_;
        private PARAMETROS Parametro_;

        public bool EntornoUnico { get; set; }
        public string Server { get; set; } = "";
        public string Base { get; set; } = "";
        /// <summary>
        /// These defaults are Firebird's usual administrator, port and character set, and they stay
        /// the same when Motor is PostgreSQL unless the caller changes them.
        /// </summary>
        public string User { get; set; } = "SYSDBA";
        public string Pass { get; set; } = "";
        public int Port { get; set; } = 3050;
        public string Charset { get; set; } = "ISO8859_1";
        public string Seccion { get; set; } = "";
        public string Version { get; set; } = "";
        public string ArchLog { get; set; } = FuncionesComunes.LOCAL_PATH + "MELVAZA.LOG";
        public string ArchLogService { get; set; } = FuncionesComunes.LOCAL_PATH + "SERVICE.LOG";
        public string ArchXML { get; set; } = FuncionesComunes.LOCAL_PATH + "MELVAZA.XML";
        public bool ModoServer { get; set; }
        public bool ModoLite { get; set; }
        public bool Logueado { get; set; }
        /// <summary>
        /// GetInstance overwrites this with the negation of its SinPool argument, and Conectar
        /// hands it to the connection each time it runs.
        /// </summary>
        public bool ConPool { get; set; } = true;
        public string UseCase { get; set; } = "";
        public FuncionesComunes.ETiposDeUsuarios QueTipoSoy { get; set; }
        public byte[] Logo { get; set; }
        public byte[] LogoGrande { get; set; }
        public BackgroundWorker Worker { get; set; }
        public DoWorkEventArgs WEvent { get; set; }

        /// <summary>Format that number columns use to show decimals (the caller appends the count).</summary>
        public string TipoTextoDecimales { get; set; } = "N";
        /// <summary>
        /// Standard .NET numeric format with no decimals, so 1234.5 shows rounded to 1,235, with
        /// the group separator the current culture uses.
        /// </summary>
        public string TipoTextoEnteros { get; set; } = "N0";

        public Entorno() : this(FuncionesComunes.EMotores.Firebird)
        {
        }

        public Entorno(FuncionesComunes.EMotores motor)
        {
            // Goes through the property, which here only stores the engine and clears DM_ because
            // no connection exists yet.
            Motor = motor;
        }

        /// <summary>
        /// A new instance with the session of the first one (which it becomes when there is none
        /// yet), connected when that session is signed in. Null when the connection fails.
        /// </summary>
        public static Entorno GetInstance(bool SinPool = false)
        {
            try
            {
                // The first call returns the new, unconfigured and unconnected instance itself, so
                // whatever the caller sets on it becomes the template that every later call
                // copies.
                if (Principal == null)
                {
                    Principal = new Entorno();
                    return Principal;
                }

                // Built with the first instance's engine so that the copy's DB getter creates the
                // same kind of connection.
                Entorno e = new Entorno(Principal.Motor);
                e.CopiarSesion(Principal);
                // CopiarSesion does not copy ConPool, so the pool flag comes only from this call's
                // argument.
                e.ConPool = !SinPool;
                // A copy of a session that is not signed in comes back unconnected and the caller
                // has to run Conectar itself.
                if (Principal.Logueado)
                {
                    e.Conectar();
                }
                return e;
            }
            catch (Exception ex)
            {
                // An exception from the copy or from Conectar is logged and turned into null, so
                // callers must check the result.
                FuncionesComunes.WriteLog(ex, "Entorno.GetInstance");
                return null;
            }
        }

        /// <summary>Takes the connection settings and the signed-in session of another instance.</summary>
        public void CopiarSesion(Entorno o)
        {
            // Only the listed settings travel: Motor, ConPool, UseCase, EntornoUnico and the pool
            // limits MaxPoolSize, MinPoolSize and ConnectionLifeTime are not copied.
            Server = o.Server;
            Base = o.Base;
            User = o.User;
            Pass = o.Pass;
            Port = o.Port;
            Charset = o.Charset;
            Seccion = o.Seccion;
            Version = o.Version;
            ArchLog = o.ArchLog;
            ArchLogService = o.ArchLogService;
            ArchXML = o.ArchXML;
            ModoServer = o.ModoServer;
            ModoLite = o.ModoLite;
            Logueado = o.Logueado;
            QueTipoSoy = o.QueTipoSoy;
            Logo = o.Logo;
            LogoGrande = o.LogoGrande;
            // A row is copied only when the source has already built that object; the target is
            // read through its property, which creates it on demand.
            if (o.Usuario_ != null) CopiarFila(o.Usuario_, Usuario);
            if (o.Empresa_ != null) CopiarFila(o.Empresa_, Empresa);
            if (o.CuentaB2B_ != null) CopiarFila(o.CuentaB2B_, CuentaB2B);
            if (o.VendedorB2B_ != null) CopiarFila(o.VendedorB2B_, VendedorB2B);
        }

        /// <summary>
        /// Loads the source object's table and copies its first row into the target, so only that
        /// row travels to the new instance.
        /// </summary>
        private static void CopiarFila(Tabla desde, Tabla hacia)
        {
            desde.SetTable();
            hacia.SetProperty(desde.Rows[0]);
        }

        public FuncionesComunes.EMotores Motor
        {
            get { return Motor_; }
            set
            {
                // The connection is kept when the same engine is set again; it is disposed only
                // when the engine actually changes, so the DB getter then builds the right kind.
                if (DB_ != null && !Motor_.Equals(value))
                {
                    (DB_ as IDisposable)?.Dispose();
                    DB_ = null;
                }
                Motor_ = value;
                // Cleared on every set so the next DM read builds a dialect for the engine just
                // stored.
                DM_ = null;
            }
        }

        /// <summary>The connection: PostgreSQL for that engine, Firebird for every other one.</summary>
        public ISQL DB
        {
            get
            {
                if (DB_ == null)
                {
                    // PostgreSQL gets its own driver class; every other value of EMotores falls
                    // through to the Firebird one.
                    if (Motor_ == FuncionesComunes.EMotores.PostgreSQL)
                        DB_ = new SQLPostgreSQL();
                    else
                        DB_ = new UtilData.SQL.SQL();
                }
                return DB_;
            }
            // Replaces the connection without closing or disposing the one held before.
            set { DB_ = value; }
        }

        public ParametrosHelper PH
        {
            get
            {
                // The helper receives this instance, so its queries run on this connection and
                // session.
                if (PH_ == null) PH_ = new ParametrosHelper(this);
                return PH_;
            }
        }

        public BEUsuarios UH
        {
            get
            {
                if (UH_ == null) UH_ = new BEUsuarios(this);
                return UH_;
            }
        }

        public BESuscripcion Suscri
        {
            get
            {
                if (Suscri_ == null) Suscri_ = new BESuscripcion(this);
                return Suscri_;
            }
        }

        public BEConfiguraciones Config
        {
            get
            {
                if (Config_ == null) Config_ = new BEConfiguraciones(this);
                return Config_;
            }
        }

        /// <summary>
        /// LogOut sets these rows to null; the next read builds a new empty object, so readers
        /// never get null back.
        /// </summary>
        public USUARIOS Usuario
        {
            get
            {
                if (Usuario_ == null) Usuario_ = new USUARIOS(this);
                return Usuario_;
            }
            set { Usuario_ = value; }
        }

        public EMPRESAS Empresa
        {
            get
            {
                if (Empresa_ == null) Empresa_ = new EMPRESAS(this);
                return Empresa_;
            }
            set { Empresa_ = value; }
        }

        public CUENTAS CuentaB2B
        {
            get
            {
                if (CuentaB2B_ == null) CuentaB2B_ = new CUENTAS(this);
                return CuentaB2B_;
            }
            set { CuentaB2B_ = value; }
        }

        public VENDEDORES VendedorB2B
        {
            get
            {
                if (VendedorB2B_ == null) VendedorB2B_ = new VENDEDORES(this);
                return VendedorB2B_;
            }
            set { VendedorB2B_ = value; }
        }

        /// <summary>The parameter row that SetearParametro found last.</summary>
        public PARAMETROS Parametro
        {
            get
            {
                if (Parametro_ == null) Parametro_ = new PARAMETROS(this);
                return Parametro_;
            }
            set { Parametro_ = value; }
        }

        /// <summary>Reads the parameter row of the company with that code into Parametro.</summary>
        public bool SetearParametro(string codigo)
        {
            // Uses whatever company is current: before AbrirSesion has chosen one, NUMERO_ may
            // still be 0 and the lookup runs for company 0.
            Parametro.EMPRES_ = Empresa.NUMERO_;
            Parametro.CODIGO_ = codigo;
            return Parametro.Validar();
        }

        /// <summary>The query builders of BEQueries, for this engine.</summary>
        public BE_Queries.Queries Queries
        {
            get
            {
                if (Queries_ == null) Queries_ = new BE_Queries.Queries(new SqlKata.Compilers.FirebirdCompiler());
                return Queries_;
            }
        }

        /// <summary>Function names of the engine that the hand-written SQL splices in.</summary>
        public DialectoMotor DM
        {
            get
            {
                // Cached per engine; the Motor setter clears it so it is rebuilt after an engine
                // change.
                if (DM_ == null) DM_ = new DialectoMotor(Motor_);
                return DM_;
            }
        }

        /// <summary>A text of the code's own hidden table: none is given, so it is empty.</summary>
        public string CHARLARGO(object clave)
        {
            return String.Empty;
        }

        #region Conexión

        public string GetConnectionString()
        {
            // The driver formats the six settings into its own connection string, so the same call
            // serves both engines.
            return DB.GetConnectionString(Server, Base, User, Pass, Port, Charset);
        }

        /// <summary>Opens the connection with the settings of this instance.</summary>
        public bool Conectar()
        {
            DB.ConPool = ConPool;
            // The pool limits that a web program gave this environment (none: the driver's own).
            if (MaxPoolSize > 0)
            {
                // Minimum size and lifetime are applied only together with a positive maximum:
                // with MaxPoolSize 0 and MinPoolSize 5, none of the three is passed and the
                // driver's defaults stay.
                DB.MaxPoolSize = MaxPoolSize;
                DB.MinPoolSize = MinPoolSize;
                DB.ConnectionLifeTime = ConnectionLifeTime;
            }
            // Failures surface as exceptions from AbrirConexion rather than as a false result,
            // which is why GetInstance wraps this call.
            DB.AbrirConexion(GetConnectionString());
            return true;
        }

        public void DesConectar()
        {
            // Only closes; the connection object is kept, so a later Conectar reuses it with the
            // same settings.
            if (DB_ != null)
            {
                DB_.CerrarConexion();
            }
        }

        /// <summary>True when a connection with these settings opens.</summary>
        public bool Probar(string server, string sBase, string user, string pass, int port)
        {
            // A throwaway connection of the current engine, so the instance's own DB and any open
            // connection stay untouched; the instance's Charset is used with the given values.
            ISQL db = Motor_ == FuncionesComunes.EMotores.PostgreSQL ? (ISQL)new SQLPostgreSQL() : new UtilData.SQL.SQL();
            try
            {
                return db.ProbarConexion(db.GetConnectionString(server, sBase, user, pass, port, Charset));
            }
            finally
            {
                (db as IDisposable)?.Dispose();
            }
        }

        /// <summary>Creates the database file named by Server/Base (Firebird).</summary>
        public void CrearBase()
        {
            DB.CrearBase(GetConnectionString());
        }

        public string GetDatosDB()
        {
            // For Server "srv" and Base "gestion" on Firebird this gives "srv:gestion (Firebird)".
            return Server + ":" + Base + " (" + Motor_.ToString() + ")";
        }

        public void CancelarHilo()
        {
            DB.CancelarHilo = true;
        }

        public void Dispose()
        {
            if (DB_ != null)
            {
                (DB_ as IDisposable)?.Dispose();
                DB_ = null;
            }
            // When the first instance is disposed, the next GetInstance call makes a new first
            // instance instead of copying this one.
            if (ReferenceEquals(Principal, this)) Principal = null;
        }

        #endregion

        #region Consultas

        public DataTable Query(string sql)
        {
            // A new table on each call; parameters already added to DB apply to this statement,
            // since nothing clears them here.
            DataTable dt = new DataTable();
            DB.Query(sql, dt);
            return dt;
        }

        public async Task<DataTable> QueryAsync(string sql)
        {
            return await Task.Run(() => Query(sql));
        }

        public bool EjecutarQuery(string sql)
        {
            return DB.Execute(sql);
        }

        public bool EjecutarQuery(string sql, bool NoParar, ref string strErr)
        {
            return DB.Execute(sql, NoParar, ref strErr);
        }

        /// <summary>Runs the query with the given values bound as its parameters.</summary>
        public DataTable Query(string sql, Dictionary<string, object> cp)
        {
            // Clearing first keeps parameters from an earlier statement out of this one; a null
            // dictionary runs the query with none bound.
            DB.ClearAllParameters();
            if (cp != null) DB.ImportParameters(cp);
            return Query(sql);
        }

        public bool Execute(string sql)
        {
            return DB.Execute(sql);
        }

        public int GetNumber(string sql)
        {
            return DB.GetNumber(sql);
        }

        public decimal GetDecimal(string sql)
        {
            return DB.GetDecimal(sql);
        }

        public int GetEscalar(string sql)
        {
            // The scalar result is passed through NNInt32 before it is returned as an int.
            return FuncionesComunes.NNInt32(DB.ExecuteScalar(sql));
        }

        public int Gen_ID(string gen, int i)
        {
            return DB.Gen_ID(gen, i);
        }

        public void AddParameter(string name, object value)
        {
            DB.AddParameter(name, value);
        }

        public void InicioTransaccion()
        {
            DB.InicioTransaccion();
        }

        public void FinTransaccion()
        {
            DB.FinTransaccion();
        }

        public void RollbackTransaccion()
        {
            DB.RollbackTransaccion();
        }

        public DateTime FechaServer()
        {
            return DB.FechaServer();
        }

        public TimeSpan HoraServer()
        {
            return DB.HoraServer();
        }

        #endregion

        #region Logs

        /// <summary>Writes a LOGS row for the signed-in user: use case, text and the key it touched.</summary>
        public bool GrabarLog(string casous, string observ, int pknume = 0, string pktext = "")
        {
            try
            {
                // Clears any parameters the caller had added, and clears again after the insert so
                // the next statement does not inherit these seven.
                DB.ClearAllParameters();
                // Each text is cut to its column width: a use case "FACTURACION01" of 13
                // characters is stored as "FACTURACIO".
                DB.AddParameter("@CASOUS", FuncionesComunes.Left(casous ?? "", 10));
                DB.AddParameter("@USUARI", Usuario.NUMERO_);
                DB.AddParameter("@PKNUME", pknume);
                DB.AddParameter("@PKTEXT", FuncionesComunes.Left(pktext ?? "", 20));
                DB.AddParameter("@OBSERV", FuncionesComunes.Left(observ ?? "", 10000));
                DB.AddParameter("@WINUSE", FuncionesComunes.Left(System.Environment.UserName, 20));
                DB.AddParameter("@WINNET", FuncionesComunes.Left(System.Environment.MachineName, 50));
                // The key comes from the GEN_LOGS sequence and date and time from the server;
                // HORA_ keeps the first 8 characters of the time text, so "14:05:09.1230" becomes
                // "14:05:09".
                bool ok = DB.Execute("INSERT INTO LOGS (NUMERO_, CASOUS_, FECHA_, HORA_, USUARI_, PKNUME_, PKTEXT_, OBSERV_, WINUSE_, WINNET_) " +
                    "VALUES (NEXT VALUE FOR GEN_LOGS, @CASOUS, CURRENT_DATE, SUBSTRING(CAST(CURRENT_TIME AS VARCHAR(24)) FROM 1 FOR 8), @USUARI, @PKNUME, @PKTEXT, @OBSERV, @WINUSE, @WINNET)");
                DB.ClearAllParameters();
                return ok;
            }
            catch (Exception ex)
            {
                // Any failure is logged and returned as false, so a failed log write never breaks
                // the caller's operation.
                FuncionesComunes.WriteLog(ex, "GrabarLog");
                return false;
            }
        }

        #endregion
    }
}
