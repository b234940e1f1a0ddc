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
