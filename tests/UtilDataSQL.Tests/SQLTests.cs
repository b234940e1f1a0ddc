/*
 * Exercises UtilData.SQL's Firebird class (SQL) and its PostgreSQL class (SQLPostgreSQL) through
 * ISQL against live local servers. Each test builds its own connection, clears out objects a
 * failed earlier run may have left, then creates what it needs, checks the result and drops it
 * again. The tests share no fields, only the server databases. The failure tests expect different
 * behaviour: on Firebird a bad password throws, and on PostgreSQL it comes back as a false result
 * with error text.
 */
using System;
using System.Data;
using UtilData.SQL;
using Xunit;

namespace UtilDataSQL.Tests
{
    /// <summary>
    /// Runs UtilData.SQL through ISQL, as the data classes do, against the local servers:
    /// Firebird (scripts/setup.sh) and PostgreSQL (scripts/postgres.sh).
    /// </summary>
    public class SQLTests
    {
        /// <summary>
        /// Database path on the Firebird server, passed where the PostgreSQL helper passes a
        /// database name.
        /// </summary>
        private const string FbBase = "/var/lib/firebird/3.0/data/demo.fdb";

        private static ISQL AbrirFirebird()
        {
            ISQL db = new SQL();
            // The connection is opened before returning, so callers can run statements at once.
            db.AbrirConexion(db.GetConnectionString("127.0.0.1", FbBase, "SYSDBA", "masterkey", 3050));
            return db;
        }

        /// <summary>
        /// The default is the valid password; only the wrong-password test passes another one.
        /// </summary>
        private static ISQL AbrirPostgreSQL(string pass = "melvaza")
        {
            ISQL db = new SQLPostgreSQL();
            db.AbrirConexion(db.GetConnectionString("127.0.0.1", "demo", "melvaza", pass, 5432));
            return db;
        }

        [Fact]
        public void Firebird_InsertaConParametrosLeeYDeshaceLaTransaccion()
        {
            ISQL db = AbrirFirebird();
            // RECREATE drops and creates in one statement, so a table left by an aborted run does
            // not stop the test.
            Assert.True(db.Execute("RECREATE TABLE UT_SQL_PRUEBA (ID INTEGER NOT NULL PRIMARY KEY, NOMBRE VARCHAR(40))"));

            db.InicioTransaccion();
            // The names are built with ParamPrefix(), while the literal "@ID" below assumes that
            // prefix is "@".
            db.AddParameter(db.ParamPrefix() + "ID", 7);
            db.AddParameter(db.ParamPrefix() + "NOMBRE", "Ñandú");
            Assert.True(db.Execute("INSERT INTO UT_SQL_PRUEBA (ID, NOMBRE) VALUES (@ID, @NOMBRE)"));
            // Cleared so that the SELECT is sent with only ID bound.
            db.ClearAllParameters();
            db.AddParameter("@ID", 7);
            var dt = new DataTable();
            // Runs inside the open transaction, so the uncommitted row is visible.
            db.Query("SELECT NOMBRE FROM UT_SQL_PRUEBA WHERE ID = @ID", dt);
            Assert.Equal("Ñandú", dt.Rows[0]["NOMBRE"]);
            db.RollbackTransaccion();

            db.ClearAllParameters();
            Assert.False(db.HayTransaccionActiva());
            // A count of 0 shows that the rollback discarded the insert.
            Assert.Equal(0, db.GetNumber("SELECT COUNT(*) FROM UT_SQL_PRUEBA"));
            db.Execute("DROP TABLE UT_SQL_PRUEBA");
            db.CerrarConexion();
        }

        [Fact]
        public void Firebird_ClaveIncorrecta_LanzaLaExcepcionDeConexionDeLaClase()
        {
            ISQL db = new SQL();
            string cs = db.GetConnectionString("127.0.0.1", FbBase, "SYSDBA", "incorrecta", 3050);

            // Its own exception (plain Exception, not the provider's FbException).
            Assert.Throws<Exception>(() => db.AbrirConexion(cs));
            // The same bad string makes ProbarConexion return false rather than throw.
            Assert.False(db.ProbarConexion(cs));
        }

