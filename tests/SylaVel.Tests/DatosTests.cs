/*
 * Runs the SylaVel data layer against the demo Firebird database. It covers adding, reading,
 * changing and deleting table objects, an update built as SQL text, search by terms, status and
 * foreign-key lookups, user and client sign-in, menus from the seed, and sending a configuration
 * group to a portal over HTTP. Each test opens its own Entorno from NuevoEntorno inside a using
 * block, and keys for the rows it makes are drawn from the clock.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;
using SylaVel;
using Xunit;

namespace SylaVel.Tests
{
    /// <summary>
    /// The data layer on the demo database that scripts/setup.sh makes from db/ (schema and seed).
    /// </summary>
    public class DatosTests
    {
        /// <summary>
        /// Server, database and password come from SABIO_DB_SERVER, SABIO_DB_BASE and SABIO_DB_PASS
        /// when those are set, with local defaults otherwise; the user is always SYSDBA on port
        /// 3050.
        /// </summary>
        private static Entorno NuevoEntorno()
        {
            return new Entorno(Comunes.FuncionesComunes.EMotores.Firebird)
            {
                EntornoUnico = true,
                Server = Environment.GetEnvironmentVariable("SABIO_DB_SERVER") ?? "127.0.0.1",
                Base = Environment.GetEnvironmentVariable("SABIO_DB_BASE") ?? "demo",
                User = "SYSDBA",
                Pass = Environment.GetEnvironmentVariable("SABIO_DB_PASS") ?? "masterkey",
                Port = 3050
            };
        }

        [Fact]
        public void Articulo_Agregar_Consultar_Modificar_Eliminar()
        {
            using (Entorno en = NuevoEntorno())
            {
                en.Conectar();
                // Substring(8) drops the leading digits of the tick count, which change slowest;
                // ticks 638000000012345678 give the code "T0012345678".
                string codigo = "T" + DateTime.Now.Ticks.ToString().Substring(8);
                string err = "";
                ARTICULOS nuevo = new ARTICULOS(en) { CODIGO_ = codigo, DESCRI_ = "Prueba", SUBRUB_ = 1, TIPMOV_ = 1, PRESEN_ = 1, PRELIS_ = 12.5m };
                // Agregar returns false and fills err on failure, so err also serves as the
                // assertion message.
                Assert.True(nuevo.Agregar(false, ref err), err);

                DataTable dt = new DataTable();
                // The Entorno's DB keeps parameters between calls, so they are cleared before @COD
                // is added for the WHERE text.
                en.DB.ClearAllParameters();
                en.DB.AddParameter("@COD", codigo);
                nuevo.Consultar(dt, "CODIGO_ = @COD");
                Assert.Single(dt.Rows);
                Assert.Equal("Prueba", dt.Rows[0]["DESCRI_"]);

                // Validar reads the row for the key set on the object into its properties and
                // returns whether a row was found.
                ARTICULOS leido = new ARTICULOS(en) { CODIGO_ = codigo };
                Assert.True(leido.Validar());
                Assert.Equal(12.5m, leido.PRELIS_);
                leido.DESCRI_ = "Cambiado";
                Assert.True(leido.Modificar("", ref err), err);
                ARTICULOS otraVez = new ARTICULOS(en) { CODIGO_ = codigo };
                Assert.True(otraVez.Validar());
                Assert.Equal("Cambiado", otraVez.DESCRI_);

                ARTICULOS duplicado = new ARTICULOS(en) { CODIGO_ = codigo, DESCRI_ = "Otro", SUBRUB_ = 1, TIPMOV_ = 1, PRESEN_ = 1 };
                err = "";
                // A second add with the same code fails, and the error text names the primary key
                // violation.
                Assert.False(duplicado.Agregar(false, ref err));
                Assert.Contains("PRIMARY", err);

                Assert.True(otraVez.Eliminar("", false, ref err), err);
                // After the delete, a lookup by the same code finds nothing.
                Assert.False(new ARTICULOS(en) { CODIGO_ = codigo }.Validar());
            }
        }

        [Fact]
        public void Cuenta_Agregar_Modificar_Eliminar()
        {
            using (Entorno en = NuevoEntorno())
            {
                en.Conectar();
                // Ticks modulo 90000 keep the key in the range 900000–989999.
                int numint = 900000 + (int)(DateTime.Now.Ticks % 90000);
                string err = "";
                CUENTAS cta = new CUENTAS(en) { NUMINT_ = numint, TIPO_ = 1, NUMERO_ = numint, NOMBRE_ = "Cuenta de prueba", HABILI_ = true };
                Assert.True(cta.Agregar(false, ref err), err);

                CUENTAS leida = new CUENTAS(en) { NUMINT_ = numint };
                Assert.True(leida.Validar());
                Assert.Equal("Cuenta de prueba", leida.NOMBRE_);
                leida.NOMBRE_ = "Cuenta cambiada";
                Assert.True(leida.Modificar("", ref err), err);
                CUENTAS otraVez = new CUENTAS(en) { NUMINT_ = numint };
                Assert.True(otraVez.Validar());
                Assert.Equal("Cuenta cambiada", otraVez.NOMBRE_);

                // An add under the same NUMINT_ is rejected while the first row exists.
                Assert.False(new CUENTAS(en) { NUMINT_ = numint, TIPO_ = 1, NOMBRE_ = "Otra" }.Agregar(false, ref err));

                Assert.True(otraVez.Eliminar("", false, ref err), err);
                Assert.False(new CUENTAS(en) { NUMINT_ = numint }.Validar());
            }
        }

        [Fact]
        public void Cuenta_GetUpdate_ConNombreDelLargoDeLaColumna_Graba()
        {
            using (Entorno en = NuevoEntorno())
            {
                en.Conectar();
                int numint = 900000 + (int)(DateTime.Now.Ticks % 90000);
                string err = "";
                Assert.True(new CUENTAS(en) { NUMINT_ = numint, TIPO_ = 1, NUMERO_ = numint, NOMBRE_ = "Corto", HABILI_ = true }.Agregar(false, ref err), err);
                try
                {
                    // The name is 100 characters long, which the test name ties to the length of
                    // the NOMBRE_ column.
                    string nombre = new string('N', 100);
                    CUENTAS cta = new CUENTAS(en) { NUMINT_ = numint, NOMBRE_ = nombre };
                    // The import job hands GetUpdate its dictionary of SQL functions, empty here.
                    cta.FuncSQLImportacion = new System.Collections.Generic.Dictionary<string, string>();
                    // GetUpdate returns the UPDATE text for the listed field only, and that text
                    // is run directly through DB.Execute rather than through Modificar.
                    string sql = cta.GetUpdate("", new[] { "NOMBRE_" });
                    Assert.True(en.DB.Execute(sql, true, ref err), err);
                    CUENTAS leida = new CUENTAS(en) { NUMINT_ = numint };
                    Assert.True(leida.Validar());
                    Assert.Equal(nombre, leida.NOMBRE_);
                }
                finally
                {
                    // Cleanup runs whether or not the update passed.
                    new CUENTAS(en) { NUMINT_ = numint }.Eliminar("", false, ref err);
                }
            }
        }

        [Fact]
        public void Buscador_TerminosSinFiltroFijo_TraeCadaArticuloEnOrden()
        {
            using (Entorno en = NuevoEntorno())
            {
                en.Conectar();
                BuscadorHelper bus = new BuscadorHelper(en)
                {
                    CampoPK = "CODIGO_",
                    SQLSelect = "SELECT CODIGO_, DESCRI_ FROM ARTICULOS",
                    SQLOrden = "ORDER BY CODIGO_",
                    Campos_ = new System.Collections.Generic.List<DataColumn>
                    {
                        new DataColumn("CODIGO_", typeof(string)),
                        new DataColumn("DESCRI_", typeof(string))
                    }
                };
                // The terms go in comma-separated and out of order; the rows come back in
                // SQLOrden's order, one per code.
                DataTable dt = bus.RetrieveData("ART002,ART001");
                Assert.NotNull(dt);
                Assert.Equal(new[] { "ART001", "ART002" }, dt.Rows.Cast<DataRow>().Select(r => r["CODIGO_"].ToString()).ToArray());
            }
        }

        [Fact]
        public void HojaRuta_ElEstadoSeBuscaEnElCatalogoDeEstadosDeHoja()
        {
            using (Entorno en = NuevoEntorno())
            {
                en.Conectar();
                // Ticks modulo 900 keep the status number in 9000–9899, within the range of short.
                short numero = (short)(9000 + DateTime.Now.Ticks % 900);
                string err = "";
                Assert.True(new ESTADOS_HOJA_RUTA(en) { NUMERO_ = numero, NOMBRE_ = "En reparto" }.Agregar(false, ref err), err);
                try
                {
                    // The lookup of the status column: the table named by its key, searched by the field in its value.
                    DataColumn estado = new HOJAS_RUTA(en).Columns["ESTADO_"];
                    // The column's ExtendedProperties hold exactly one entry, keyed by the name of
                    // the lookup table.
                    string tabla = estado.ExtendedProperties.Keys.Cast<string>().Single();
                    // Sistema.GetTabla turns that name into a table object, which is expected to
                    // be an ESTADOS_HOJA_RUTA.
                    ESTADOS_HOJA_RUTA catalogo = Assert.IsType<ESTADOS_HOJA_RUTA>(Sistema.GetTabla(tabla, en));
                    Assert.Equal("NUMERO_", estado.ExtendedProperties[tabla]);
                    // Setting the key and calling Validar loads the status row just added, which
                    // shows that the lookup reaches the right catalog.
                    catalogo.NUMERO_ = numero;
                    Assert.True(catalogo.Validar());
                    Assert.Equal("En reparto", catalogo.NOMBRE_);
                }
                finally
                {
                    new ESTADOS_HOJA_RUTA(en) { NUMERO_ = numero }.Eliminar("", false, ref err);
                }
            }
        }

        [Fact]
        public void RelacionesFK_DosColumnasHaciaLaMismaTabla_DanUnaEntrada()
        {
            using (Entorno en = NuevoEntorno())
            {
                // CUENTA_ and CONTACTO_ both point at the contact table, under the same key.
                var fk = new CRM_MOV_RELACIONES(en).ObtenerRelacionesFK();
                // The ordinal sort keeps the comparison independent of culture.
                Assert.Equal(new[] { "_FK_AGENTE_", "_FK_CONTACTO_", "_FK_ESTADO_", "_FK_ORIGEN_", "_FK_RELACION_" }, fk.Keys.OrderBy(k => k, StringComparer.Ordinal));
            }
        }

        [Fact]
        public void SetUser_ConLaClaveDelSeed_DaUsuarioYEmpresa()
        {
            using (Entorno en = NuevoEntorno())
            {
                // SetUser answers "OK" on success and "MAL" otherwise, and fills Usuario and
                // Empresa.
                Assert.Equal("OK", en.SetUser("admin", "admin123"));
                Assert.True(en.Logueado);
                Assert.Equal("Administrador", en.Usuario.NOMBRE_);
                Assert.Equal("Empresa Demo", en.Empresa.NOMBRE_);
            }
        }

        [Fact]
        public void SetUser_Y_SetCliente_RechazanClaveIncorrectaYUsuarioDesconocido()
        {
            using (Entorno en = NuevoEntorno())
            {
                Assert.Equal("MAL", en.SetUser("admin", "otra"));
                Assert.False(en.Logueado);
                // An unknown user gets the same "MAL" as a wrong password.
                Assert.Equal("MAL", en.SetUser("nadie", "admin123"));
                Assert.Equal("MAL", en.SetCliente("cliente@demo.local", "otra"));
                Assert.False(en.Logueado);
                // SetCliente signs in a client by e-mail and fills CuentaB2B.
                Assert.Equal("OK", en.SetCliente("cliente@demo.local", "cliente123"));
                Assert.Equal("Cliente Demo", en.CuentaB2B.NOMBRE_);
            }
        }

        [Fact]
        public void Menu_DelUsuarioYDelCliente_SaleDelSeed()
        {
            using (Entorno en = NuevoEntorno())
            {
                Assert.Equal("OK", en.SetUser("admin", "admin123"));
                DataTable arbol = en.GetArbol();
                // The first row of the tree is the root "Gestion", and VENTAS sits below it.
                Assert.Equal("Gestion", arbol.Rows[0]["CODIGO"]);
                Assert.Contains(arbol.Rows.Cast<DataRow>(), r => (string)r["CODIGO"] == "VENTAS" && (string)r["PADRE"] == "Gestion");
                DataTable nodos = en.GetNodos();
                Assert.Contains(nodos.Rows.Cast<DataRow>(), r => (string)r["FORMUL"] == "FrmVenCom" && (string)r["CODRAM"] == "VENTAS");
                // PedidoFarmaPanel appears among the user's nodes and, further down, the client's,
                // while FrmVenCom appears only among the user's.
                Assert.Contains(nodos.Rows.Cast<DataRow>(), r => (string)r["FORMUL"] == "PedidoFarmaPanel");
            }
            using (Entorno cli = NuevoEntorno())
            {
                Assert.Equal("OK", cli.SetCliente("cliente@demo.local", "cliente123"));
                DataTable nodos = cli.GetNodos();
                Assert.Contains(nodos.Rows.Cast<DataRow>(), r => (string)r["FORMUL"] == "PedidoFarmaPanel");
                Assert.DoesNotContain(nodos.Rows.Cast<DataRow>(), r => (string)r["FORMUL"] == "FrmVenCom");
            }
        }

        /// <summary>
        /// A changed group is sent to the portal as Publicar sends it, and the portal's empty
        /// answer gives success.
        /// </summary>
        [Fact]
        public void Actualizar_EnviaElGrupoAlPortal()
        {
            using (Entorno en = NuevoEntorno())
            {
                en.Conectar();
                // The CUIT, set only in memory, becomes the first path segment of the request.
                en.Empresa.CUIT_ = "30711111118";
                // Binding to port 0 lets the system pick a free port, which is released at once so
                // HttpListener can take it.
                TcpListener libre = new TcpListener(IPAddress.Loopback, 0);
                libre.Start();
                int puerto = ((IPEndPoint)libre.LocalEndpoint).Port;
                libre.Stop();
                using (HttpListener portal = new HttpListener())
                {
                    portal.Prefixes.Add($"http://127.0.0.1:{puerto}/cfg/");
                    portal.Start();
                    string recibido = null;
                    // Serves one request on a background task and records its method, path and
                    // body; closing the response sends an empty answer.
                    Task atiende = Task.Run(() =>
                    {
                        HttpListenerContext ctx = portal.GetContext();
                        recibido = ctx.Request.HttpMethod + " " + ctx.Request.Url.AbsolutePath + " " + new StreamReader(ctx.Request.InputStream).ReadToEnd();
                        ctx.Response.Close();
                    });

                    BEConfiguraciones cfg = new BEConfiguraciones(en) { UrlAPI = $"http://127.0.0.1:{puerto}/cfg/" };
                    // The type table holds the group number, the group name and the name of the
                    // setting sent: here group 1, Facturacion, Talonarios.
                    cfg.dtTiposConfig_ = new DataTable();
                    cfg.dtTiposConfig_.Columns.Add("grupo", typeof(int));
                    cfg.dtTiposConfig_.Columns.Add("nombreGrupo");
                    cfg.dtTiposConfig_.Columns.Add("nombre");
                    cfg.dtTiposConfig_.Rows.Add(1, "Facturacion", "Talonarios");

                    string errores = "";
                    // The group value 1 is cast to the enum; errores receives any failure text.
                    Assert.True(cfg.Actualizar((Comunes.FuncionesComunes.EGruposConfigERP)1, 1, ref errores), errores);
                    // The portal task has up to 5 seconds to receive the request.
                    Assert.True(atiende.Wait(5000));
                    // The path is /cfg/ followed by the CUIT and the group number, and a space
                    // separates the path from the body.
                    Assert.StartsWith("POST /cfg/30711111118/1 ", recibido);
                    Assert.Contains("Talonarios", recibido);
                }
            }
        }
    }
}
