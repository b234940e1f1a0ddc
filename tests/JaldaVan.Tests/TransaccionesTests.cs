/*
 * Exercises ServiciosBW against the Firebird source database: the logging of a refused connection,
 * the age window for pending transactions, a lookup by sheet number, and the destination key of an
 * accounting delete. Tests that need rows insert them with random numbers through Lugar.Ejecutar.
 * Each such test opens an unpooled Entorno on that same database and deletes its rows in a finally
 * block after disconnecting.
 */
using System;
using System.Data;
using System.IO;
using SylaVel;
using Xunit;

namespace JaldaVan.Tests
{
    public class TransaccionesTests
    {
        [Fact]
        public void ClaveErroneaDeLaFuenteQuedaEnElLog()
        {
            string d = Lugar.Temporal();
            // ArchLogTransac is static, so it is set before the run; because it points into a
            // fresh temp folder, the log holds only this test's lines.
            ServiciosBW.ArchLogTransac = Path.Combine(d, "TransaccionesLog.txt");
            var srv = new ServiciosBW();
            // The password tag holds the encrypted form of a value other than the user's password,
            // so the source refuses the connection.
            string ajustes = Lugar.Ajustes(d, "Transacciones", "EPFuente", "127.0.0.1", "BDFuente", Lugar.Fuente, "PortFuente", "3050",
                "UserFuente", Lugar.Usuario, "PassFuente", srv.EncriptarCadena("~y~"), "Days", "365");

            srv.DoTransacciones(ajustes, "Transacciones");

            // The connection error's own text is a hidden string of UtilData (String.Empty), so the
            // line carries none; no transaction is read.
            string log = File.ReadAllText(ServiciosBW.ArchLogTransac);
            Assert.Contains("-ERROR:DO PLANILLA-", log);
            Assert.DoesNotContain("Transacciones --> Transacciones", log);
        }

        [Fact]
        public void PendientesSonLasDeLosUltimosDias()
        {
            // Next's upper bound is exclusive, so reciente lies in 100000–899999, and vieja, one
            // above it, cannot clash with it.
            int reciente = new Random().Next(100000, 900000), vieja = reciente + 1;
            Lugar.Ejecutar("INSERT INTO GRL_TRANSACCIONES (NUMERO_, ESTADO_, ULTFCH_) VALUES (@p0, 1, @p1)", reciente, DateTime.Today);
            // This row is dated 400 days back, outside the 365-day window asked for below, while
            // the row dated today falls inside it.
            Lugar.Ejecutar("INSERT INTO GRL_TRANSACCIONES (NUMERO_, ESTADO_, ULTFCH_) VALUES (@p0, 1, @p1)", vieja, DateTime.Today.AddDays(-400));
            var en = new Entorno(Comunes.FuncionesComunes.EMotores.Firebird) { EntornoUnico = true, ConPool = false, Server = "127.0.0.1", Port = 3050, Base = Lugar.Fuente, User = Lugar.Usuario, Pass = Lugar.Clave };
            en.Conectar();
            try
            {
                DataTable dt = new ServiciosBW().GetTransaccionesPendientes(en, 365);
                Assert.Single(dt.Select("NUMERO_ = " + reciente));
                Assert.Empty(dt.Select("NUMERO_ = " + vieja));
            }
            finally
            {
                en.DesConectar();
                Lugar.Ejecutar("DELETE FROM GRL_TRANSACCIONES WHERE NUMERO_ IN (@p0, @p1)", reciente, vieja);
            }
        }

