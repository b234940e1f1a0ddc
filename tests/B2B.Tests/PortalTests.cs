using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Text.Json;
using Microsoft.AspNetCore.Mvc.Testing;
using Xunit;

namespace B2B.Tests
{
    /// <summary>
    /// The portal's jobs, driven through the Wisej stand-in's HTTP interface on the program's own host,
    /// against the demo database that scripts/setup.sh makes from db/.
    /// </summary>
    public class PortalTests : IClassFixture<PortalTests.Portal>
    {
        public class Portal : WebApplicationFactory<B2B.Startup>
        {
            /// <summary>
            /// Walks up from the test output folder to the one holding Sabio.sln and sets the
            /// ASPNETCORE_TEST_CONTENTROOT_B2B variable, which WebApplicationFactory reads to find
            /// the B2B content root, to 016_B2B/src. If no parent holds the file, GetDirectoryName
            /// reaches null and Path.Combine throws.
            /// </summary>
            public Portal()
            {
                string dir = AppContext.BaseDirectory;
                while (!File.Exists(Path.Combine(dir, "Sabio.sln")))
                    dir = Path.GetDirectoryName(dir);
                Environment.SetEnvironmentVariable("ASPNETCORE_TEST_CONTENTROOT_B2B", Path.Combine(dir, "016_B2B", "src"));
            }
        }

        private readonly HttpClient http;
        /// <summary>
        /// Session id from the last Start call. Send puts it into every post, so Start or SignIn
        /// must run first within a test.
        /// </summary>
        private string session;

        public PortalTests(Portal portal)
        {
            http = portal.CreateClient();
        }

        /// <summary>
        /// Each argument is split at its first '=', so a value may itself contain '=', while an
        /// argument with no '=' makes Substring throw; "id=txtPass", for example, becomes field id
        /// with value txtPass. The call blocks on .Result, and an errors property in the answer
        /// fails the test with its text as the message.
        /// </summary>
        private JsonElement Send(string verb, params string[] args)
        {
            var form = new List<KeyValuePair<string, string>> { new("session", session) };
            form.AddRange(args.Select(a => new KeyValuePair<string, string>(a.Substring(0, a.IndexOf('=')), a.Substring(a.IndexOf('=') + 1))));
            var answer = http.PostAsync("/wisej/" + verb, new FormUrlEncodedContent(form)).Result;
            var json = JsonDocument.Parse(answer.Content.ReadAsStringAsync().Result).RootElement;
            Assert.False(json.TryGetProperty("errors", out var errors), errors.ToString());
            return json;
        }

        /// <summary>
        /// Opens a new session and keeps its id for later Send calls; the returned state describes
        /// the first page.
        /// </summary>
        private JsonElement Start()
        {
            var json = JsonDocument.Parse(http.GetStringAsync("/wisej/start").Result).RootElement;
            session = json.GetProperty("session").GetString();
            return json;
        }

        /// <summary>
        /// Checks that the session opens on LoginPage, fills the user and password boxes, and
        /// returns the state after the login click: either the next page, or the login page with a
        /// message box.
        /// </summary>
        private JsonElement SignIn(string user, string pass)
        {
            Assert.Equal("LoginPage", Start().GetProperty("page").GetProperty("type").GetString());
            Send("set", "id=txtUsuario", "value=" + user);
            Send("set", "id=txtPass", "value=" + pass);
            return Send("click", "id=btnLogin");
        }

        /// <summary>
        /// A message box window adds its label before its buttons, so the first child of the first
        /// window holds the message text; with no open window the result is null.
        /// </summary>
        private static string Message(JsonElement state)
        {
            return state.TryGetProperty("windows", out var w) ? w[0].GetProperty("children")[0].GetProperty("text").GetString() : null;
        }

        [Fact]
        public void Cliente_Ingresa_Y_Ve_El_Menu_Del_Seed()
        {
            // A successful login lands on MainNavPage, whose tree must contain the seed's use-case
            // code and welcome text.
            var state = SignIn("cliente@demo.local", "cliente123");
            Assert.Equal("MainNavPage", state.GetProperty("page").GetProperty("type").GetString());
            string page = state.GetProperty("page").ToString();
            Assert.Contains("\"UC_B2BPEDIDO\"", page);
            Assert.Contains("Bienvenido a Empresa Demo", page);
        }

