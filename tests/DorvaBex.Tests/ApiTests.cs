/*
 * Starts the built DorvaBex web program as a child process and drives its HTTP API from tests.
 * Programa is an xUnit class fixture: its constructor locates the build output from the test's own
 * bin folder, reads the demo company settings, launches the program and polls /test until it
 * answers; ApiTests shares that one instance and Dispose kills the process tree. Get logs in as
 * ADMIN before each request to carry a bearer token, and Sql opens its own Firebird connection
 * from the same settings so tests can plant or remove rows the API then reads.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Net.Http.Json;
using System.Text.Json;
using System.Threading;
using System.Threading.Tasks;
using FirebirdSql.Data.FirebirdClient;
using Xunit;

namespace DorvaBex.Tests
{
    /// <summary>
    /// The DorvaBex program started from its build output on a port of its own, over the demo
    /// database its appsettings.json names.
    /// </summary>
    public sealed class Programa : IDisposable
    {
        private readonly Process proceso;
        private readonly JsonElement empresa;
        public HttpClient Http { get; } = new HttpClient { BaseAddress = new Uri("http://127.0.0.1:5123") };

        public Programa()
        {
            var bin = new DirectoryInfo(AppContext.BaseDirectory);
            // The last two folder names of the test output (configuration and target framework)
            // are reused, so the program is looked for under the same build flavour the tests were
            // built with.
            string dir = Path.Combine(bin.Parent.Parent.Parent.Parent.Parent.FullName, "023_DorvaBex", "src", "bin", bin.Parent.Name, bin.Name);
            empresa = JsonDocument.Parse(File.ReadAllText(Path.Combine(dir, "appsettings.json"))).RootElement.GetProperty("settings").GetProperty("empresas").GetProperty("demo");
            proceso = Process.Start(new ProcessStartInfo("dotnet", "DorvaBex.dll --urls " + Http.BaseAddress)
            { WorkingDirectory = dir, RedirectStandardOutput = true, RedirectStandardError = true });
            proceso.OutputDataReceived += (s, e) => { };
            proceso.ErrorDataReceived += (s, e) => { };
            // Both streams are redirected and drained asynchronously by handlers that drop the
            // text, so a full pipe buffer cannot stall the child process.
            proceso.BeginOutputReadLine();
            proceso.BeginErrorReadLine();
            // Up to 60 tries half a second apart, about 30 seconds; a refused connection surfaces
            // from .Result as AggregateException and is simply retried.
            for (int i = 0; i < 60; i++)
            {
                try { if (Http.GetAsync("/test").Result.IsSuccessStatusCode) return; } catch (AggregateException) { }
                Thread.Sleep(500);
            }
            // The process is killed before throwing, since a constructor that throws leaves no
            // fixture for xUnit to dispose.
            Dispose();
            throw new InvalidOperationException("DorvaBex no arranco.");
        }

        public Task<HttpResponseMessage> Login(string clave) =>
            Http.PostAsJsonAsync("/cuenta/login", new { NOMBRE = "ADMIN", CLAVE = clave, ALIAS = "demo" });

        /// <summary>A GET carrying the seeded staff user's token.</summary>
        public async Task<HttpResponseMessage> Get(string url)
        {
            // Every call logs in again, so each Get costs two requests and always carries a
            // freshly issued token.
            var login = await (await Login("admin123")).Content.ReadFromJsonAsync<JsonElement>();
            var pedido = new HttpRequestMessage(HttpMethod.Get, url);
            pedido.Headers.Authorization = new AuthenticationHeaderValue("Bearer", login.GetProperty("Token").GetString());
            return await Http.SendAsync(pedido);
        }

        /// <summary>Runs a statement on the program's database, for the rows a test makes.</summary>
        public void Sql(string sql, params object[] valores)
        {
            string cs = $"database={empresa.GetProperty("database")};data source={empresa.GetProperty("server")};port={empresa.GetProperty("port")};user={empresa.GetProperty("user")};password={empresa.GetProperty("pass")}";
            using var cn = new FbConnection(cs);
            cn.Open();
            using var cmd = new FbCommand(sql, cn);
            // Values bind by position to @p0, @p1 and so on, in the order they are passed.
            for (int i = 0; i < valores.Length; i++) cmd.Parameters.AddWithValue("@p" + i, valores[i]);
            cmd.ExecuteNonQuery();
        }

        public void Dispose()
        {
            // Kill(true) ends the whole process tree, including anything the dotnet host started.
            if (!proceso.HasExited) proceso.Kill(true);
            proceso.Dispose();
        }
    }

    public class ApiTests : IClassFixture<Programa>
    {
        private readonly Programa api;

        public ApiTests(Programa api) => this.api = api;

        [Fact]
        public async Task Test_lista_las_empresas_de_la_configuracion()
        {
            var r = await api.Http.GetAsync("/test");
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Contains("\"Alias\":\"demo\"", await r.Content.ReadAsStringAsync());
        }

        [Fact]
        public async Task Login_da_un_token_rechaza_la_clave_mala_y_sin_token_no_se_entra()
        {
            Assert.Equal(HttpStatusCode.OK, (await api.Login("admin123")).StatusCode);
            Assert.Equal(HttpStatusCode.BadRequest, (await api.Login("otra")).StatusCode);
            Assert.Equal(HttpStatusCode.Unauthorized, (await api.Http.GetAsync("/cuenta/get")).StatusCode);
        }

        [Fact]
        public async Task Cuentas_y_codigos_de_barra_por_los_servicios_de_022()
        {
            // The fixed number is deleted first so a row left by an earlier failed run does not
            // collide with the insert.
            api.Sql("delete from CONFIGS_CODIGOSBARRA where NUMERO_ = @p0", 990002);
            api.Sql("insert into CONFIGS_CODIGOSBARRA (NUMERO_, NOMBRE_, LARTOT_, PESABLE_, REPITE_, UBICOD_, LARCOD_, UBIPES_, LARPES_, EMPCON_, DECIMALS_, EMPRESA_) values (@p0, 'PRUEBA023', 13, 0, 0, 1, 13, 0, 0, 0, 0, 1)", 990002);
            Assert.Contains("Cliente Demo", await (await api.Get("/cuenta/get")).Content.ReadAsStringAsync());
            Assert.Contains("PRUEBA023", await (await api.Get("/codbar/get")).Content.ReadAsStringAsync());
        }

        [Fact]
        public async Task Maestro_de_productos()
        {
            var r = await api.Get("/maestroproductos/get");
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Contains("ART002", await r.Content.ReadAsStringAsync());
        }

        [Fact]
        public async Task Pedidos_de_un_usuario_dado_de_baja_con_su_token_dan_error()
        {
            // A user logs in, is then removed from USUARIOS, and lists the order headers with the token he still holds.
            api.Sql("delete from USUARIOS where NUMERO_ = @p0", 9902);
            // The new user copies user 1's stored password and flags, so the same password as the
            // seeded admin logs it in.
            api.Sql("insert into USUARIOS (NUMERO_, LOGIN_, NOMBRE_, CLAVE_, AREA_, HABILI_, UNINEG_, ESROOT_, DEPOSI_, PTOVTA_, ACTIVO_) select @p0, 'PRUEBA023', 'Prueba', CLAVE_, AREA_, HABILI_, UNINEG_, ESROOT_, DEPOSI_, PTOVTA_, ACTIVO_ from USUARIOS where NUMERO_ = 1", 9902);
            var login = await (await api.Http.PostAsJsonAsync("/cuenta/login", new { NOMBRE = "PRUEBA023", CLAVE = "admin123", ALIAS = "demo" })).Content.ReadFromJsonAsync<JsonElement>();
            // Deleting the user after login leaves a token that still validates while its user row
            // is gone; the API is expected to answer 400 with its not-found message rather than
            // 401.
            api.Sql("delete from USUARIOS where NUMERO_ = @p0", 9902);

            var pedido = new HttpRequestMessage(HttpMethod.Get, "/pedido/cabeceras");
            pedido.Headers.Authorization = new AuthenticationHeaderValue("Bearer", login.GetProperty("Token").GetString());
            var r = await api.Http.SendAsync(pedido);

            Assert.Equal(HttpStatusCode.BadRequest, r.StatusCode);
            Assert.Contains("No se encontro el usuario", await r.Content.ReadAsStringAsync());
        }
    }
}
