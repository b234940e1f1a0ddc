/*
 * Declares the database layer's contract: connection and pool settings, and a set of named
 * parameters that is cleared and filled between statements. It also covers transactions, plus
 * statement runners and single-value readers in overloads that add a NoParar flag and then an
 * error text written back by reference. Generators, backup and restore with per-line output
 * events, and schema reads complete it. The connection and command it exposes are the Firebird
 * client's own classes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Threading.Tasks;
using FirebirdSql.Data.FirebirdClient;

namespace UtilData.SQL
{
    /// <summary>Receives each line of output of a running backup.</summary>
    public delegate void BackupServiceOutputEventHandler(string message);

    /// <summary>Receives each line of output of a running restore.</summary>
    public delegate void RestoreServiceOutputEventHandler(string message);

    /// <summary>
    /// The SQL layer the data classes run their statements through (SQL for Firebird,
    /// SQLPostgreSQL for PostgreSQL).
    /// </summary>
    public interface ISQL
    {
        bool ConPool { get; set; }
        int ConnectionTimeout { get; set; }
        int MinPoolSize { get; set; }
        int MaxPoolSize { get; set; }
        int ConnectionLifeTime { get; set; }
        bool CancelarHilo { get; set; }
        int Orden { get; set; }
        bool SinNotify { get; set; }
        BackgroundWorker Worker { get; set; }
        DoWorkEventArgs WEvent { get; set; }
        string LastErrorBackupOutput { get; set; }
        string LastErrorRestoreOutput { get; set; }
        string LastBackupOutput { get; set; }
        string LastRestoreOutput { get; set; }
        bool Compress { get; set; }

        /// <summary>
        /// Typed as the Firebird client's classes, so callers reach the underlying connection and
        /// command directly, whichever implementation they hold.
        /// </summary>
        FbConnection connection { get; }
        FbCommand command { get; }

        event BackupServiceOutputEventHandler BackupServiceOutput;
        event RestoreServiceOutputEventHandler RestoreServiceOutput;

        void CrearBase(string strCon);
        /// <summary>
        /// The defaults give user SYSDBA, port 3050 (Firebird's standard port) and character set
        /// ISO8859_1, so a call with only server and base builds a string for those.
        /// </summary>
        string GetConnectionString(string sServer, string sBase, string sUser = "SYSDBA", string sPass = "YOUR_PASSWORD", int sPort = 3050, string sChar = "ISO8859_1", bool Embebido = false);
        string EjecutarScriptFromPath(string sPath);
        string EjecutarScriptFromString(string sSQL);
        Task<string> EjecutarScriptFromStringAsync(string sSQL);
        void AbrirConexion(string strConn = "");
        void CerrarConexion();
        decimal GetSize();
        string GetDBName();
        void BorrarPool();
        /// <summary>
        /// Empties the named values that AddParameter and ImportParameters add; calling it first
        /// keeps an earlier statement's values out of the next one.
        /// </summary>
        void ClearAllParameters();
        string ObtenerParametrosComoString();
        /// <summary>The mark the engine puts before a parameter's name in a statement.</summary>
        string ParamPrefix();
        /// <summary>Short form of ParamPrefix.</summary>
        string GP();
        void AddParameter<T>(string name, T value, Type tipo = null);
        /// <summary>
        /// Adds a whole name-to-value dictionary at once, each value typed only as object.
        /// </summary>
        void ImportParameters(Dictionary<string, object> cp);

        void InicioTransaccion();
        void FinTransaccion();
        void RollbackTransaccion();
        bool HayTransaccionActiva();

        /// <summary>
        /// Each runner and reader below comes as three overloads: the statement alone, then with
        /// NoParar, then also with an error text the call can write back through ref.
        /// </summary>
        bool Execute(string str, bool NoParar);
        bool Execute(string str);
        bool Execute(string str, bool NoParar, ref string strErr);
        /// <summary>Runs an insert, update or delete and tells whether it ran.</summary>
        bool ExecuteDMLNonQuery(string str);
        /// <summary>
        /// Unlike Execute, gives back a count of affected rows as an int rather than a success
        /// flag, with the error text returned through ref.
        /// </summary>
        int ExecuteWithRowsAffected(string str, ref string strErr);
        Task<string> ExecuteAsync(string str);
        object ExecuteScalar(string str, bool NoParar);
        object ExecuteScalar(string str);
        object ExecuteScalar(string str, bool NoParar, ref string strErr);

        void Query(string str, DataTable dt, bool NoParar);
        void Query(string str, DataTable dt);
        void Query(string str, DataTable dt, bool NoParar, ref string strErr);
        void QueryFillSchema(string str, DataTable dt);
        IDataReader GetReader(string sQuery);

        int GetNumber(string str, bool NoParar);
        int GetNumber(string str);
        int GetNumber(string str, bool NoParar, ref string strErr);
        byte[] GetBytes(string str);
        Task<byte[]> GetBytesAsync(string str);
        decimal GetDecimal(string str, bool NoParar);
        decimal GetDecimal(string str);
        decimal GetDecimal(string str, bool NoParar, ref string strErr);
        string GetString(string str, bool NoParar);
        string GetString(string str);
        string GetString(string str, bool NoParar, ref string strErr);
        DateTime GetDate(string str, bool NoParar);
        DateTime GetDate(string str);
        DateTime GetDate(string str, bool NoParar, ref string strErr);
        TimeSpan HoraServer();
        DateTime FechaServer();

        int Gen_ID(string Gen, int i = 1);
        int Proximo(string sTabla, string sCampo);
        bool SetGenerator(string gen, int i);
        bool CrearGenerador(string Gen);
        bool ExisteGenerador(string g);
        bool ProbarConexion(string strConn = "");

        void BackWithScript(string sRUN, string sARG);
        void BackWithGBAK(string GBAK, bool Restore, string Source, string Destination, string User, string Pass);
        void BackUp(string BkpFile, string strBkp, string strRes, bool NoBorrar = false);
        void BorrarBase(string strConn);

        DataSet GetSchema();
        DataSet GetSchemaXML();
        string ConvierteTiposFB(string dbType);
    }
}