        [Fact]
        public void Vendedor_Entra_Por_Token_Al_Caso_De_Uso()
        {
            // The token carries alias, user and user-type claims, expires in an hour, and is
            // signed with HMAC-SHA256 under the key EnvironmentHelper.Llave returns.
            var claims = new[] { new System.Security.Claims.Claim("Alias", "demo"), new System.Security.Claims.Claim("User", "vendedor@demo.local"), new System.Security.Claims.Claim("TipoUsuario", "2") };
            var firma = new Microsoft.IdentityModel.Tokens.SigningCredentials(new Microsoft.IdentityModel.Tokens.SymmetricSecurityKey(Encoding.UTF8.GetBytes(EnvironmentHelper.Llave())), Microsoft.IdentityModel.Tokens.SecurityAlgorithms.HmacSha256);
            string token = new System.IdentityModel.Tokens.Jwt.JwtSecurityTokenHandler().WriteToken(new System.IdentityModel.Tokens.Jwt.JwtSecurityToken(claims: claims, expires: DateTime.UtcNow.AddHours(1), signingCredentials: firma));
            // The token and the use case travel in the hash, escaped as one query value, and no
            // login step runs; the opened use case must be the page's first child.
            var state = JsonDocument.Parse(http.GetStringAsync("/wisej/start?hash=" + Uri.EscapeDataString("#token:" + token + ";usecase:DATOS-B2B")).Result).RootElement;
            Assert.Equal("DatosUsuarioPanel", state.GetProperty("page").GetProperty("children")[0].GetProperty("type").GetString());
        }

        [Fact]
        public void Clave_Erronea_Es_Rechazada()
        {
            var state = SignIn("cliente@demo.local", "otra");
            // A wrong password leaves the session on LoginPage, with the rejection text in a
            // message box.
            Assert.Equal("Credenciales no validas.", Message(state));
            Assert.Equal("LoginPage", state.GetProperty("page").GetProperty("type").GetString());
        }

        [Fact]
        public void CuentaCorriente_Arma_Sus_Filtros_Con_Los_Tipos_De_Cuenta()
        {
            SignIn("cliente@demo.local", "cliente123");
            // Picks the navigation entry by its text through the select verb.
            var state = Send("select", "id=navBarMain", "text=Cuenta corriente");
            // The account lookup is built from hidden strings (Sistema.GetBusHelperCuentas): the panel shows its error and goes on.
            while (Message(state) != null)
                state = Send("click", "id=OK");
            // After the error boxes are cleared, the page is fetched again with the tree verb and
            // all=1. Its text must hold the debtor filter's first choice and the SALTOT column.
            string page = Send("tree", "all=1").GetProperty("page").ToString();
            Assert.Contains("* Todos los deudores *", page);
            Assert.Contains("\"SALTOT\"", page);
        }

