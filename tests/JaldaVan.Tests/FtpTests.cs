/*
 * Writes a small XML file, uploads it in secure mode to the local SFTP server through
 * FuncionesFTP, and checks that the remote listing then holds its full path.
 */
using System.IO;
using SylaVel.ModelObjects;
using Xunit;

namespace JaldaVan.Tests
{
    public class FtpTests
    {
        /// <summary>Secure mode against the local SFTP server (scripts/jaldavan-sftp.sh).</summary>
        [Fact]
        public void SubeYListaPorSftp()
        {
            // The file name carries the unique temp folder name, so an entry left by an earlier
            // run cannot satisfy the final check.
            string d = Lugar.Temporal(), archivo = Path.Combine(d, "prueba-" + Path.GetFileName(d) + ".xml");
            File.WriteAllText(archivo, "<datos/>");
            var datos = new DatosFTP { ModoSeguro = true, Host = "127.0.0.1", Puerto = 2222, Usuario = "jaldavan", Password = "jaldavan", Path = "/home/jaldavan/subidas/" };
            var ftp = new FuncionesFTP();
            bool ok = false;
            string errores = "";

            ftp.UploadFTP(archivo, datos, "", "", ref ok, ref errores);

            Assert.True(ok, errores);
            Assert.Contains("/home/jaldavan/subidas/" + Path.GetFileName(archivo), ftp.ListarFtp(datos));
        }
    }
}
