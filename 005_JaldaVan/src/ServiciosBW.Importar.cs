/*
 * Reads one task's settings from a section of a configuration file and builds a database
 * environment, mail settings, FTP settings and an import configuration from them. It then hands
 * these to ImportBW, and the task's Consulta value chooses which import routine runs. Importar
 * rewrites the instance's import log path with the task name before the first log write, so each
 * task logs to its own file. Beside the import, the class has two XOR-and-hex routines keyed by a
 * fixed pattern that reverse each other, an MD5 hex digest helper, and the disposal of the Ent
 * field.
 */
using System;
using System.IO;
using System.Text;
using System.Globalization;
using System.Threading.Tasks;
using SylaVel;
using SylaVel.ModelObjects;
using Comunes;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        /// <summary>
        /// Result codes for a publish attempt. The negative value marks failure, and the two
        /// positive values tell a missing login apart from success.
        /// </summary>
        public enum TipoRespuesta
        {
            PulicacionError = -1,
            UsuarioNoLogueado = 1,
            PublicacionOk = 2,
        }

        #region IDisposable Support

        /// <summary>
        /// Turns each character of Pass into two hex digits by XORing its code with the code of the
        /// pattern character at the same 1-based position. The pattern wraps around when Pass is
        /// longer than it. The output is twice the input length, and an empty Pass gives an empty
        /// string. Pass is only read, never assigned, even though it is passed by ref. Example: a
        /// pattern character with code 0x61 against input 'A' (0x41) gives 0x20, written as 20.
        /// </summary>
        public string EncriptaXOR(ref string Pass)
        {
            var Patron = "erptPtoNAcJDf0YsuABl5Ci6hJMWgvYteK5esErSoMs2FWH3coKfzgnNEozsIhNORCxD34CA4EUgwDVOSvaDsrqxdTQLzSUcPWmoEEharNYYXWcU6BE8N7jJDAOz3PliUqpfiRJdIGwTfp8ABfVAQSxV5NYcjEjjlEhs3N7AZYNxBDkviCtMh8GOh40ZuWcGYGznkaBs0nBAWP19ssBDeLH9o6j8IrDh8pR9G5lX7iEctOb2MpCdQrx2eMo1bWBf";
            var sRetorno = "";

            // Positions run from 1 to the length, which matches the 1-based Mid calls inside the
            // loop.
            for (int i = 1, loopTo = Comunes.FuncionesComunes.Len(Pass); i <= loopTo; i++)
            {
                var Char = Comunes.FuncionesComunes.Mid(Pass, i, 1);
                // (i - 1) % length + 1 folds position i back into 1..length of the pattern, so
                // position length+1 reuses the first pattern character.
                var Replace = Comunes.FuncionesComunes.Mid(Patron, (i - 1) % Comunes.FuncionesComunes.Len(Patron) + 1, 1);
                // Prefixing 00 and keeping the rightmost two digits pads one-digit results, so 0xA
                // is written 0A. Every input character therefore takes exactly two output
                // characters, which DesEncriptaXOR depends on when it reads pairs.
                sRetorno += Comunes.FuncionesComunes.Right("00" + Comunes.FuncionesComunes.Hex(Comunes.FuncionesComunes.Asc(Replace) ^ Comunes.FuncionesComunes.Asc(Char)), 2);
            }

            return sRetorno;
        }

        /// <summary>
        /// Reverses EncriptaXOR. It reads Pass two hex digits at a time, XORs each value with the
        /// pattern character for that pair's position, and turns the result back into a character.
        /// The pattern text here must stay identical to the one in EncriptaXOR, or the result will
        /// not match the original. Continuing the example above, 20 XOR 0x61 gives 0x41, which is
        /// 'A'.
        /// </summary>
        public string DesEncriptaXOR(ref string Pass)
        {
            var Patron = "erptPtoNAcJDf0YsuABl5Ci6hJMWgvYteK5esErSoMs2FWH3coKfzgnNEozsIhNORCxD34CA4EUgwDVOSvaDsrqxdTQLzSUcPWmoEEharNYYXWcU6BE8N7jJDAOz3PliUqpfiRJdIGwTfp8ABfVAQSxV5NYcjEjjlEhs3N7AZYNxBDkviCtMh8GOh40ZuWcGYGznkaBs0nBAWP19ssBDeLH9o6j8IrDh8pR9G5lX7iEctOb2MpCdQrx2eMo1bWBf";
            var sRetorno = "";

            // S counts pairs from 1 while i steps two at a time through the hex text, so pair S
            // uses the same pattern position that character S used when it was encoded.
            var S = 1;
            for (int i = 1, loopTo = Comunes.FuncionesComunes.Len(Pass); i <= loopTo; i += 2)
            {
                var CharCode = Comunes.FuncionesComunes.Mid(Pass, i, 2);
                var Replace = Comunes.FuncionesComunes.Mid(Patron, (S - 1) % Comunes.FuncionesComunes.Len(Patron) + 1, 1);
                // int.Parse with AllowHexSpecifier throws FormatException when a pair contains
                // anything other than hex digits, and that exception leaves the method.
                sRetorno += Microsoft.VisualBasic.Strings.Chr(Comunes.FuncionesComunes.Asc(Replace) ^ int.Parse(CharCode, NumberStyles.AllowHexSpecifier)).ToString();
                S += 1;
            }

            return sRetorno;
        }

        /// <summary>
        /// Returns the MD5 digest of input as 32 lowercase hex characters, two for each of the 16
        /// hash bytes. The text is turned into bytes with Encoding.Default, so the digest of
        /// non-ASCII text depends on the runtime's default encoding.
        /// </summary>
        public string GetMd5Hash(string input)
        {
            var md5Hasher = System.Security.Cryptography.MD5.Create();
            var data = md5Hasher.ComputeHash(Encoding.Default.GetBytes(input));
            var sBuilder = new StringBuilder();
            for (int i = 0, loopTo = data.Length - 1; i <= loopTo; i++)
                sBuilder.Append(data[i].ToString("x2"));
            return sBuilder.ToString();
        }

        // IDisposable

        protected virtual void Dispose(bool disposing)
        {
            // disposedValue makes any repeated Dispose call a no-op. Ent is disposed only on the
            // disposing=true path, and only when it is not null.
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (Ent is object)
                    {
                        Ent.Dispose();
                    }
                }
            }

            // The flag is set on the disposing=false path too, so a later Dispose(true) no longer
            // disposes Ent.
            disposedValue = true;
        }

        // Este código se agregó para implementar correctamente el patrón descartable.

        public void Dispose()
        {
            Dispose(true);
        }

        #endregion

        /// <summary>
        /// Every folder and log path is rooted at FuncionesComunes.PUBLIC_PATH, with SB as the
        /// separator. The static log paths are shared by all instances, while the export and import
        /// paths belong to each instance.
        /// </summary>
        public string AppPathExport = Comunes.FuncionesComunes.PUBLIC_PATH + "Export" + Comunes.FuncionesComunes.SB;
        public static string ArchLogService = Comunes.FuncionesComunes.PUBLIC_PATH + "Logs" + Comunes.FuncionesComunes.SB + "ServiciosLog.txt";
        public static string ArchLogTransac = Comunes.FuncionesComunes.PUBLIC_PATH + "Logs" + Comunes.FuncionesComunes.SB + "TransaccionesLog.txt";
        public static string ArchLogNovedad = Comunes.FuncionesComunes.PUBLIC_PATH + "Logs" + Comunes.FuncionesComunes.SB + "NovedadesLog.txt";
        public static string ArchLogCAE = Comunes.FuncionesComunes.PUBLIC_PATH + "Logs" + Comunes.FuncionesComunes.SB + "CAE.txt";
        public static string ArchLogBackup = Comunes.FuncionesComunes.PUBLIC_PATH + "Logs" + Comunes.FuncionesComunes.SB + "BackupLog.txt";
        public static string ArchLogMail = Comunes.FuncionesComunes.PUBLIC_PATH + "Logs" + Comunes.FuncionesComunes.SB + "LogMail.txt";
        public string ArchLogExport = Comunes.FuncionesComunes.PUBLIC_PATH + "Logs" + Comunes.FuncionesComunes.SB + "ExportLog.txt";

        public string AppPathImport = Comunes.FuncionesComunes.PUBLIC_PATH + "Import" + Comunes.FuncionesComunes.SB;
        /// <summary>
        /// This is an instance field because Importar rewrites it with the task name before writing
        /// to it.
        /// </summary>
        public string ArchLogImport = Comunes.FuncionesComunes.PUBLIC_PATH + "Logs" + Comunes.FuncionesComunes.SB + "ImportLog.txt";

        /// <summary>
        /// The symbol characters that EncriptarCaracter substitutes; any other character passes
        /// through unchanged. Its length, 32, is the modulus used when encoding and the wrap amount
        /// used when decoding.
        /// </summary>
        private static readonly string patron_busqueda = "$^°¬|!·%&/()=?'¡¿¨*[]+{}-_.,:;@#";
        /// <summary>
        /// Output alphabet for EncriptarCaracter and lookup alphabet for DesEncriptarCaracter. An
        /// encoded symbol is the character of this text at the computed index.
        /// </summary>
        private static readonly string Patron_encripta = "erptPtoNAcJDf0YsuABl5Ci6hJMWgvYteK5esErSoMs2FWH3coKfzgnNEozsIhNORCxD34CA4EUgwDVOSvaDsrqxdTQLzSUcPWmoEEharNYYXWcU6BE8N7jJDAOz3PliUqpfiRJdIGwTfp8ABfVAQSxV5NYcjEjjlEhs3N7AZYNxBDkviCtMh8GOh40ZuWcGYGznkaBs0nBAWP19ssBDeLH9o6j8IrDh8pR9G5lX7iEctOb2MpCdQrx2eMo1bWBf";

        /// <summary>
        /// Sent as the client_id query value by RedireccionarLoginML.
        /// </summary>
        private readonly long MeLi_IdApp = 8524388869003642L;
        /// <summary>
        /// URL-encoded into the redirect_uri query value by RedireccionarLoginML.
        /// </summary>
        private readonly string RedirectUrl = "https://braveza.com.ar/";

        /// <summary>
        /// Runs one import task. Every setting comes from section Tarea of the file at sPath, and
        /// the Consulta key decides which ImportBW routine runs. Only the pedidos branch is
        /// awaited; the other routines run synchronously inside this method. An exception from any
        /// step leaves the method without the closing log line, after the using blocks have
        /// disposed ImportBW and the environment.
        /// </summary>
        public async Task Importar(string Tarea, string sPath)
        {
            // Inserts the trimmed, upper-cased task name before ImportLog. For example, Tarea "
            // friar " turns ImportLog.txt into FRIAR_ImportLog.txt, so each task writes its own
            // log.
            ArchLogImport = ArchLogImport.Replace("ImportLog", Tarea.ToUpper().Trim() + "_ImportLog");

            Comunes.FuncionesComunes.WriteServiceLog(ArchLogImport, "Iniciando Tarea " + Tarea + " - Programa Entorno Externo", false);
            // The task name is stored on the instance before any environment or import object is
            // built.
            currentTarea = Tarea;

            // The environment is built from the task section and disposed when the using block
            // ends, after the finishing log line. Port goes through int.Parse, so an empty or
            // non-numeric Port throws FormatException before any import runs. The stored Pass is
            // decoded with DesEncriptarCadena.
            using (var oEnt = new Entorno(default(Comunes.FuncionesComunes.EMotores))
            {
                EntornoUnico = true,
                Server = LeerValorServicio(sPath, Tarea, "Server", ""),
                Base = LeerValorServicio(sPath, Tarea, "Base", ""),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "Port", "")),
                User = LeerValorServicio(sPath, Tarea, "User", ""),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "Pass", EncriptarCadena("0;"))),
                Version = "2024.12.19.1920",
                ConPool = false
            })
            {
                // Mail settings shared by every import branch. SmtpPass is the only value stored
                // encoded, and it is decoded here.
                var oDatosMail = new DatosMail()
                {
                    Remitente     = LeerValorServicio(sPath, Tarea, "EnvioMail", ""),
                    Destinatario  = LeerValorServicio(sPath, Tarea, "To", ""),
                    Cc            = LeerValorServicio(sPath, Tarea, "Cc", ""),
                    Cco           = LeerValorServicio(sPath, Tarea, "Cco", ""),
                    Prefijo       = LeerValorServicio(sPath, Tarea, "Subject", ""),
                    Firma         = LeerValorServicio(sPath, Tarea, "Firma", ""),
                    SmtpServer    = LeerValorServicio(sPath, Tarea, "SmtpServer", ""),
                    SmtpPort      = LeerValorServicio(sPath, Tarea, "SmtpPort", ""),
                    SmtpUser      = LeerValorServicio(sPath, Tarea, "SmtpUser", ""),
                    SmtpPass      = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "SmtpPass", EncriptarCadena("0;"))),
                    Cuerpo        = LeerValorServicio(sPath, Tarea, "Cuerpo", "")
                };

                // Host and Puerto are read through FuncionesComunes.LeerValor, while the other
                // keys go through LeerValorServicio. ModoSeguro and Pasivo are true only when the
                // stored text is exactly 1.
                var oDatosFTP = new DatosFTP()
                {
                    Host       = FuncionesComunes.LeerValor(sPath, Tarea, "Host", "21"),
                    Puerto     = FuncionesComunes.NNInt32(FuncionesComunes.LeerValor(sPath, Tarea, "Puerto", "0")),
                    ModoSeguro = LeerValorServicio(sPath, Tarea, "ModoSeguro", "1") == "1",
                    Pasivo     = LeerValorServicio(sPath, Tarea, "Pasivo", "1") == "1",
                    Usuario    = LeerValorServicio(sPath, Tarea, "Usuario", ""),
                    Password   = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "Password", EncriptarCadena("0;"))),
                    Url        = LeerValorServicio(sPath, Tarea, "UrlPath", ""),
                    Path       = LeerValorServicio(sPath, Tarea, "CarpetaFtp", "")
                };

                // Debug goes through int.Parse, so a non-numeric Debug value throws. The other
                // numeric keys go through NNInt16 or NNInt32, and LineasReservadas, Catego and
                // NoCon pass through Val first. Usuario and Clave read the same Usuario and
                // Password keys as the FTP settings, and DatosFtp holds that same DatosFTP object.
                var oConfig = new ConfigImport()
                {
                    XmlRoot           = LeerValorServicio(sPath, Tarea, "Xmlns", ""),
                    Debug             = int.Parse(LeerValorServicio(sPath, Tarea, "Debug", "00")),
                    Moneda            = LeerValorServicio(sPath, Tarea, "Moneda", "999999"),
                    MueStk            = LeerValorServicio(sPath, Tarea, "MueStk", "999999"),
                    Perfil            = LeerValorServicio(sPath, Tarea, "Perfil", "88888888"),
                    Subrub            = LeerValorServicio(sPath, Tarea, "Subrub", "00"),
                    TipMov            = LeerValorServicio(sPath, Tarea, "TipMov", "00"),
                    Ubicac            = LeerValorServicio(sPath, Tarea, "Ubicac", "00"),
                    Consignados       = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "Consignados", "00")),
                    TpNoCon           = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "TpNoCon", "999999")),
                    TpConsi           = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "TpConsi", "0")),
                    Presen            = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "Presen", "999999")),
                    Deposi            = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "Deposi", "00")),
                    Estado            = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "Estado", "999999")),
                    ForPag            = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "ForPag", "1")),
                    LisPre            = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "LisPre", "999999")),
                    Respon            = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "Respon", "00")),
                    CenCos            = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "CenCos", "999999")),
                    CtaCte            = FuncionesComunes.NNInt32(LeerValorServicio(sPath, Tarea, "CtaCte", "-1")),
                    Compro            = LeerValorServicio(sPath, Tarea, "Compro", "PI"),
                    ComproCredito     = LeerValorServicio(sPath, Tarea, "ComproCredito", "PI"),
                    TopSecret         = LeerValorServicio(sPath, Tarea, "TopSecret", ""),
                    LineasReservadas  = FuncionesComunes.NNInt16(Comunes.FuncionesComunes.Val(LeerValorServicio(sPath, Tarea, "LineasReservadas", "000"))),
                    Catego            = FuncionesComunes.NNInt16(Comunes.FuncionesComunes.Val(LeerValorServicio(sPath, Tarea, "Catego", "999999"))),
                    NoCon             = FuncionesComunes.NNInt16(Comunes.FuncionesComunes.Val(LeerValorServicio(sPath, Tarea, "NoCon", "999999"))),
                    Boca              = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "Boca", "0")),
                    UrlService        = LeerValorServicio(sPath, Tarea, "UrlServiceTest", "https://wshomo.afip.gov.ar/wsfev"),
                    Usuario           = LeerValorServicio(sPath, Tarea, "Usuario", ""),
                    Clave             = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "Password", EncriptarCadena("0;"))),

                    DatosFtp          = oDatosFTP
                };

                // Consulta is the selector for the switch below. When Debug is 1, it is also
                // logged together with sPath and Tarea.
                var Consulta = LeerValorServicio(sPath, Tarea, "Consulta", "");
                if (oConfig.Debug == 1)
                    Comunes.FuncionesComunes.WriteServiceLog(ArchLogImport, "Ejecución de Imports... Sql desde " + sPath + " - " + Tarea + " - " + Consulta + " - Programa Entorno Externo", false);

                // ImportBW receives the environment, the task name, the import folder and the
                // task-specific log path. It is disposed as soon as the selected routine returns.
                using (var oImport = new ImportBW(oEnt, Tarea, AppPathImport, ArchLogImport))
                {
                    // There is no default branch, so an unknown or empty Consulta imports nothing
                    // and the task only logs its start and end.
                    switch (Consulta)
                    {
                        case "var_IMPORTAR_VENTAS_FRIAR" :
                        {
                            var FTPRespuestaInformes = LeerValorServicio(sPath, Tarea, "RutaFTPRespInformes", "");
                            oImport.ImportarRespuestaVentas_FRIAR(FTPRespuestaInformes, oConfig, oDatosMail);
                            break;
                        }
                        case "var_IMPORTAR_REMITOS_VALORIZADOS_FRIAR" :
                        {
                            oImport.ImportarRemitosValorizados_FRIAR(oConfig, oDatosMail);
                            break;
                        }
                        case "var_IMPORTAR_REMITOS_STOCK_FRIAR" :
                        {
                            oImport.ImportarRemitosStock_FRIAR(oConfig, oDatosMail);
                            break;
                        }
                        case "var_IMPORTAR_PRODUCTOS_FRIAR" :
                        {
                            // Local zip target for the product download. For example, Tarea
                            // "friar" gives Import followed by FTP_FRIAR_Import.zip under
                            // PUBLIC_PATH.
                            var Ruta_Carpeta_Destino = Path.Combine(Comunes.FuncionesComunes.PUBLIC_PATH, "Import" + Comunes.FuncionesComunes.SB + "FTP_" + Tarea.ToUpper().Trim() + "_Import.zip");
                            // A copy of the FTP settings whose folder is CarpetaFtp joined with
                            // CarpetaFtpPrecios; Url is not carried over. Path.Combine returns the
                            // second part alone when that part is rooted.
                            var oDatosFTPArticulo = new SylaVel.ModelObjects.DatosFTP()
                            {
                                Host       = oDatosFTP.Host,
                                Puerto     = oDatosFTP.Puerto,
                                Usuario    = oDatosFTP.Usuario,
                                Password   = oDatosFTP.Password,
                                Pasivo     = oDatosFTP.Pasivo,
                                ModoSeguro = oDatosFTP.ModoSeguro,
                                Path = System.IO.Path.Combine(oDatosFTP.Path, LeerValorServicio(sPath, Tarea, "CarpetaFtpPrecios", ""))
                            };

                            oImport.ImportarProductos_FRIAR(Ruta_Carpeta_Destino, oConfig, oDatosFTPArticulo, oDatosMail);
                            break;
                        }
                        case "var_IMPORTAR_PRECIOS_FRIAR" :
                        {
                            // A second, partial mail setting for the price routine. Only
                            // recipients and subject are set here, and the full oDatosMail is
                            // passed alongside it.
                            var oDatosMailPrecios = new SylaVel.ModelObjects.DatosMail()
                            {
                                Destinatario = LeerValorServicio(sPath, Tarea, "ToPrecios", ""),
                                Cc           = LeerValorServicio(sPath, Tarea, "CcPrecios", ""),
                                Cco          = LeerValorServicio(sPath, Tarea, "Cco", ""),
                                Prefijo      = LeerValorServicio(sPath, Tarea, "SubjectPrecios", "")
                            };

                            oImport.ImportarPrecios_FRIAR(oConfig, oDatosMail, oDatosMailPrecios);
                            break;
                        }
                        // Both pedidos selectors share one routine, which receives Consulta to
                        // tell them apart. This is the only branch that is awaited.
                        case "var_IMPORTAR_PEDIDOS_EFOREST":
                        case "var_IMPORTAR_PEDIDOS_ODOO":
                        {
                            await oImport.ImportarPedidos_eForest(oConfig, oDatosMail, Consulta);
                            break;
                        }
                        case "var_IMPORTAR_VENTAS_DRALELIA":
                        {
                            oImport.ImportarVentas_DraleLia(oConfig, oDatosMail);
                            break;
                        }
                        case "var_IMPORTAR_NOTIFICACIONES_FRIAR":
                        {
                            oImport.ImportarNotificaciones_FRIAR(oConfig, oDatosMail);
                            break;
                        }
                    }
                }

                // This line is written inside the environment's using block, so it is skipped when
                // any import step throws.
                Comunes.FuncionesComunes.WriteServiceLog(ArchLogImport, "Finalizando Tarea " + Tarea + " - Programa Entorno Externo", false);
            }
        }
    }
}