        [Fact]
        public void Saldos_Exporta_A_Texto_Un_Numero_Guardado_Como_Texto_Con_Su_Formato()
        {
            // The demo has no export rows, so the text export of the Saldos panel is run on its own rows:
            // a text column holding 125, placed in columns 1-7 with "s|{0:0.00}" (two decimals, point removed).
            var valores = new System.Data.DataTable();
            valores.Columns.Add("IMPORTE", typeof(string));
            valores.Rows.Add("125");
            var salidas = new System.Data.DataTable();
            foreach (var columna in new[] { "CAMPO", "DESDE", "HASTA", "FORMAT" })
                salidas.Columns.Add(columna, typeof(string));
            // Traced through the expected value: 125 formatted with {0:0.00} is 125.00, dropping
            // the point gives 12500, and filling positions 1 to 7 pads it to 0012500.
            salidas.Rows.Add("IMPORTE", "1", "7", "s|{0:0.00}");

            // GetUninitializedObject skips the panel's constructor, so no controls are built and
            // only archivos is set by hand; afterwards its single entry is the exported text.
            var panel = (B2B.Panels.ConsultaSaldosPanel)System.Runtime.CompilerServices.RuntimeHelpers.GetUninitializedObject(typeof(B2B.Panels.ConsultaSaldosPanel));
            panel.archivos = new List<string>();
            var getTxt = typeof(B2B.Panels.ConsultaSaldosPanel).GetMethod("GetTxt", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            // GetTxt is private, so it is found by reflection, and it must report success.
            Assert.True((bool)getTxt.Invoke(panel, new object[] { "", "saldos.txt", valores, salidas, new[] { "IMPORTE" } }));
            // Trailing line breaks are trimmed, so only the fixed-width field is compared.
            Assert.Equal("0012500", panel.archivos.Single().TrimEnd('\r', '\n'));
        }

        [Fact]
        public void Filtros_Con_Una_Fecha_Vacia_Conservan_Los_Demas_Valores()
        {
            var dp = new BaseControls.DataFlowPanel();
            dp.Items.Add("NOMBRE", "Nombre", TiposDeControl.TC_Texto, 0, true, null, typeof(string));
            dp.Items.Add("FECDSD", "Desde:", TiposDeControl.Fecha, 0, true, null, typeof(DateTime));
            dp.ReCrearControles();
            dp.Items["NOMBRE"].Valor = "ACME";

            // With the date left empty, ObtenerValores still returns a dictionary: the text value
            // is kept and the empty date's key is left out.
            var valores = dp.ObtenerValores();
            Assert.NotNull(valores);
            Assert.Equal("ACME", valores["NOMBRE"]);
            Assert.False(valores.ContainsKey("FECDSD"));
        }

        [Fact]
        public void Grilla_Selecciona_La_Fila_Pedida()
        {
            var dt = new System.Data.DataTable();
            dt.Columns.Add("CODIGO", typeof(string));
            foreach (var codigo in new[] { "A1", "B2", "C3" })
                dt.Rows.Add(codigo);
            // SetearGrilla builds the rows from DSource with the CODIGO column, and the handler
            // below records the row that CambioFilaSeleccionada reports.
            var dg = new BaseControls.DataGrid { DSource = dt };
            dg.Items.Add("CODIGO", "Código", 20);
            dg.SetearGrilla();
            Wisej.Web.DataGridViewRow elegida = null;
            dg.CambioFilaSeleccionada += r => elegida = r;

            // Selecting row 1 must report that row and move the selection off row 0.
            dg.SeleccionarFila(1);
            Assert.Equal(1, elegida.Index);
            Assert.True(dg.Rows[1].Selected);
            Assert.False(dg.Rows[0].Selected);
        }

        [Fact]
        public void Cada_Pagina_Pone_La_Cultura_Argentina_En_Su_Sesion()
        {
            new BaseControls.BasePage();
            // A later session starts with its browser's culture.
            Wisej.Web.Application.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture;
            // The invariant culture's short date pattern is MM/dd/yyyy, so the check passes only
            // if this second BasePage sets the dd/MM/yyyy culture again, not just the first one.
            new BaseControls.BasePage();
            Assert.Equal("dd/MM/yyyy", Wisej.Web.Application.CurrentCulture.DateTimeFormat.ShortDatePattern);
        }

        [Fact]
        public void Dialogo_Se_Muestra_Toma_Sus_Parametros_Y_Cierra_Con_Cancelar()
        {
            var pop = new BaseControls.DialogPopup();
            pop.DP.Items.Add("CODIGO", "Código", TiposDeControl.TC_Texto, 0, true, null, typeof(string));
            pop.DP.ReCrearControles();
            pop.DPParams["CODIGO"] = "A1";
            // ShowPopup copies DPParams into the matching items, so CODIGO's ValorPK then reads
            // A1.
            pop.ShowPopup();
            Assert.Equal("A1", pop.DP.Items["CODIGO"].ValorPK);

            var dialogo = new BaseControls.Dialog();
            dialogo.Mostrar("Datos", 300, 200);
            bool cerrado = false;
            // The Closed handler is attached after Mostrar, and clicking the Cancelar button added
            // below must raise it.
            dialogo.pop.Closed += (s, e) => cerrado = true;
            dialogo.pop.BTOpciones.Items.Add("btnCancelar", "Cancelar", TiposDeControl.TC_Boton, 0, true);
            dialogo.pop.BTOpciones.ReCrearControles();
            dialogo.pop.BTOpciones.Items["btnCancelar"].Control.PerformClick();
            Assert.True(cerrado);
        }

        [Fact]
        public void ValidarPage_Envia_Y_Verifica_El_Codigo()
        {
            SignIn("cliente@demo.local", "cliente123");
            Send("click", "id=mnuCambiarClave");
            // The code mail is looked for as an .eml file in the Mails folder under LOCAL_PATH.
            string mails = Path.Combine(Comunes.FuncionesComunes.LOCAL_PATH, "Mails");
            // Taken one second early, so a mail file written within the same second as the click
            // still passes the LastWriteTime filter below.
            DateTime antes = DateTime.Now.AddSeconds(-1);
            // Each message box stays open until its OK button is clicked, so OK is clicked after
            // every message.
            Assert.StartsWith("Se envió el codigo", Message(Send("click", "id=BTNCODIGO")));
            Send("click", "id=OK");

            // The code travels in the mail's body (base64, as the mail says).
            string eml = new DirectoryInfo(mails).GetFiles("*.eml").Where(f => f.LastWriteTime >= antes).OrderBy(f => f.LastWriteTime).Last().FullName;
            // The body starts after the first blank line; its line breaks are removed before
            // base64 decoding, and the first run of six digits is taken as the code.
            string cuerpo = File.ReadAllText(eml).Replace("\r", "");
            cuerpo = Encoding.UTF8.GetString(Convert.FromBase64String(cuerpo.Substring(cuerpo.IndexOf("\n\n") + 2).Replace("\n", "")));
            string codigo = System.Text.RegularExpressions.Regex.Match(cuerpo, "[0-9]{6}").Value;

            Send("set", "id=CONTRA1", "value=cliente123");
            Send("set", "id=CONTRA2", "value=cliente123");
            // The wrong code only has to differ from the real one: 111111, unless the real code is
            // 111111, in which case 222222.
            Send("set", "id=CODIGO", "value=" + (codigo == "111111" ? "222222" : "111111"));
            Assert.Equal("El código no es correcto.", Message(Send("click", "id=BTNVERIFICA")));
            Send("click", "id=OK");
            Send("set", "id=CODIGO", "value=" + codigo);
            Assert.StartsWith("Verificación realizada", Message(Send("click", "id=BTNVERIFICA")));
            // After a successful check, clicking OK returns the session to LoginPage.
            Assert.Equal("LoginPage", Send("click", "id=OK").GetProperty("page").GetProperty("type").GetString());
        }
    }
}