        /// <summary>A filter on the sheet number alone, with no OR filter, lists that sheet's transactions.</summary>
        [Fact]
        public void ConsultarTranSoloPorPlanilla()
        {
            int n = new Random().Next(1000, 30000);
            // The same number n is the key of the sheet, the novelty and the transaction, and type
            // 7 ties the three rows together.
            Lugar.Ejecutar("INSERT INTO GRL_PLANILLAS (TIPO_, NUMINT_, NUMERO_) VALUES (7, @p0, @p0)", n);
            Lugar.Ejecutar("INSERT INTO GRL_NOVEDADES (TIPO_, NUMERO_, NUMINT_) VALUES (7, @p0, @p0)", n);
            Lugar.Ejecutar("INSERT INTO GRL_TRANSACCIONES (NUMERO_, TIPO_, NOVEDAD_) VALUES (@p0, 7, @p0)", n);
            var en = new Entorno(Comunes.FuncionesComunes.EMotores.Firebird) { EntornoUnico = true, ConPool = false, Server = "127.0.0.1", Port = 3050, Base = Lugar.Fuente, User = Lugar.Usuario, Pass = Lugar.Clave };
            en.Conectar();
            try
            {
                // The filter holds only NUMERO_; the result is expected to show the sheet number
                // in column PLANILL_.
                DataTable dt = new ServiciosBW { Ent = en }.ConsultarTran(new System.Collections.Generic.Dictionary<string, object> { { "NUMERO_", n } });
                Assert.Single(dt.Select("PLANILL_ = " + n));
            }
            finally
            {
                en.DesConectar();
                // Rows are removed in the reverse order of their inserts.
                Lugar.Ejecutar("DELETE FROM GRL_TRANSACCIONES WHERE NUMERO_ = @p0", n);
                Lugar.Ejecutar("DELETE FROM GRL_NOVEDADES WHERE TIPO_ = 7 AND NUMERO_ = @p0", n);
                Lugar.Ejecutar("DELETE FROM GRL_PLANILLAS WHERE TIPO_ = 7 AND NUMINT_ = @p0", n);
            }
        }

        /// <summary>
        /// A delete of an accounting entry with no destination key takes the key of the entry's
        /// accounting add (TABLA_ CON) and goes on to delete that entry in the destination.
        /// </summary>
        [Fact]
        public void BorrarContableSinClaveTomaLaDelAltaContable()
        {
            // asiento is the destination key: for example, alta 123456 gives 900123456, which
            // stays apart from the transaction numbers.
            int alta = new Random().Next(100000, 900000), asiento = 900000000 + alta;
            // The accounting add has action 'A' and table 'CON', its own number as REGISTRO_, and
            // the destination key in PKDEST_.
            Lugar.Ejecutar("INSERT INTO GRL_TRANSACCIONES (NUMERO_, ORIGEN_, TABLA_, ACCION_, REGISTRO_, EMP_, PKDEST_, ESTADO_) VALUES (@p0, 'CON', 'CON', 'A', @p0, 1, @p1, 2)", alta, asiento);
            var en = new Entorno(Comunes.FuncionesComunes.EMotores.Firebird) { EntornoUnico = true, ConPool = false, Server = "127.0.0.1", Port = 3050, Base = Lugar.Fuente, User = Lugar.Usuario, Pass = Lugar.Clave };
            en.Conectar();
            try
            {
                var t = new DataTable();
                foreach (string c in new[] { "NUMERO_", "ORIGEN_", "ACCION_", "REGISTRO_", "EMP_", "PKDEST_" }) t.Columns.Add(c, typeof(object));
                // The delete row has a new number, action 'B', REGISTRO_ pointing at the add, and
                // PKDEST_ 0, so it carries no destination key of its own.
                DataRow baja = t.Rows.Add(alta + 1, "CON", "B", alta, 1, 0);
                string observ = "";

                // The same Entorno is passed as both source and destination; observ collects the
                // method's notes by reference.
                new ServiciosBW().DoTransacContable(en, baja, ref observ, en);

                // The key is found, so the delete is not held back as an add not yet copied.
                Assert.DoesNotContain("falta copiar Asiento", observ);
            }
            finally
            {
                en.DesConectar();
                Lugar.Ejecutar("DELETE FROM GRL_TRANSACCIONES WHERE NUMERO_ = @p0", alta);
            }
        }
    }
}