        [Fact]
        public void Firebird_BackupFallido_NoBorraLaBaseDestino()
        {
            ISQL db = new SQL();
            db.ConPool = false;
            string destino = db.GetConnectionString("127.0.0.1", "/var/lib/firebird/3.0/data/ut_backup_destino.fdb", "SYSDBA", "masterkey", 3050);
            string origen = db.GetConnectionString("127.0.0.1", "/var/lib/firebird/3.0/data/ut_no_existe.fdb", "SYSDBA", "masterkey", 3050);
            // Drops a target left by an earlier run so that CrearBase starts fresh.
            if (db.ProbarConexion(destino)) db.BorrarBase(destino);
            db.CrearBase(destino);

            // The source cannot be backed up, so the target must be left as it was.
            db.BackUp("/tmp/ut_backup_fallido.fbk", origen, destino);

            // The target still accepts a connection, so the failed backup did not remove it.
            Assert.True(db.ProbarConexion(destino));
            db.BorrarBase(destino);
        }

        [Fact]
        public void PostgreSQL_CrearGenerador_DentroDeUnaTransaccionCreaLaSecuenciaAunqueYaExista()
        {
            ISQL db = AbrirPostgreSQL();
            db.Execute("DROP SEQUENCE IF EXISTS ut_gen");

            // ExisteGenerador always answers false here, so callers create the generator every time.
            db.InicioTransaccion();
            // The unquoted upper-case name folds to ut_gen in PostgreSQL. The second call, on a
            // sequence that now exists, must still return true.
            Assert.True(db.CrearGenerador("UT_GEN"));
            Assert.True(db.CrearGenerador("UT_GEN"));
            // Setting the sequence to 41 means the first nextval after commit returns 42.
            Assert.True(db.SetGenerator("ut_gen", 41));
            db.FinTransaccion();

            using (IDataReader r = db.GetReader("SELECT nextval('ut_gen')"))
            {
                Assert.True(r.Read());
                Assert.Equal(42L, r.GetInt64(0));
            }
            db.Execute("DROP SEQUENCE ut_gen");
            db.CerrarConexion();
        }

        [Fact]
        public void PostgreSQL_InsertaConParametrosLeeYDeshaceLaTransaccion()
        {
            ISQL db = AbrirPostgreSQL();
            db.Execute("DROP TABLE IF EXISTS ut_sql_prueba");
            Assert.True(db.Execute("CREATE TABLE ut_sql_prueba (id integer PRIMARY KEY, nombre varchar(40))"));

            db.InicioTransaccion();
            db.AddParameter(db.GP() + "id", 7);
            db.AddParameter(db.GP() + "nombre", "Ñandú");
            Assert.True(db.Execute("INSERT INTO ut_sql_prueba (id, nombre) VALUES (@id, @nombre)"));
            // No ClearAllParameters was called, so @id is still bound to 7 from the insert.
            using (IDataReader r = db.GetReader("SELECT nombre FROM ut_sql_prueba WHERE id = @id"))
            {
                Assert.True(r.Read());
                Assert.Equal("Ñandú", r.GetString(0));
            }
            db.RollbackTransaccion();

            // After the rollback the table must be empty.
            using (IDataReader r = db.GetReader("SELECT nombre FROM ut_sql_prueba"))
                Assert.False(r.Read());
            db.Execute("DROP TABLE ut_sql_prueba");
            db.CerrarConexion();
        }

        [Fact]
        public void PostgreSQL_ClaveIncorrecta_DevuelveElErrorSinLanzar()
        {
            // The open is expected not to throw here. The failure has to show up in the calls
            // below.
            ISQL db = AbrirPostgreSQL("incorrecta");

            string err = "";
            // This overload reports failure by returning false and filling err.
            Assert.False(db.Execute("SELECT 1", false, ref err));
            Assert.NotEqual("", err);
            Assert.False(db.ProbarConexion());
        }
    }
}
