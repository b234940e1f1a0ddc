/*
 * Runs scheduled service tasks, each described by one section of a configuration file. One task
 * mails the result rows of a query or the files found in folders. Another backs up the database,
 * keeps one compressed copy per weekday and pushes it to an FTP folder. Each task builds its own
 * SylaVel.Entorno from the section, connects inside a try, logs any failure to its own log file
 * and disconnects in finally. Passwords in a section are stored with EncriptarCadena, a symbol
 * substitution followed by Base64, and read back with DesEncriptarCadena. Alongside these are a
 * DES file decryptor, an access-code check with a login redirect for the MeLi integration, and the
 * key list of a backup section.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using System.Net;
using SylaVel;
using System.Data;
using System.Data.SqlClient;
using Comunes;
using System.Net.Mail;
using System.Security.Cryptography;
using System.Diagnostics;
using System.Web;
using Renci.SshNet;
using UtilData;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        #region "Metodos Privados"

        /// <summary>
        /// Envia mails activados por un backup automático o cliente externo de MAIL
        /// </summary>
        /// <param name="sPath">ruta de ubicación del archivo de configuración</param>
        /// <param name="Tarea">tarea a ejecutar</param>
        /// <remarks>
        /// La tarea puede ser de tres tipos
        /// 
        /// 1) sql: se ejecuta un sql de donde resulta un set de datos con columnas posibles llamadas
        /// MAIL, CC, CCO, ASUNTO y ADJUNTO
        /// Este mail no puede tener adjuntos pues el ADJUNTO solo admite varchar
        /// 
        /// 2) path: se envían todos los archivos que están en el directorio indicado en el archivo 
        /// de configuración
        /// 
        /// 3) ctactes: se envían todos los comprobantes de movimientos contables que en la carpeta
        /// indicada en el archivo de configuración, en este caso cada archivo debe tener el formato
        /// que crea el sistema automáticamente. El formato es
        /// (cccnnnnnnnnnnnnnacccc)
        /// ccc=codigo comprobante
        /// nnnnnnnnnnnnn=nrocom de movctactes
        /// acccc=asien de movctactes
        /// </remarks>
        public void DoMail(string sPath, string Tarea)
        {
            FuncionesComunes.WriteServiceLog(ArchLogMail, "Inicio de proceso... Tarea " + Tarea + "\r\n", false);

            // Each call builds its own PostgreSql environment without pooling. It is connected
            // only for this run and released in finally.
            SylaVel.Entorno empresa = new SylaVel.Entorno(FuncionesComunes.EMotores.PostgreSql);
            empresa.EntornoUnico = true;
            empresa.ConPool = false;
            empresa.Server = LeerValorServicio(sPath, Tarea, "SERVER", string.Empty);
            empresa.Base = LeerValorServicio(sPath, Tarea, "BASE", string.Empty);
            // PUERTO is parsed before the try, so an empty or non-numeric value throws to the
            // caller without reaching the error log.
            empresa.Port = int.Parse(LeerValorServicio(sPath, Tarea, "PUERTO", string.Empty));
            empresa.User = LeerValorServicio(sPath, Tarea, "USUARIO", string.Empty);

            empresa.Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "CONTRASEÑA", EncriptarCadena("CONTRASEÑA")));

            // SQL, DIRECTORIO and CTACTES choose the modes below. TO, CC, CCO and MENSAJE_CAB are
            // only starting values: query mode overwrites them per row, and the folder modes
            // overwrite TO.
            string sSQL = LeerValorServicio(sPath, Tarea, "SQL", string.Empty);
            string sDirectorio = LeerValorServicio(sPath, Tarea, "DIRECTORIO", string.Empty);
            string sDirectorioCtaCtes = LeerValorServicio(sPath, Tarea, "CTACTES", string.Empty);
            string from = LeerValorServicio(sPath, Tarea, "DE", string.Empty);
            string cc = LeerValorServicio(sPath, Tarea, "CC", string.Empty);
            string cco = LeerValorServicio(sPath, Tarea, "CCO", string.Empty);
            string to = LeerValorServicio(sPath, Tarea, "TO", string.Empty);
            string prefijo_asunto = LeerValorServicio(sPath, Tarea, "ASUNTO", string.Empty);
            string servidor_correo = LeerValorServicio(sPath, Tarea, "SERVIDOR_CORREO", string.Empty);
            string puerto_correo = LeerValorServicio(sPath, Tarea, "PUERTO_CORREO", string.Empty);
            string usuario_correo = LeerValorServicio(sPath, Tarea, "CORREO_USUARIO", string.Empty);
            string pass_correo = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "PASS_CORREO", EncriptarCadena("PASS CORREO")));
            string mensaje_cab = LeerValorServicio(sPath, Tarea, "MENSAJE_CAB", string.Empty);
            string mensaje_pie = LeerValorServicio(sPath, Tarea, "MENSAJE_PIE", string.Empty);

            try
            {
                empresa.Conectar();
                // Fixes the company to number 1 and loads it before any query or lookup runs.
                empresa.Empresa.NUMERO_ = 1;
                empresa.Empresa.Validar();

                // Query mode runs only when both folder keys are empty. The two folder modes, by
                // contrast, can both run in the same call.
                if (string.IsNullOrEmpty(sDirectorioCtaCtes) && string.IsNullOrEmpty(sDirectorio))
                {
                    DataTable dtMails = empresa.Query(sSQL);

                    // Each column that exists overrides the matching value for this row, and an
                    // overridden value carries over into later rows. A column that is absent
                    // leaves the section value in place. The ASUNTO column fills the body header,
                    // while the ADJUNTO column is appended to the subject prefix.
                    foreach (DataRow row in dtMails.Rows)
                    {
                        if (dtMails.Columns.Contains("MAIL"))
                            to = FuncionesComunes.NNString(row["MAIL"]);
                        if (dtMails.Columns.Contains("CC"))
                            cc = FuncionesComunes.NNString(row["CC"]);
                        if (dtMails.Columns.Contains("CCO"))
                            cco = FuncionesComunes.NNString(row["CCO"]);
                        if (dtMails.Columns.Contains("ASUNTO"))
                            mensaje_cab = FuncionesComunes.NNString(row["ASUNTO"]);
                        string sAsunto = prefijo_asunto;
                        if (dtMails.Columns.Contains("ADJUNTO"))
                            sAsunto = prefijo_asunto + FuncionesComunes.NNString(row["ADJUNTO"]);

                        // Rows with no recipient are skipped. CC and CCO are passed only when they
                        // are non-empty; otherwise null is passed.
                        if (!string.IsNullOrEmpty(to))
                        {
                            MailAddressCollection tos = new MailAddressCollection();
                            tos.Add(to);
                            MailAddressCollection ccs = null;
                            MailAddressCollection ccos = null;
                            if (!string.IsNullOrEmpty(cc))
                                ccs = new MailAddressCollection() { cc };
                            if (!string.IsNullOrEmpty(cco))
                                ccos = new MailAddressCollection() { cco };
                            // The body is the header and footer joined by two HTML line breaks.
                            // The last argument of SendMail is empty in this mode.
                            string body = mensaje_cab + "<br /><br />" + mensaje_pie + "\r\n";

                            // PUERTO_CORREO is parsed on every send, so a bad value throws inside
                            // the loop and the outer catch ends the whole run.
                            FuncionesComunes.SendMail(new MailAddress(from), tos,
                                sAsunto, body
                                 , servidor_correo, int.Parse(puerto_correo), usuario_correo, pass_correo, ccs, ccos, string.Empty);
                        }
                    }
                }

                // Account-statement mode. Each file name must follow the layout in the remarks. A
                // file that fails any check, has no address, or cannot be deleted stays in the
                // folder for the next run.
                if (!string.IsNullOrEmpty(sDirectorioCtaCtes))
                {
                    if (Directory.Exists(sDirectorioCtaCtes))
                    {
                        // The three record objects are reused for every file; each file sets the
                        // key before Validar is called.
                        COMPROBANTES comp = new COMPROBANTES(empresa);
                        MOVCONTABLES ctacte = new MOVCONTABLES(empresa);
                        CUENTAS cta = new CUENTAS(empresa);

                        string sArchivo = string.Empty;

                        foreach (string file in Directory.GetFiles(sDirectorioCtaCtes))
                        {
                            sArchivo = Path.GetFileNameWithoutExtension(file);

                            //Primero busco el código del comprobante
                            comp.CODIGO_ = FuncionesComunes.Left(sArchivo, 3);
                            // Only voucher codes whose TABLA_ is CND go further. The short-circuit
                            // keeps the Substring calls below from running for other files.
                            if (comp.Validar() && comp.TABLA_ == "CND")
                            {
                                //nnnnnnnnnnnnn=nrocom de movctactes
                                //acccc=asien de movctactes
                                ctacte.ASIENT_ = FuncionesComunes.NNInt32(sArchivo.Substring(17));
                                // For a file named FAC0000000012345A0042: FAC is the voucher code,
                                // Substring(3, 13) gives 0000000012345 to compare with NROCOM_,
                                // index 16 (A) is skipped, and Substring(17) gives 0042, which
                                // becomes ASIENT_ 42. A name shorter than 17 characters makes
                                // Substring throw, and the outer catch then ends the whole run.
                                if (ctacte.Validar() && ctacte.NROCOM_ == sArchivo.Substring(3, 13))
                                {
                                    //Si validó el ASIEN y coincide NROCOM, ubico la cuenta que es CTACTE
                                    cta.NUMINT_ = ctacte.CTACTE_;
                                    // The movement's CTACTE_ is the internal number of the account
                                    // whose MAIL_ supplies the recipients.
                                    if (cta.Validar())
                                    {
                                        MailAddressCollection tos = new MailAddressCollection();

                                        //Ahora tomo la dirección de correo de la cuenta
                                        //La dirección puede ser por ejemplo prueba1@dominio.com.ar;prueba2@dominio.com.ar
                                        cta.MAIL_ = cta.MAIL_.Replace(";", ",");

                                        // to is reset so that an address from an earlier file does
                                        // not carry over. The first entry containing @ becomes the
                                        // main address and every later one goes into tos. For a
                                        // MAIL_ holding two addresses separated by ;, the first is
                                        // the main address and the second lands in tos. Entries
                                        // are not trimmed.
                                        to = string.Empty;
                                        foreach (string sMail in cta.MAIL_.Split(",".ToCharArray()))
                                        {
                                            if (sMail.Contains("@"))
                                            {
                                                if (string.IsNullOrEmpty(to))
                                                    to = sMail;
                                                else
                                                    tos.Add(sMail);
                                            }
                                        }

                                        string sAsunto = prefijo_asunto;
                                        // The subject is the prefix, a fixed phrase, the trimmed
                                        // voucher label and NROCOM_.
                                        sAsunto = prefijo_asunto + "Mensaje comprobante " + comp.LABEL_.Trim() + " " + ctacte.NROCOM_;

                                        if (!string.IsNullOrEmpty(to))
                                        {
                                            // ccs, which holds only the main address, is passed in
                                            // the position that query mode uses for its
                                            // recipients, and tos, which holds the other
                                            // addresses, goes where query mode passes CC. The CC
                                            // key is not used in this mode. The file path is the
                                            // last argument, where query mode passes an empty
                                            // string, and the body shows OBSER2_ and the file
                                            // name.
                                            MailAddressCollection ccs = new MailAddressCollection() { to };
                                            MailAddressCollection ccos = null;
                                            if (!string.IsNullOrEmpty(cco))
                                                ccos = new MailAddressCollection() { cco };

                                            FuncionesComunes.SendMail(new MailAddress(from), ccs,
                                                sAsunto, mensaje_cab + "<br /><br />" + comp.OBSER2_ + "<br /><strong>Archivo generado: </strong>" + Path.GetFileName(file) + "<br /><br />" + mensaje_pie + "\r\n", servidor_correo, int.Parse(puerto_correo), usuario_correo, pass_correo, tos, ccos, file);

                                            // The delete runs only after a send that did not
                                            // throw. A file that cannot be deleted is kept and
                                            // will be mailed again on the next run.
                                            try
                                            {
                                                //Tiendo 0.5 segundos para evitar problemas con el envio y borrado
                                                System.Threading.Thread.Sleep(500);
                                                File.Delete(file);
                                            }
                                            catch (System.Exception)
                                            {
                                                //Ignoro errores con el borrado del file
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }

                    else
                        FuncionesComunes.WriteServiceLog(ArchLogMail, "Tarea " + Tarea + " Error: no existe el directorio " + sDirectorioCtaCtes + "\r\n", false);

                }

                // Path mode looks up the recipient in the database for each file. It applies the
                // same main-address-plus-rest split and the same argument order as account mode.
                if (!string.IsNullOrEmpty(sDirectorio))
                {
                    if (Directory.Exists(sDirectorio))
                    {
                        string sArchivo = string.Empty;

                        foreach (string file in Directory.GetFiles(sDirectorio))
                        {
                            sArchivo = Path.GetFileNameWithoutExtension(file);
                            // Walks from the stock voucher number to its customer, takes the first
                            // 10 characters of the customer's RAZON as the third-party code, and
                            // returns that party's MAIL.
                            string sSQLAux = "SELECT MAIL FROM VENTAS.TERCEROS WHERE " +
                                "CODIGO=(SELECT SUBSTRING(RAZON,1,10) FROM VENTAS.CLIENTES WHERE NUCLIE=(SELECT CLIENTE FROM STOCK.STKVTA WHERE NROCOM=@NROCOM))";
                            // Parameters are cleared for each file so the previous file's @NROCOM
                            // value is not reused.
                            empresa.DB.ClearAllParameters();
                            // NROCOM is the five characters starting at 1-based position 4 of the
                            // file name. For example, REM00123 gives 00123, passed as 123.
                            empresa.DB.AddParameter<int>("@NROCOM", FuncionesComunes.NNInt32(FuncionesComunes.Mid(sArchivo, 4, 5)));

                            string sMail = empresa.DB.GetString(sSQLAux);
                            // Files for which no address is found are skipped and stay in the
                            // folder.
                            if (!string.IsNullOrEmpty(sMail))
                            {
                                MailAddressCollection tos = new MailAddressCollection();
                                sMail = sMail.Replace(";", ",");

                                to = string.Empty;
                                foreach (string sMail2 in sMail.Split(",".ToCharArray()))
                                {
                                    if (sMail2.Contains("@"))
                                    {
                                        if (string.IsNullOrEmpty(to))
                                            to = sMail2;
                                        else
                                            tos.Add(sMail2);
                                    }
                                }

                                string sAsunto = prefijo_asunto;
                                // The subject uses the bare file name, because this mode has no
                                // voucher label to show.
                                sAsunto = prefijo_asunto + "Mensaje comprobante " + sArchivo;

                                if (!string.IsNullOrEmpty(to))
                                {

                                    MailAddressCollection ccs = new MailAddressCollection() { to };
                                    MailAddressCollection ccos = null;
                                    if (!string.IsNullOrEmpty(cco))
                                        ccos = new MailAddressCollection() { cco };
                                    FuncionesComunes.SendMail(new MailAddress(from), ccs,
                                        sAsunto, mensaje_cab + "<br /><br />" + "<strong>Archivo generado: </strong>" + Path.GetFileName(file) + "<br /><br />" + mensaje_pie + "\r\n", servidor_correo, int.Parse(puerto_correo), usuario_correo, pass_correo, tos, ccos, file);

                                    try
                                    {
                                        //Tiendo 0.5 segundos para evitar problemas con el envio y borrado
                                        System.Threading.Thread.Sleep(500);
                                        File.Delete(file);
                                    }
                                    catch (System.Exception)
                                    {
                                        //Ignoro errores con el borrado del file
                                    }
                                }
                            }
                        }
                    }

                    else
                        FuncionesComunes.WriteServiceLog(ArchLogMail, "Tarea " + Tarea + " Error: no existe el directorio " + sDirectorio + "\r\n", false);

                }
            }
            catch (System.Exception ex)
            {
                // An error in any mode stops the remaining rows or files and is logged with the
                // task name. The finally block still disconnects.
                FuncionesComunes.WriteServiceLog(ArchLogMail, "Tarea " + Tarea + " Error: " + ex.Message + "\r\n", false);
            }
            finally
            {
                empresa.DesConectar();
            }

            // The end line is written even after an error, because the catch does not rethrow.
            FuncionesComunes.WriteServiceLog(ArchLogMail, "Fin de proceso. Tarea " + Tarea + "\r\n", false);
        }

        /// <summary>
        /// Nos sirve para descomprimir archivos comprimidos mediante un key
        /// </summary>
        /// <param name="cInputFilename"></param>
        /// <param name="cOutputFilename"></param>
        /// <param name="cKey"></param>
        public void DecryptXMLFile(string cInputFilename,
            string cOutputFilename, string cKey)
        {
            try
            {
                //Create a DES decryptor using the passed key
                DESCryptoServiceProvider cryptic = new DESCryptoServiceProvider();
                // DES takes an 8-byte key, so cKey must be 8 ASCII characters; any other length
                // makes the Key setter throw, which lands in the catch. The same bytes serve as
                // both key and IV.
                cryptic.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(cKey);
                cryptic.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(cKey);

                //Create  a file stream for the encrypted file
                FileStream fsInput = new FileStream(cInputFilename, FileMode.Open, FileAccess.Read);

                // The whole decrypted stream is read as text and written to cOutputFilename,
                // replacing any existing file. A wrong key shows up as a padding error during
                // ReadToEnd, which is caught and logged.
                ICryptoTransform desdecrypt = cryptic.CreateDecryptor();
                //create a CryptoStream using the FileStream and the passed key and initialization vector (IV)
                CryptoStream encStream = new CryptoStream(fsInput, desdecrypt,
                    CryptoStreamMode.Read);
                StreamWriter sw = new StreamWriter(cOutputFilename);
                sw.Write(new StreamReader(encStream).ReadToEnd());
                sw.Flush();
                sw.Close();
            }

            catch (System.Exception ex)
            { FuncionesComunes.WriteServiceLog(ArchLogService, "No se pudo desencriptar el archivo de datos de la unidad monetaria " + cInputFilename + "\r\n" + ex.Message + "\r\n", false); }
        }

        /// <summary>
        /// Permite ignorar validación de certificado al realizar la sincronización
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="certificate"></param>
        /// <param name="chain"></param>
        /// <param name="sslPolicyErrors"></param>
        /// <returns></returns>
        private static bool ValidarCertificado(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors sslPolicyErrors)
        {
            return true;
        }
        #endregion

        #region "Metodos Publicos"

        #region "MercadoLibre"

        /// <summary>
        /// Obtiene access token, para poder realizar el acceso a las APIs
        /// </summary>
        /// <returns></returns>
        public bool MeLiAuthenticate()
        {
            // Replaces the Ent field with the shared instance. Dispose later disposes whatever Ent
            // holds.
            Ent = Entorno.GetInstance(false);

            /*Es necesario tener obtener el Authorization Code para poder solicitar el Access Token */
            try
            {
                // Returns true only when the ML_ACCESS_CODE parameter exists and its TEXTO1_ is
                // non-empty; the code is kept in MeLi_AuthCode. A missing parameter or an empty
                // code returns false. Any exception is rethrown, wrapped with a fixed message and
                // the original as inner exception.
                if (Ent.SetearParametro("ML_ACCESS_CODE"))
                {
                    MeLi_AuthCode = FuncionesComunes.NNString(Ent.Parametro.TEXTO1_);
                    Ent.SetearParametro("ML_APP_ID");

                    if (string.IsNullOrEmpty(MeLi_AuthCode))
                    {
                        /* El obtener el authorization code requiere que el usuario dueño de la cuenta realice
                        autorizaciones para poder solicitar el token de acceso a la API
                        Si no está el código en nuestra base de datos deberemos realizar el proceso
                        para obtenerlo
                        */
                        return false;
                    }
                    else
                    {
                        return true;
                    }

                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Se produjo un error al tratar de obtener el token del usuario.", ex);
            }
        }

        /// <summary>
        /// Publica los detalles de un artículo en MeLi
        /// </summary>
        /// <param name="drArt">Detalle de artículo</param>
        public void PublicarArticulosML(DataRow drArt)
        {
            // Ent is replaced with the shared instance here as well, and its company number ends
            // the endpoint address.
            Ent = Entorno.GetInstance(false);
            //Obtenemos la dirección de la API
            MeLiApiUrl = "https://qa.middleware.example/middleware/ML/" + Ent.Empresa.NUMERO_.ToString();

            // Sends a GET and reads the whole body as an integer. Only a body that converts to 1
            // leads to the login redirect; any other value returns without doing anything.
            WebRequest request;
            request = WebRequest.Create(MeLiApiUrl);
            request.Method = "GET";
            // GetResponse throws WebException on network or HTTP errors. Nothing here catches it,
            // so the caller receives it.
            Stream dataStream = request.GetResponse().GetResponseStream();
            // Abro el stream usando un StreamReader para fácil acceso
            StreamReader reader = new StreamReader(dataStream);
            int cResult = FuncionesComunes.NNInt32(reader.ReadToEnd());

            // Cerramos los resources
            reader.Close();

            //0 significa que no hay internet
            if (cResult != 1)
            {
                return;
            }

            RedireccionarLoginML();
        }

        /// <summary>
        /// Autentica con MeLi e inicia el redireccionamiento
        /// </summary>
        public void RedireccionarLoginML()
        {
            // Opens the authorization page through the process shell. It asks for an authorization
            // code (response_type=code) for client MeLi_IdApp. RedirectUrl is URL-encoded so its
            // colon and slashes stay inside a single query value.
            System.Diagnostics.Process.Start("https://auth.mercadolibre.com.ar/authorization?response_type=code&client_id=" + MeLi_IdApp.ToString() + "&redirect_uri=" + HttpUtility.UrlEncode(RedirectUrl));
        }

        #endregion

        #endregion

        #region "Tareas generales"

        /// <summary>
        /// carga propiedades para realizar backup de BD
        /// </summary>
        /// <returns></returns>
        public static Dictionary<string, string> GetTagsBackups()
        {
            // Keys of a backup section with their starting values, all as plain text. DoBackup
            // reads the password keys with the encoded form of the same text as its fallback. Its
            // other fallbacks match the values here: TIPO F, MEGA_FTP SI and ES_VERANO NO.
            return new Dictionary<string, string>
            {
                {"EVENTO", "DIARIO" },
                {"SERVER", string.Empty },
                {"BASE", string.Empty },
                {"PUERTO", string.Empty},
                {"USUARIO", string.Empty},
                {"CONTRASEÑA", "CONTRASEÑA" },
                {"SMTP_VALIDACERT", "SMTP_VALIDACERT" },
                {"SERVER_FTP","SERVER_FTP" },
                {"USER_FTP","USER_FTP" },
                {"PASS_FTP","PASS_FTP" },
                {"MEGA_FTP","SI" },
                {"TIPO","F" },
                {"POST_BACKUP","" },
                {"LOGS","" },
                {"DE","" },
                {"TO","" },
                {"CC","" },
                {"CCO","" },
                {"ASUNTO","" },
                {"SERVIDOR_CORREO","" },
                {"PUERTO_CORREO","" },
                {"CORREO_USUARIO","" },
                {"PASS_CORREO","PASS CORREO" },
                {"MENSAJE_CAB","" },
                {"MENSAJE_PIE","" },
                {"ES_VERANO","NO" },
                {"CORREO_SSL","" },
            };
        }

        /// <summary>
        /// Corre un backup en el SGBD, y lo envia al servidor FTP del cliente
        /// </summary>
        /// <param name="sPath">Ruta de acceso del archivo ini de configuración</param>
        /// <param name="Tarea">Tarea a ejecutar</param>
        public void DoBackup(string sPath, string Tarea)
        {
            FuncionesComunes.WriteServiceLog(ArchLogBackup, "Inicio de proceso... Tarea " + Tarea + "\r\n", false);

            int VARIABLE_TEST;
            // TryParse leaves 0 for anything that is not a number, including the fallback text.
            // The extra progress lines below are therefore written only when the value is exactly
            // 1.
            int.TryParse(LeerValorServicio(sPath, Tarea, "SMTP_VALIDACERT", "SMTP_VALIDACERT"), out VARIABLE_TEST);

            SylaVel.Entorno empresa = new SylaVel.Entorno(FuncionesComunes.EMotores.PostgreSql);
            empresa.EntornoUnico = true;
            empresa.ConPool = false;
            empresa.Server = LeerValorServicio(sPath, Tarea, "SERVER", string.Empty);
            empresa.Base = LeerValorServicio(sPath, Tarea, "BASE", string.Empty);
            // Parsed before the try, so a bad PUERTO throws to the caller without being logged.
            empresa.Port = int.Parse(LeerValorServicio(sPath, Tarea, "PUERTO", string.Empty));
            empresa.User = LeerValorServicio(sPath, Tarea, "USUARIO", string.Empty);

            empresa.Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "CONTRASEÑA", EncriptarCadena("CONTRASEÑA")));

            string BACKUP = LeerValorServicio(sPath, Tarea, "POST_BACKUP", string.Empty);
            string LOGS = LeerValorServicio(sPath, Tarea, "LOGS", string.Empty);

            // When POST_BACKUP is set, the task only runs that script with LOGS, logs its outputs
            // and returns. It does no connecting, compressing or uploading and writes no end log.
            if (!string.IsNullOrEmpty(BACKUP))
            {
                FuncionesComunes.WriteServiceLog(ArchLogBackup, "Archivo... " + BACKUP + " " + LOGS + "\r\n", false);
                empresa.DB.BackWithScript(BACKUP, LOGS);
                FuncionesComunes.WriteServiceLog(ArchLogBackup, "Salida... " + empresa.DB.LastBackupOutput + "\r\n" + empresa.DB.LastErrorBackupOutput + "\r\n", false);
                return;
            }

            string sCarpeta = LeerValorServicio(sPath, Tarea, "SERVER_FTP", "SERVER_FTP");
            // A trailing slash is added so that sCarpeta + Tarea names a subfolder; for example,
            // backups becomes backups/, and task RespaldoVentas uploads to backups/RespaldoVentas.
            if (!sCarpeta.EndsWith("/"))
                sCarpeta = sCarpeta + "/";
            string sUsuarioFtp = LeerValorServicio(sPath, Tarea, "USER_FTP", "USER_FTP");
            string sPassFtp = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "PASS_FTP", EncriptarCadena("PASS_FTP")));
            // Only the exact text SI turns on the sequence flag passed to UploadFTP.
            bool bSecuencia = LeerValorServicio(sPath, Tarea, "MEGA_FTP", "SI") == "SI";
            string from = LeerValorServicio(sPath, Tarea, "DE", string.Empty);
            string to = LeerValorServicio(sPath, Tarea, "TO", string.Empty);
            string cc = LeerValorServicio(sPath, Tarea, "CC", string.Empty);
            string cco = LeerValorServicio(sPath, Tarea, "CCO", string.Empty);
            string asunto = LeerValorServicio(sPath, Tarea, "ASUNTO", string.Empty);
            string servidor_correo = LeerValorServicio(sPath, Tarea, "SERVIDOR_CORREO", string.Empty);
            string puerto_correo = LeerValorServicio(sPath, Tarea, "PUERTO_CORREO", string.Empty);
            string usuario_correo = LeerValorServicio(sPath, Tarea, "CORREO_USUARIO", string.Empty);
            string pass_correo = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "PASS_CORREO", EncriptarCadena("PASS CORREO")));
            string mensaje_cab = LeerValorServicio(sPath, Tarea, "MENSAJE_CAB", string.Empty);
            string mensaje_pie = LeerValorServicio(sPath, Tarea, "MENSAJE_PIE", string.Empty);
            string sTipo = LeerValorServicio(sPath, Tarea, "TIPO", "F");
            // Upper-cased so that si in any casing forces the backup below and adds a timestamp to
            // the restore target.
            string bInvierteHoraVerano = LeerValorServicio(sPath, Tarea, "ES_VERANO", "NO").ToUpper();

            try
            {
                empresa.Conectar();
                // The file name is the upper-cased task name without RESPALDO, plus a day name.
                // DayOfWeek runs from 0 (Sunday) to 6, so +1 passes 1 to 7 to NombreDias. Tarea
                // RespaldoVentas on a Sunday gives VENTAS_ followed by day 1's name, so the local
                // zip rotates over seven names and each one is reused a week later.
                string sUnidad = Tarea.ToUpper().Replace("RESPALDO", string.Empty);
                string sFileName = sUnidad + "_" + FuncionesComunes.NombreDias((int)DateTime.Today.DayOfWeek + 1);

                string sPathBackup = FuncionesComunes.Barras(FuncionesComunes.PUBLIC_PATH + @"\LocalBackups\" + sFileName);

                FileInfo fi = null;
                bool bBorrarBackupLocal = false;


                // A zip already written today means today's backup is done. A zip from an earlier
                // date (the same weekday of a past week), or no zip at all, means a new backup is
                // due; bBorrarBackupLocal carries that decision.
                if (File.Exists(sPathBackup + ".zip"))
                {
                    fi = new FileInfo(sPathBackup + ".zip");

                    //Si NO verifica que la última fecha de modif sea diferente a la actual
                    if (fi.LastWriteTime.Day == DateTime.Today.Day &&
                        fi.LastWriteTime.Month == DateTime.Today.Month &&
                        fi.LastWriteTime.Year == DateTime.Today.Year)
                    {
                        bBorrarBackupLocal = false;
                    }
                    else
                        bBorrarBackupLocal = true;
                }
                else
                    bBorrarBackupLocal = true;

                string BackupLocalFile = null;
                // For TIPO F, the backup file name is the database name with its PREFIJO_ARCHIVO
                // token replaced by _<day>.backup; a name without the token is used unchanged. Any
                // other TIPO writes sPathBackup.backup under LocalBackups.
                if (sTipo == "F")
                {
                    BackupLocalFile = empresa.Base.Replace("PREFIJO_ARCHIVO", "_" + FuncionesComunes.NombreDias((int)DateTime.Today.DayOfWeek + 1) + ".backup");
                }
                else
                {
                    BackupLocalFile = sPathBackup + ".backup";
                }

                // ES_VERANO=SI runs the backup on every call, even when today's zip already
                // exists.
                if (bBorrarBackupLocal || bInvierteHoraVerano == "SI")
                {
                    try
                    {
                        if (sTipo == "F")
                        {
                            if (VARIABLE_TEST == 1)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogBackup, "Backup de " + empresa.Server + ":" + empresa.Base + " en " + BackupLocalFile + "\r\n", false);
                            }

                            // BackUp receives the source connection and a second connection to the
                            // database name plus TEMP. Under ES_VERANO=SI a yyyyMMddHHmmss
                            // timestamp is appended so each forced run gets a new name, and the
                            // last argument passes the same flag.
                            string sqlSentence = empresa.DB.GetConnectionString(empresa.Server, empresa.Base, empresa.User, empresa.Pass, empresa.Port, "UTF8", false);

                            empresa.DB.BackUp(BackupLocalFile, sqlSentence, empresa.DB.GetConnectionString(empresa.Server, empresa.Base + "TEMP" + (bInvierteHoraVerano == "SI" ? FuncionesComunes.Now().ToString("yyyyMMddHHmmss") : string.Empty), empresa.User, empresa.Pass, empresa.Port, "UTF8", false), bInvierteHoraVerano == "SI");
                        }
                        else
                        {
                            if (VARIABLE_TEST == 1)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogBackup, "Backup DIFERENCIAL de " + empresa.Server + ":" + empresa.Base + " en " + BackupLocalFile + "\r\n", false);
                            }

                            // Other types back up with GBAK from server/port:database into the
                            // local file. That file is then restored (second argument true) into a
                            // TEMP database whose name is built the same way.
                            empresa.DB.BackWithGBAK(sTipo, false, empresa.Server + "/" + empresa.Port.ToString() + ":" + empresa.Base, BackupLocalFile, empresa.User, empresa.Pass);
                            string sqlSentence = empresa.Server + "/" + empresa.Port.ToString() + ":" + empresa.Base + "TEMP" + (bInvierteHoraVerano == "SI" ? FuncionesComunes.Now().ToString("yyyyMMddHHmmss") : string.Empty);
                           
                            if (VARIABLE_TEST == 1)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogBackup, "Backup DIFERENCIAL de " + BackupLocalFile + " en " + sqlSentence + "\r\n", false);
                            }

                            empresa.DB.BackWithGBAK(sTipo, true, BackupLocalFile, sqlSentence, empresa.User, empresa.Pass);
                        }

                        if (VARIABLE_TEST == 1)
                        {
                            FuncionesComunes.WriteServiceLog(ArchLogBackup, "Backup de " + empresa.Server + ":" + empresa.Base + " en " + BackupLocalFile + "\r\n" + empresa.DB.LastBackupOutput + "\r\n" + empresa.DB.LastRestoreOutput + "\r\n", false);
                        }

                        // Success means both error outputs are empty. The file is compressed only
                        // when it exists and either a new backup was due or no zip exists yet. So
                        // on a forced ES_VERANO run with today's zip present, the new backup is
                        // not compressed, and the existing zip is the one uploaded.
                        if (string.IsNullOrEmpty(empresa.DB.LastErrorBackupOutput) &&
                                string.IsNullOrEmpty(empresa.DB.LastErrorRestoreOutput))
                        {
                            if (File.Exists(BackupLocalFile) && (bBorrarBackupLocal || !File.Exists(sPathBackup + ".zip")))
                            {
                                if (VARIABLE_TEST == 1)
                                {
                                    FuncionesComunes.WriteServiceLog(ArchLogBackup, "Comprimiendo... en " + BackupLocalFile + "\r\n", false);
                                }

                                FuncionesComunes.ComprimirArchivo(BackupLocalFile, sPathBackup + ".zip");
                            }
                        }
                        else
                        {
                            //Arma el mail de backup con errores
                            FuncionesComunes.WriteServiceLog(ArchLogBackup, "ERROR REPLICACIÓN: Backup de " + empresa.Base + ": " + empresa.DB.LastErrorBackupOutput + empresa.DB.LastErrorRestoreOutput + "\r\n", false);

                            // The error mail goes to TO, with a fixed support address and CC as
                            // copies, sent from DE under the label Soporte Técnico. Without TO no
                            // mail is sent, and only the log line remains.
                            if (!string.IsNullOrEmpty(to))
                            {
                                MailAddressCollection tos = new MailAddressCollection() { to };
                                MailAddressCollection ccs = new MailAddressCollection();
                                MailAddressCollection ccos = null;

                                ccs.Add("soporte@backups.example");
                                if (!string.IsNullOrEmpty(cc))
                                    ccs.Add(cc);
                                if (!string.IsNullOrEmpty(cco))
                                    ccos = new MailAddressCollection() { cco };

                                string body = null;

                                string mensaje1 = "Backup de la tarea " + Tarea + " Error: " + empresa.Server + ":" + empresa.Base + " Soporte: " + empresa.DB.LastErrorBackupOutput + empresa.DB.LastErrorRestoreOutput;
                                body = mensaje_cab + "\r\n" + mensaje1 + "\r\n" + mensaje_pie + "\r\n";

                                FuncionesComunes.SendMail(new MailAddress(from, @"Soporte Técnico"), tos,
                                asunto + " " + Tarea, body
                                 , servidor_correo, int.Parse(puerto_correo), usuario_correo, pass_correo, ccs, ccos, string.Empty);
                            }
                        }
                    }
                    catch (System.Exception ex)
                    {
                        // Errors in the backup step are logged, and the method still goes on to
                        // the upload, which uses whatever zip is on disk.
                        FuncionesComunes.WriteServiceLog(ArchLogBackup, "ERROR REPLICACIÓN: Backup de " + empresa.Base + " Error: " + ex.Message + "\r\n", false);
                    }
                }

                //Lo sube al FTP, si el zip local tiene el mismo tamaño no lo sube
                if (File.Exists(sPathBackup + ".zip"))
                {
                    // The upload step runs whether or not a backup was made on this call.
                    fi = new FileInfo(sPathBackup + ".zip");

                    // A listing that starts with ERROR: is taken to mean the task folder is
                    // missing, so the folder is created. The error text is still scanned below,
                    // matches nothing, and the file is uploaded.
                    string sFTP = ListarFtp(sCarpeta + Tarea, sUsuarioFtp, sPassFtp, true, false);
                    if (sFTP.StartsWith("ERROR:"))
                    {
                        CrearDirectorioFTP(sCarpeta + Tarea, sUsuarioFtp, sPassFtp);
                    }

                    bool bUpload = false;
                    //Buscar a ver si ya existe
                    foreach (string sFtp in sFTP.Split("\r\n".ToCharArray()))
                    {
                        // A listing line counts as the same file when it contains both the zip's
                        // name and its size in bytes as text. Splitting on \r and \n separately
                        // only adds empty entries. bUpload true means the file is already on the
                        // server.
                        if (sFtp.Contains(sFileName + ".zip") & sFtp.Contains(fi.Length.ToString()))
                        {
                            bUpload = true;
                            break;
                        }
                    }

                    if (!bUpload)
                    {
                        // The zip is uploaded to the task folder, followed by the configuration
                        // file at sPath under the same base name with .ini, so each remote backup
                        // has its settings beside it.
                        UploadFTP(sPathBackup + ".zip", sCarpeta + Tarea + "/" + sFileName + ".zip", sUsuarioFtp, sPassFtp, 1, string.Empty, string.Empty, bSecuencia);
                        UploadFTP(sPath, sCarpeta + Tarea + "/" + sFileName + ".ini", sUsuarioFtp, sPassFtp, 1, string.Empty, string.Empty, bSecuencia);
                    }
                    else
                    {
                        //Borro la última copia local ya que la subida fue ignorada (ya existía en el server)
                        try
                        {
                            // Only the uncompressed backup is removed; the zip stays, because it
                            // is the file the date test above checks on later runs.
                            File.Delete(BackupLocalFile);
                        }
                        catch (System.Exception)
                        {
                            //ignoro posibles errores de borrado
                        }
                    }
                }
                else
                {
                    // No zip means that neither this run nor an earlier one left a file for this
                    // weekday.
                    FuncionesComunes.WriteServiceLog(ArchLogBackup, "Tarea " + Tarea + " Backup falló...", false);
                }
            }
            catch (System.Exception ex)
            {
                // Connection and upload errors land here. The finally block still disconnects, and
                // the end line is still written.
                FuncionesComunes.WriteServiceLog(ArchLogBackup, "Tarea " + Tarea + ":" + ex.Message + "\r\n", false);
            }
            finally
            {
                empresa.DesConectar();
            }

            FuncionesComunes.WriteServiceLog(ArchLogBackup, "Fin de proceso. Tarea " + Tarea + "\r\n", false);
        }
        #endregion

        #region "Encriptación"

        /// <summary>
        /// Encripta una cadena recibida por parámetro
        /// </summary>
        /// <param name="cadena">Cadena a encriptar</param>
        /// <returns>Retorna la cadena encriptada</returns>
        /// <remarks>
        /// La cadena si viene en blanco, devuelve directamente un valor vacío
        /// <seealso cref="DesEncriptarCadena"/>
        /// </remarks>
        public string EncriptarCadena(string cadena)
        {
            int numero = 0;
            //acumulador 
            string cadena_encriptada = "";
            // Each character is substituted using the total length and its 1-based position, so
            // the same symbol encodes differently at different places and in strings of different
            // lengths.
            for (numero = 0; numero < cadena.Length; numero++)
            {
                cadena_encriptada = cadena_encriptada + EncriptarCaracter(cadena.Substring(numero, 1), cadena.Length, numero + 1);
            }
            // The substituted text is Base64-encoded from its Encoding.Default bytes.
            // DesEncriptarCadena decodes with the same encoding, so both ends need the same
            // default encoding. An empty input gives an empty string.
            cadena_encriptada = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(cadena_encriptada));

            return cadena_encriptada;
        }

        /// <summary>
        /// Encripta cada caracter de la cadena recibida
        /// </summary>
        /// <param name="caracter">Caracter a encriptar</param>
        /// <param name="variable">Cantidad de caracteres de la cadena original</param>
        /// <param name="a_indice">Indice</param>
        /// <returns>Retorna el caracter encriptado</returns>
        private string EncriptarCaracter(string caracter, int variable, int a_indice)
        {
            // Only characters found in patron_busqueda are substituted; letters, digits and any
            // other characters are returned as they are.
            if (patron_busqueda.IndexOf(caracter) != -1)
            {
                // The index is ((symbol index + 1 + length + position) mod 32) - 1, so it ranges
                // from -1 to 30. For ; (index 29) as the second character of a two-character
                // string: (29 + 1 + 2 + 2) mod 32 = 2, and minus 1 gives index 1 of
                // Patron_encripta.
                int indice = ((patron_busqueda.IndexOf(caracter) + 1 + variable + a_indice) % patron_busqueda.Length) - 1;

                if (indice < 0)
                {
                    // A result of -1, which happens when the sum is a multiple of 32, maps to the
                    // last character of Patron_encripta.
                    indice = Patron_encripta.Length - 1;
                }
                return Patron_encripta.Substring(indice, 1);
            }
            else
            {
                return caracter;
            }
        }

        /// <summary>
        /// Desencripta una cadena recibida por parámetro
        /// </summary>
        /// <param name="cadena">Cadena a desencriptar</param>
        /// <returns>Retorna la cadena desencriptada</returns>
        /// <remarks>
        /// Si la cadena recibida no se pudo desencriptar o la dejó en blanco significa que la cadena no fue encriptada
        /// correctamente, o que el desencriptador había sido modificado luego de la encriptación a un valor incompatible
        /// con <seealso cref="EncriptarCadena"/>
        /// </remarks>
        public string DesEncriptarCadena(string cadena)
        {
            try
            {
                int numero = 0;
                //acumulador 
                string cadena_encriptada = "";

                // Any failure, from text that is not Base64 to an index outside patron_busqueda,
                // ends in the catch and returns an empty string instead of throwing.
                cadena = System.Text.Encoding.Default.GetString(Convert.FromBase64String(cadena));

                // Positions here are 0-based, one less than in EncriptarCadena.
                // DesEncriptarCaracter subtracts one more by itself, and together these undo the
                // encoder's +1 offsets.
                for (numero = 0; numero < cadena.Length; numero++)
                {
                    cadena_encriptada = cadena_encriptada + DesEncriptarCaracter(cadena.Substring(numero, 1), cadena.Length, numero);
                }
                return cadena_encriptada;
            }
            catch (System.Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Desencripta cada caracter de la cadena recibida
        /// </summary>
        /// <param name="caracter">Caracter a desencriptar</param>
        /// <param name="variable">Cantidad de caracteres de la cadena original</param>
        /// <param name="a_indice">Indice</param>
        /// <returns>Retorna el caracter desencriptado</returns>
        private string DesEncriptarCaracter(string caracter, int variable, int a_indice)
        {
            // Only characters of Patron_encripta are mapped back; all others are returned
            // unchanged.
            if (Patron_encripta.IndexOf(caracter) != -1)
            {
                int indice;

                // Subtracts the length and the 0-based position from the encoded index. A positive
                // difference is used as is; zero or a negative difference wraps by adding 32.
                // Continuing the example, index 1 with length 2 and position 1 gives -2, which
                // wraps to 30.
                if (Patron_encripta.IndexOf(caracter) - variable - a_indice > 0)
                {
                    indice = (Patron_encripta.IndexOf(caracter) - variable - a_indice) % Patron_encripta.Length;
                }
                else
                {
                    indice = patron_busqueda.Length +
                        ((Patron_encripta.IndexOf(caracter) - variable - a_indice) %
                        Patron_encripta.Length);
                }

                // 1 % length is 1 for any pattern longer than one character, so this step
                // subtracts one: 30 becomes 29, which is ; in patron_busqueda, the character that
                // was encoded.
                indice = indice - (1 % Patron_encripta.Length);
                if (indice < 0)
                {
                    indice = Patron_encripta.Length - 1;
                }
                return patron_busqueda.Substring(indice, 1);
            }
            else
            {
                return caracter;
            }

        }

        #endregion
    }
}
