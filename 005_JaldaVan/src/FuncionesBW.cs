/*
 * Sends notification mail and decrypts files for a job whose name is held in tareaActual_.
 * EnviarMail builds the recipient lists from a DatosMail object, rewrites its subject and body,
 * and hands everything to FuncionesComunes.SendMail. DecryptXMLFile DES-decrypts one file into a
 * text file and logs any failure to the shared service log. StrCSV prepares one value for a
 * delimited line.
 */
using System;
using System.IO;
using System.Data;
using System.Net.Mail;
using System.Text;
using System.Security.Cryptography;

using Comunes;
using FastReport;

namespace JaldaVan
{
    public class FuncionesBW: FuncionesBaseBW
    {
        /// <summary>
        /// The default empty task name means log lines written through this instance carry no task
        /// prefix.
        /// </summary>
        public FuncionesBW(string tarea = "")
        {
            tareaActual_ = tarea;
        }

        #region Métodos correo saliente
        public void EnviarMail(SylaVel.ModelObjects.DatosMail datosMail)
        {
            try
            {
                // Adding a string to a MailAddressCollection parses it as an address, so a
                // malformed Destinatario, Cc or Cco throws here and lands in the empty catch
                // below, with no mail sent and nothing reported.
                MailAddressCollection dests = new MailAddressCollection { datosMail.Destinatario};
                MailAddressCollection ccs = null;
                MailAddressCollection ccos = null;

                if (!string.IsNullOrEmpty(datosMail.Cc))
                {
                    ccs = new MailAddressCollection { datosMail.Cc }; 
                }

                if (!string.IsNullOrEmpty(datosMail.Cco))
                {
                    ccos = new MailAddressCollection { datosMail.Cco };
                }

                // Subject and body are changed on the caller's object itself, so sending the same
                // DatosMail twice adds the prefix and the signature twice.
                datosMail.Titulo = datosMail.Prefijo + " " + datosMail.Titulo;
                datosMail.Cuerpo = datosMail.Cuerpo + "<br/>" + datosMail.Firma + "<br/>";

                FuncionesComunes.SendMail(new MailAddress(datosMail.Remitente, "Control clearing"), dests, datosMail.Titulo, 
                                          datosMail.Cuerpo, datosMail.SmtpServer, FuncionesComunes.NNInt32(datosMail.SmtpPort), 
                                          datosMail.SmtpUser, datosMail.SmtpPass, ccs, ccos, "");
            }
            catch (Exception)
            {
            }
        }
        #endregion

        public void DecryptXMLFile(String cInputFilename, String cOutputFilename, String cKey)
        {
            try
            {
                DESCryptoServiceProvider DES = new DESCryptoServiceProvider();
                // DES needs an 8-byte key and IV, so cKey must be exactly 8 ASCII characters; any
                // other length throws here and ends in the logged catch. The IV is built from the
                // same bytes, so the input must have been encrypted with that same key and IV.
                DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(cKey);
                DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(cKey);
                FileStream fsInput = new FileStream(cInputFilename, FileMode.Open, FileAccess.Read);
                ICryptoTransform desdecrypt = DES.CreateDecryptor();
                CryptoStream cryptostreamDecr = new CryptoStream(fsInput, desdecrypt, CryptoStreamMode.Read);
                StreamWriter fsOutput = new StreamWriter(cOutputFilename);

                fsOutput.Write(new StreamReader(cryptostreamDecr).ReadToEnd());
                fsOutput.Flush();
                fsOutput.Close();
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, "Error al Desencriptar el archivo" + cInputFilename + FuncionesComunes.SB + ex.Message + FuncionesComunes.SB);
            }
        }

        public string StrCSV(string s, string delim = ";", string Comillas = "")
        {
            // Each delimiter is replaced by a dot and the result is wrapped in Comillas; for
            // example "a;b" with ";" and a double quote gives "a.b" inside quotes. A null s
            // throws.
            return Comillas + s.Replace(delim, "." ) + Comillas;
        }

    }
}
