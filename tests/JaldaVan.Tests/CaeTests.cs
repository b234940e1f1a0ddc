using System;
using System.IO;
using System.Linq;
using Xunit;

namespace JaldaVan.Tests
{
    public class CaeTests
    {
        /// <summary>
        /// File mode of DoCAE: each voucher of an *ERROR.txt file is asked of the AFIP stand-in
        /// (scripts/afip-server.sh) and its CAE stored in the *EXITO.txt file.
        /// </summary>
        [Fact]
        public void ModoArchivosPideYGuardaElCae()
        {
            int ptoVta = new Random().Next(1000, 9999);
            // tipo;ptovta;numero;fecha;concepto;vto;desde;hasta;tipodoc;nrodoc;nogravado;iva;base;importe;iva;base;importe
            string[] exito = PedirCaes("1;" + ptoVta + ";1;" + DateTime.Today.ToString("yyyyMMdd") + ";1;;;;80;20111111112;0;5;100;21;0;0;0\n", out string entrada);

            string[] campos = exito.First().Split(';');
            Assert.Equal("1", campos[0]);
            Assert.Equal(ptoVta.ToString(), campos[1]);
            Assert.Matches("^[0-9]{14}$", campos[3]);
            Assert.StartsWith("EXITO", campos[5]);
            Assert.True(File.Exists(Path.Combine(entrada, "LOTEIMPORTADO.txt")));
        }

        /// <summary>
        /// File mode with a voucher without VAT after one with VAT: the second is sent without the
        /// first one's VAT lines, so the stand-in grants it a CAE too.
        /// </summary>
        [Fact]
        public void ModoArchivosNoArrastraElIvaAlComprobanteSiguiente()
        {
            int ptoVta = new Random().Next(1000, 9999);
            string hoy = DateTime.Today.ToString("yyyyMMdd");
            string[] exito = PedirCaes(
                "1;" + ptoVta + ";1;" + hoy + ";1;;;;80;20111111112;0;5;100;21;0;0;0\n" +
                "1;" + ptoVta + ";2;" + hoy + ";1;;;;80;20111111112;100;0;0;0;0;0;0\n", out _);

            string segunda = exito.First(l => l.StartsWith("1;" + ptoVta + ";2;"));
            Assert.StartsWith("EXITO", segunda.Split(';')[5]);
        }

        /// <summary>
        /// The export voucher query with the livestock service set apart (WSLSPURLFile) asks the
        /// export service (URLFile) of the AFIP stand-in for a voucher that it granted, under a CUIT
        /// of the test's own, and shows the voucher's date that the service answers.
        /// </summary>
        [Fact]
        public void ConsultaDeExportacionPreguntaAlServicioDeExportacion()
        {
            string d = Lugar.Temporal(), cuit = "30" + new Random().Next(10000000, 99999999) + "1", fecha = DateTime.Today.ToString("yyyyMMdd");
            string wsaa = "http://127.0.0.1:8180/ws/services/LoginCms", pfx = Path.Combine(Lugar.Raiz, "stubs/AfipServer/certs/client.pfx");
            var srv = new ServiciosBW();
            string ajustes = Lugar.Ajustes(d, "CAE", "Server", "127.0.0.1", "DB", Lugar.Fuente, "Port", "3050",
                "User", Lugar.Usuario, "Pass", srv.EncriptarCadena(Lugar.Clave), "EmpCUIT", cuit,
                "WSLSPCertKeyfile", "wslsp", "WSLSPCertAlias", wsaa, "WSLSPCertPath", pfx,
                "WSLSPURLFile", "http://127.0.0.1:8180/wslsp/LspService", "URLFile", "http://127.0.0.1:8180/wsfexv1/service.asmx");
            var ticket = new ServiciosEncriptados.LoginTicket();
            ticket.ObtenerLoginTicketResponse("wsfex", wsaa, pfx, false, cuit, "");
            // The export client is a SOAP proxy of JaldaVan (System.Web.Services), reached late-bound.
            dynamic fex = Activator.CreateInstance(typeof(ServiciosBW).Assembly.GetType("WSFEXv1.Service"));
            fex.Url = "http://127.0.0.1:8180/wsfexv1/service.asmx";
            fex.FEXAuthorize(
                new WSFEXv1.ClsFEXAuthRequest { Token = ticket.Token, Sign = ticket.Sign, Cuit = long.Parse(cuit) },
                new WSFEXv1.ClsFEXRequest { Id = 1, Fecha_cbte = fecha, Cbte_Tipo = 19, Punto_vta = 1, Cbte_nro = 1,
                    Tipo_expo = 1, Cliente = "Cliente", Moneda_Id = "DOL", Moneda_ctz = 1, Imp_total = 10,
                    Items = new[] { new WSFEXv1.Item { Pro_codigo = "A", Pro_ds = "Articulo", Pro_qty = 1, Pro_precio_uni = 10, Pro_total_item = 10 } } });

            string res = srv.DoCAE_wsfexv1_Consulta(ajustes, "CAE", 19, 1, 1);

            Assert.Contains(";" + fecha + ";", res);
        }

        /// <summary>
        /// Writes the lines as a new folder's LOTEERROR.txt, runs DoCAE's file mode on it against
        /// the AFIP stand-in and returns the lines of LOTEEXITO.txt; entrada is the input folder.
        /// </summary>
        static string[] PedirCaes(string lineas, out string entrada)
        {
            string d = Lugar.Temporal(), salida = Path.Combine(d, "out") + "/";
            entrada = Path.Combine(d, "in") + "/";
            Directory.CreateDirectory(entrada);
            Directory.CreateDirectory(salida);
            File.WriteAllText(Path.Combine(entrada, "LOTEERROR.txt"), lineas);
            ServiciosBW.ArchLogCAE = Path.Combine(d, "CAE.txt");
            string ajustes = Lugar.Ajustes(d, "CAE", "BASE", "ARCHIVOS",
                "CAE_VERSION", "http://127.0.0.1:8180/ws/services/LoginCms", "CAE_CRT", "wsfe",
                "CAE_KEY", Path.Combine(Lugar.Raiz, "stubs/AfipServer/certs/client.pfx"),
                "CAE_SIGNER", "http://127.0.0.1:8180/wsfev1/service.asmx", "CAE_SIGNER_TARGET", "20111111112",
                "CAE_AUTHER", entrada, "CAE_CERTFILE", salida);

            new ServiciosBW().DoCAE(ajustes, "CAE");

            return File.ReadAllLines(Path.Combine(salida, "LOTEEXITO.txt"));
        }
    }
}
