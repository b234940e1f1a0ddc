/*
 * Starts the built SabioAPI program as a child process and tests its HTTP endpoints. xUnit shares
 * one Programa across ApiTests as a class fixture and disposes it after them. Programa launches
 * the program on a fixed local port and waits until /test answers. It then offers an HttpClient, a
 * login, requests that carry a token, and direct SQL on the database named by the demo entry of
 * the program's appsettings.json. Tests that seed rows use key 990001 and delete it before
 * inserting, so a row left by an earlier run does not block the insert.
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

namespace SabioAPI.Tests
{
    /// <summary>
    /// The SabioAPI program started from its build output on a port of its own, over the demo
    /// database its appsettings.json names.
    /// </summary>
    public sealed class Programa : IDisposable
    {
        private readonly Process proceso;
        /// <summary>
        /// The demo company entry of the program's settings, read once and used by Sql to build its
        /// connection.
        /// </summary>
        private readonly JsonElement empresa;
        public HttpClient Http { get; } = new HttpClient { BaseAddress = new Uri("http://127.0.0.1:5122") };

        public Programa()
        {
            var bin = new DirectoryInfo(AppContext.BaseDirectory);
            // For a layout like tests/SabioAPI.Tests/bin/Debug/X, five parents up from the test
            // build folder is the repository root; the program's own build folder is then found
            // under the same configuration and framework folder names.
            string dir = Path.Combine(bin.Parent.Parent.Parent.Parent.Parent.FullName, "022_SabioAPI", "src", "bin", bin.Parent.Name, bin.Name);
            empresa = JsonDocument.Parse(File.ReadAllText(Path.Combine(dir, "appsettings.json"))).RootElement.GetProperty("Settings").GetProperty("Empresas").GetProperty("demo");
            proceso = Process.Start(new ProcessStartInfo("dotnet", "SabioAPI.dll --urls " + Http.BaseAddress)
            { WorkingDirectory = dir, RedirectStandardOutput = true, RedirectStandardError = true });
            // Output and error are redirected and read asynchronously by handlers that drop every
            // line; this keeps the pipes drained so the program does not stall on a full pipe.
            proceso.OutputDataReceived += (s, e) => { };
            proceso.ErrorDataReceived += (s, e) => { };
            proceso.BeginOutputReadLine();
            proceso.BeginErrorReadLine();
            // The program gets up to 60 tries, 500 ms apart, about 30 seconds in all, to start
            // answering.
            for (int i = 0; i < 60; i++)
            {
                // .Result wraps a refused connection in AggregateException, which is ignored here
                // while the program is still starting.
                try { if (Http.GetAsync("/test").Result.IsSuccessStatusCode) return; } catch (AggregateException) { }
                Thread.Sleep(500);
            }
            // A constructor that throws leaves no instance to dispose, so the process is killed
            // here before the exception is thrown.
            Dispose();
            throw new InvalidOperationException("SabioAPI no arranco.");
        }

        public Task<HttpResponseMessage> Login(string clave) =>
            Http.PostAsJsonAsync("/cuenta/login", new { NOMBRE = "ADMIN", CLAVE = clave, ALIAS = "demo", TIPOUSUARIO = 0 });

        /// <summary>A request carrying the seeded staff user's token.</summary>
        public async Task<HttpResponseMessage> Enviar(HttpMethod metodo, string url, object cuerpo = null)
        {
            // Each call signs in again as ADMIN and reads Token from the answer; if the answer has
            // no Token property, GetProperty throws.
            var login = await (await Login("admin123")).Content.ReadFromJsonAsync<JsonElement>();
            // A null body sends the request with no content, as the GET calls need.
            var pedido = new HttpRequestMessage(metodo, url) { Content = cuerpo == null ? null : JsonContent.Create(cuerpo) };
            pedido.Headers.Authorization = new AuthenticationHeaderValue("Bearer", login.GetProperty("Token").GetString());
            return await Http.SendAsync(pedido);
        }

        /// <summary>Runs a statement on the program's database, for the rows a test makes.</summary>
        public object Sql(string sql, params object[] valores)
        {
            // Each JsonElement prints as its raw text, so string and number values both enter the
            // connection string as written in appsettings.json.
            string cs = $"database={empresa.GetProperty("database")};data source={empresa.GetProperty("server")};port={empresa.GetProperty("port")};user={empresa.GetProperty("user")};password={empresa.GetProperty("pass")}";
            using var cn = new FbConnection(cs);
            cn.Open();
            using var cmd = new FbCommand(sql, cn);
            for (int i = 0; i < valores.Length; i++) cmd.Parameters.AddWithValue("@p" + i, valores[i]);
            // Returns the first column of the first row; callers use the value only for selects.
            return cmd.ExecuteScalar();
        }

        public void Dispose()
        {
            // Kill(true) also ends the child processes of the dotnet host.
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
            // A wrong password is answered with 400, not 401.
            Assert.Equal(HttpStatusCode.BadRequest, (await api.Login("otra")).StatusCode);
            // A seller signs in by its e-mail and password too, and only with the right one.
            foreach (var (clave, estado) in new[] { ("vendedor123", HttpStatusCode.OK), ("otra", HttpStatusCode.BadRequest) })
                Assert.Equal(estado, (await api.Http.PostAsJsonAsync("/cuenta/login", new { NOMBRE = "vendedor@demo.local", CLAVE = clave, ALIAS = "demo", TIPOUSUARIO = 2 })).StatusCode);
            // Without a bearer token, the protected route answers 401.
            Assert.Equal(HttpStatusCode.Unauthorized, (await api.Http.GetAsync("/cuenta/get")).StatusCode);
        }

        [Fact]
        public async Task Cuentas_lista_la_cuenta_sembrada()
        {
            var r = await api.Enviar(HttpMethod.Get, "/cuenta/get");
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Contains("Cliente Demo", await r.Content.ReadAsStringAsync());
        }

        [Fact]
        public async Task Modificar_una_cuenta_guarda_zona_localidad_actividad_e_iva()
        {
            api.Sql("delete from CUENTAS where NUMINT_ = @p0", 990001);
            api.Sql("insert into CUENTAS (NUMINT_, TIPO_, NUMERO_, NOMBRE_, ZONA_, LOCALI_, ACTIVI_, REGIVA_, HABILI_, MONEDA_) values (@p0, 1, @p0, 'PRUEBA', 1, 1, 1, 1, TRUE, 1)", 990001);
            var r = await api.Enviar(HttpMethod.Put, "/cuenta/put", new { NUMINT = 990001, NOM_TIPO = "Cliente", TIPO = 1, NOMBRE = "PRUEBA", ZONA = "3", LOCALI = "12", ACTIVI = "4", REGIVA = "5" });
            // Firebird's || joins the four columns with dashes, so the values sent give
            // "3-12-4-5".
            object guardado = api.Sql("select ZONA_ || '-' || LOCALI_ || '-' || ACTIVI_ || '-' || REGIVA_ from CUENTAS where NUMINT_ = @p0", 990001);
            // The row is removed before the assertions so that a failing check leaves nothing
            // behind.
            api.Sql("delete from CUENTAS where NUMINT_ = @p0", 990001);
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Equal("3-12-4-5", guardado);
        }

        [Fact]
        public async Task Configuracion_de_codigos_de_barra()
        {
            api.Sql("delete from CONFIGS_CODIGOSBARRA where NUMERO_ = @p0", 990001);
            api.Sql("insert into CONFIGS_CODIGOSBARRA (NUMERO_, NOMBRE_, LARTOT_, PESABLE_, REPITE_, UBICOD_, LARCOD_, UBIPES_, LARPES_, EMPCON_, DECIMALS_, EMPRESA_) values (@p0, 'PRUEBA', 13, 0, 0, 1, 13, 0, 0, 0, 0, 1)", 990001);
            var r = await api.Enviar(HttpMethod.Get, "/codbar/get");
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Contains("\"NOMBRE\":\"PRUEBA\"", await r.Content.ReadAsStringAsync());
        }

        [Fact]
        public async Task Maestro_de_productos_entero_y_por_pagina()
        {
            string todo = await (await api.Enviar(HttpMethod.Get, "/maestroproductos/get")).Content.ReadAsStringAsync();
            Assert.Contains("ART001", todo);
            Assert.Contains("ART002", todo);
            Assert.Equal(HttpStatusCode.OK, (await api.Enviar(HttpMethod.Get, "/maestroproductos/get/page/1")).StatusCode);
        }

        [Fact]
        public async Task Cambio_de_estado_de_una_linea_de_pedido()
        {
            api.Sql("delete from DETMOVNOCONART where NUMINT_ = @p0", 990001);
            api.Sql("insert into DETMOVNOCONART (NUMINT_, NUMERO_, CODART_, CANTID_, ESTADO_) values (@p0, @p0, 'ART001', 5, 1)", 990001);
            // The 0 in the route and the body's Numint select the seeded line; a prepared quantity
            // equal to CANTID_ 5 is expected to move ESTADO_ from 1 to 2.
            var r = await api.Enviar(HttpMethod.Post, "/pedido/cambioestado/linea/0", new { Numint = 990001, CantPreparada = 5 });
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Equal(2, Convert.ToInt32(api.Sql("select ESTADO_ from DETMOVNOCONART where NUMINT_ = @p0", 990001)));
        }

        [Fact]
        public async Task Vistas_de_reparto_dan_el_cliente_y_los_bultos_del_reparto_sembrado()
        {
            string cliente = await (await api.Enviar(HttpMethod.Get, "/selectsql/1")).Content.ReadAsStringAsync();
            Assert.Contains("\"razonsocial\":\"Cliente Demo\"", cliente);
            // An unknown client comes back as a body carrying Code 404; only the body is checked.
            Assert.Contains("\"Code\":404", await (await api.Enviar(HttpMethod.Get, "/selectsql/990001")).Content.ReadAsStringAsync());
            Assert.Contains("{\"idcliente\":1,\"bultos\":2}", await (await api.Enviar(HttpMethod.Get, "/selectsql1")).Content.ReadAsStringAsync());
            Assert.Contains("{\"numero\":1,\"bultos\":2}", await (await api.Enviar(HttpMethod.Get, "/selectsql2")).Content.ReadAsStringAsync());
            string salida = await (await api.Enviar(HttpMethod.Get, "/selectsql3")).Content.ReadAsStringAsync();
            Assert.Contains("\"nrocomprobante\":\"PED 0001-00000801\"", salida);
            Assert.Contains("\"repartidor\":\"Chofer Demo\"", salida);
        }

        [Fact]
        public async Task Imagen_guardada_por_alias_y_numero()
        {
            // The bytes open with the JPEG start marker FF D8 and close with the end marker FF D9,
            // which is enough for a byte-for-byte round trip.
            byte[] jpg = { 0xFF, 0xD8, 0xFF, 0xE0, 1, 2, 3, 0xFF, 0xD9 };
            api.Sql("delete from IMAGENES where NUMERO_ = @p0", 990001);
            api.Sql("insert into IMAGENES (NUMERO_, TIPO_, NOMBRE_, IMAGEN_) values (@p0, 1, 'prueba', @p1)", 990001, jpg);
            // The image route is fetched by alias and number, without a token.
            var r = await api.Http.GetAsync("/demo/imagenes/990001.jpg");
            Assert.Equal("image/jpeg", r.Content.Headers.ContentType.MediaType);
            Assert.Equal(jpg, await r.Content.ReadAsByteArrayAsync());
            // An alias that is not in the settings gives 404.
            Assert.Equal(HttpStatusCode.NotFound, (await api.Http.GetAsync("/otra/imagenes/990001.jpg")).StatusCode);
        }
    }
}
