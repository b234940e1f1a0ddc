/*
 * Moves files to and from a remote server over SFTP or plain FTP, chosen on each call by
 * datosFtp.ModoSeguro. The SFTP branch opens an SSH.NET SftpClient from Host, Puerto, Usuario and
 * Password and uses Path and Url as remote paths. The FTP branch builds an FtpWebRequest from Url
 * alone. Each short overload passes throwaway ref values to the full one, which holds all the
 * logic. A null datosFtp throws ArgumentNullException; other failures are logged to the shared
 * service log with tareaActual_ as prefix and are reported through errores, a return value or
 * nothing at all, depending on the method and branch.
 */
using System;
using System.IO;
using System.Net;
using System.Security.Cryptography;

using System.Linq;
using Renci.SshNet;
using Renci.SshNet.Common;
using Comunes;

namespace JaldaVan
{
    public class FuncionesFTP: FuncionesBaseBW
    {
        /// <summary>
        /// An empty task name makes every log line start directly with the error text.
        /// </summary>
        public FuncionesFTP()
        {
            tareaActual_ = "";
        }
        
        public FuncionesFTP(string tarea)
        {
            tareaActual_ = tarea;
        }

        #region Metodos FTP

        #region Downloads
        /// <summary>
        /// Descargar un archivo por FTP
        /// </summary>
        public void DownloadFTP(string nombreArchivo, SylaVel.ModelObjects.DatosFTP datosFtp)
        {
            // The error text is dropped, so an SFTP failure shows only in the log; the plain FTP
            // branch still throws to this caller.
            string errores = "";
            DownloadFTP(nombreArchivo, datosFtp, ref errores);
        }

        public void DownloadFTP(string nombreArchivo, SylaVel.ModelObjects.DatosFTP datosFtp, ref string errores)
        {
            // Cleared first, so a successful download leaves errores empty.
            errores = "";

            if (datosFtp == null)
            {
                throw new ArgumentNullException("No es posible obtener datos desde la configuración de la empresa");
            }

            if (datosFtp.ModoSeguro)
            {
                // The catch clauses run from the specific SSH.NET exceptions down to SshException
                // and then Exception. The specific types derive from SshException, and C# rejects
                // a catch clause placed after one for its base type, so they must keep this order.
                try
                {
                    using (var client = new SftpClient(datosFtp.Host, datosFtp.Puerto, datosFtp.Usuario, datosFtp.Password))
                    {
                        client.Connect();

                        // FileMode.Create creates or truncates the local file before the transfer
                        // starts, so a failed download can leave an empty or partial file at
                        // nombreArchivo.
                        using (var fileStream = new FileStream(nombreArchivo, FileMode.Create))
                        {
                            // The remote path is Path.Combine(Path, Url); for example, Path
                            // "/out/" with Url "a.txt" gives "/out/a.txt". A rooted Url replaces
                            // Path entirely.
                            client.DownloadFile(Path.Combine(datosFtp.Path, datosFtp.Url), fileStream);
                            fileStream.Close();
                        }
                        
                        client.Disconnect();
                    }
                }
                catch (SshConnectionException ex)
                {
                    // errores gets the disconnect reason plus the exception text from
                    // ObtenerStackExcepcion, and the log gets the same text behind the task
                    // prefix.
                    errores = "No se pudo establecer la conexión, motivo: " + ex.DisconnectReason.ToString() + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                }
                catch (Renci.SshNet.Common.SftpPermissionDeniedException ex)
                {
                    errores = "Error de permisos del Servidor:" + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                }
                catch (SftpPathNotFoundException ex)
                {
                    errores = "No se encuentra el directorio en el servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                }
                catch (SshException ex)
                {
                    errores = "Error al obtener el archivo del directorio: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                }
                catch (Exception ex)
                {
                    // Unlike the catches above, the log line here carries a description but
                    // errores holds only the exception text.
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + "Error al descargar los datos del servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex) + FuncionesComunes.SB);
                    errores = FuncionesComunes.ObtenerStackExcepcion(ex);
                }
            }
            else
            {
                //Recibo el archivo
                FtpWebRequest request = (FtpWebRequest)WebRequest.Create(datosFtp.Url);
                // Credentials are set only when Usuario is non-empty; otherwise FtpWebRequest logs
                // in anonymously.
                if (!String.IsNullOrEmpty(datosFtp.Usuario))
                {
                    request.Credentials = new NetworkCredential(datosFtp.Usuario, datosFtp.Password);
                }

                // KeepAlive false closes the control connection once the request ends. Passive
                // mode comes from the settings, and binary mode keeps the bytes unchanged.
                request.KeepAlive = false;
                request.UsePassive = datosFtp.Pasivo;
                request.UseBinary = true;
                request.Method = WebRequestMethods.Ftp.DownloadFile;

                // Only the response handling is inside this try; an invalid Url already threw at
                // WebRequest.Create above, without being logged.
                try
                {
                    // obtengo la líneas del response de operaciones
                    using (FtpWebResponse response = (FtpWebResponse)request.GetResponse())
                    {
                        using (Stream responseStream = response.GetResponseStream())
                        {
                            using (FileStream playerOut = new FileStream(nombreArchivo, FileMode.Create))
                            {
                                // Copies the response into the local file in 2048-byte chunks
                                // until Read returns 0. The last pass writes zero bytes, which has
                                // no effect.
                                byte[] buffer = new byte[2048];
                                int readCount = 0;

                                do
                                {
                                    readCount = responseStream.Read(buffer, 0, buffer.Length);
                                    playerOut.Write(buffer, 0, readCount);
                                } while (readCount != 0);

                                responseStream.Close();
                                playerOut.Flush();
                                playerOut.Close();
                            } // Convert stream in file
                            responseStream.Close();
                        } // Read response stream
                        response.Close();
                    }// Get the response string
                }
                catch (Exception ex)
                {
                    // After logging and setting errores, the exception is rethrown, so on this
                    // branch the caller of either overload must handle the failure.
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + "Error al obtener datos del directorio: " + ex.Message + FuncionesComunes.SB);
                    errores = ex.Message;
                    throw ex;
                }
            }
        }
        #endregion

        #region Uploads
        public void UploadFTP(string nombreArchivo, SylaVel.ModelObjects.DatosFTP datosFtp, string infoPath, string infoText, ref bool Fin_OK)
        {
            // The error text is dropped here; Fin_OK is the only result the caller sees.
            string errores = "";
            UploadFTP(nombreArchivo, datosFtp, infoPath, infoText, ref Fin_OK, ref errores);
        }
        public void UploadFTP(string nombreArchivo, SylaVel.ModelObjects.DatosFTP datosFtp)
        {
            // With empty infoPath and infoText no info file is written, and the caller gets
            // neither Fin_OK nor errores, so the outcome shows only in the log.
            bool FinOk = false;
            string errores = "";
            UploadFTP(nombreArchivo, datosFtp, "", "", ref FinOk, ref errores);
        }
        
        public void UploadFTP(string nombreArchivo, SylaVel.ModelObjects.DatosFTP datosFtp , string infoPath, string infoText, ref bool Fin_OK, ref string errores)
        {
            // Cleared first, so a successful upload leaves errores empty.
            errores = "";
            if (datosFtp == null)
            {
                throw new ArgumentNullException("No es posible obtener datos desde la configuración de la empresa");
            }

            if (datosFtp.ModoSeguro)
            {
                try
                {
                    using (var client = new SftpClient(datosFtp.Host, datosFtp.Puerto, datosFtp.Usuario, datosFtp.Password))
                    {
                        client.Connect();
                        // The upload goes into Path under the local file's name alone; for
                        // example, a local "C:\tmp\x.csv" becomes "x.csv" inside Path. Url is not
                        // used on this branch.
                        client.ChangeDirectory(datosFtp.Path);

                        // A missing local file throws FileNotFoundException, which is not an
                        // SshException, so it reaches the general catch below.
                        using (var fileStream = new FileStream(nombreArchivo, FileMode.Open))
                        {
                            client.BufferSize = 4 * 1024; // bypass Payload error large files //original es 1024
                            client.UploadFile(fileStream, Path.GetFileName(nombreArchivo));
                            // Fin_OK is set true only after UploadFile returns. This branch does
                            // not clear it before the attempt, so only the catch blocks set it
                            // false.
                            Fin_OK = true;
                        }
                    }
                }
                catch (SshConnectionException ex)
                {
                    Fin_OK = false;
                    errores = "No se pudo establecer la conexión, motivo: " + ex.DisconnectReason.ToString() + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                }
                catch (Renci.SshNet.Common.SftpPermissionDeniedException ex)
                {
                    Fin_OK = false;
                    errores = "Error de permisos del Servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                }                
                catch (SshException ex)
                {
                    Fin_OK = false;
                    errores = "Error al almacenar el archivo en el directorio: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                }
                catch (Exception ex)
                {
                    Fin_OK = false;
                    errores = "Error al subir los datos al servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                }
            }
            else
            {
                // Declared outside the try so the finally block can close whichever of them were
                // opened before a failure.
                Stream requestStream = null;
                FileStream fileStream = null;
                FtpWebResponse uploadResponse = null;

                try 
                {
                    // Reset before any work, so a failure at any later step leaves Fin_OK false.
                    Fin_OK = false;
                    // Get the object used to communicate with the server.
                    FtpWebRequest request = (FtpWebRequest)WebRequest.Create(datosFtp.Url);
                    request.Method = WebRequestMethods.Ftp.UploadFile;
                    request.KeepAlive = false;
                    request.UsePassive = datosFtp.Pasivo;

                    // Unlike the other methods, this one sends credentials only when both user and
                    // password are non-empty.
                    if (!String.IsNullOrEmpty(datosFtp.Usuario) && !String.IsNullOrEmpty(datosFtp.Password))
                    {
                        request.Credentials = new NetworkCredential(datosFtp.Usuario, datosFtp.Password);
                    }
                    // A null proxy makes the request connect to the server directly instead of
                    // through the system proxy.
                    request.Proxy = null;
                    // Opening the request stream connects and starts the upload. Url must
                    // therefore be the full URI of the target file, name included.
                    requestStream = request.GetRequestStream();

                    // FileShare.ReadWrite lets the file be read even while another process has it
                    // open for writing.
                    fileStream = File.Open(nombreArchivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);

                    byte[] buffer = new byte[1025];
                    int bytesRead = 0;

                    // Copies the local file in chunks of at most the buffer length; Read returns 0
                    // only at the end of the file.
                    while (true)
                    {
                        bytesRead = fileStream.Read(buffer, 0, buffer.Length);

                        if (bytesRead == 0)
                            break;

                        requestStream.Write(buffer, 0, bytesRead);
                    }

                    // Closing the request stream ends the data transfer; GetResponse then returns
                    // the server's reply for the finished upload.
                    requestStream.Close();
                    
                    uploadResponse = (FtpWebResponse)request.GetResponse();
                    Fin_OK = true;
                    // The info file is written only when both values are given. It holds infoText,
                    // the separator, the FtpStatusCode name, a semicolon and the server's status
                    // text; for example, a ClosingData code appears as "ClosingData;" followed by
                    // the server's message.
                    if (!string.IsNullOrEmpty(infoPath) && !string.IsNullOrEmpty(infoText))
                    {
                        File.WriteAllText(infoPath, infoText + FuncionesComunes.SB + uploadResponse.StatusCode.ToString() + ";" + uploadResponse.StatusDescription);
                    }
                    // The return still runs the finally block, which closes the response and both
                    // streams.
                    return;
                }
                catch(System.UriFormatException ex)
                {
                    // The four catch blocks behave alike: Fin_OK is false, the log gets "Error de
                    // Acceso. " with ex.Message, and errores gets the same prefix followed by the
                    // text from ObtenerStackExcepcion.
                    Fin_OK = false;
                    errores = "Error de Acceso. ";
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + ex.Message + FuncionesComunes.SB);
                    errores = errores + FuncionesComunes.ObtenerStackExcepcion(ex);
                    return;
                }
                catch (System.IO.IOException ex)
                {
                    Fin_OK = false;
                    errores = "Error de Acceso. ";
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + ex.Message + FuncionesComunes.SB);
                    errores = errores + FuncionesComunes.ObtenerStackExcepcion(ex);
                    return;
                }
                catch(System.Net.WebException ex)
                { 
                    Fin_OK = false;
                    errores = "Error de Acceso. ";
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + ex.Message + FuncionesComunes.SB);
                    errores = errores + FuncionesComunes.ObtenerStackExcepcion(ex);
                    return;
                }
                catch (Exception ex)
                {
                    Fin_OK = false;
                    errores = "Error de Acceso. ";
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + ex.Message + FuncionesComunes.SB);
                    errores = errores + FuncionesComunes.ObtenerStackExcepcion(ex);
                    return;
                }
                finally
                {
                    // Closes in reverse order of use. requestStream was already closed on success,
                    // and closing it a second time has no effect.
                    if (uploadResponse != null) uploadResponse.Close();
                    if (fileStream != null) fileStream.Close();
                    if (requestStream != null) requestStream.Close();
                }
            }
        }
        #endregion

        #region Deletes
        public void DeleteFTP(SylaVel.ModelObjects.DatosFTP datosFtp)
        {
            // The error text is dropped, so this overload gives the caller no sign of success or
            // failure.
            string errores = "";
            DeleteFTP(datosFtp, ref errores);
        }

        public void DeleteFTP (SylaVel.ModelObjects.DatosFTP datosFtp, ref string errores)
        {
            // errores is not cleared in this method, so on success it keeps the caller's value;
            // only the SFTP catch blocks write it.
            if (datosFtp == null)
            {
                throw new ArgumentNullException("No es posible obtener datos desde la configuración de la empresa");
            }
            // This outer try catches what the inner handling lets through, such as an invalid Url
            // at WebRequest.Create. It logs the error but leaves errores unchanged.
            try
            {
                if (datosFtp.ModoSeguro)
                {
                    try
                    {
                        using (var client = new SftpClient(datosFtp.Host, datosFtp.Puerto, datosFtp.Usuario, datosFtp.Password))
                        {
                            client.Connect();

                            // Url is used as the full remote path; Path plays no part in a delete.
                            client.Delete(datosFtp.Url);
                        }
                    }
                    catch (Renci.SshNet.Common.SshConnectionException ex)
                    {
                        errores = "No se pudo establecer la conexión, motivo: " + ex.DisconnectReason.ToString() + FuncionesComunes.ObtenerStackExcepcion(ex);
                        FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    }
                    catch (SftpPathNotFoundException ex)
                    {
                        errores = "No se encuentra el directorio en el servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                        FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    }
                    catch (Exception ex)
                    {
                        FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + "Error al establecer Borrar el archivo en el servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex) + FuncionesComunes.SB);
                        errores = FuncionesComunes.ObtenerStackExcepcion(ex);
                    }
                }
                else
                {
                    FtpWebRequest request = (FtpWebRequest)WebRequest.Create(datosFtp.Url);
                    //BORRA ARCHIVO SI EXISTE
                    if (!String.IsNullOrEmpty(datosFtp.Usuario))
                    {
                        request.Credentials = new NetworkCredential(datosFtp.Usuario, datosFtp.Password);
                    }

                    // Sends DELE for the file named in Url.
                    request.Method = WebRequestMethods.Ftp.DeleteFile;

                    // Every failure here is swallowed without logging or setting errores, whether
                    // the file is missing, the login is refused or the connection fails, so the
                    // caller cannot tell these cases apart.
                    try
                    {
                        // obtengo la líneas del response 
                        GetStringResponse(request);
                    }
                    catch (Exception)
                    {
                        // no hay archivo que eliminar
                    }
                }
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + "Error al establecer conexión al servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex) + FuncionesComunes.SB);
            }
        }
        #endregion

        #region Rename
        public void RenameFTP(string nuevoNombre, SylaVel.ModelObjects.DatosFTP datosFtp)
        {
            string errores = "";
            RenameFTP(nuevoNombre, datosFtp, ref errores);
        }

        /// <summary>
        /// errores is not cleared here either, and it is written only by the SFTP catch blocks.
        /// </summary>
        public void RenameFTP(string nuevoNombre, SylaVel.ModelObjects.DatosFTP datosFtp, ref string errores)
        {
            if (datosFtp == null)
            {
                throw new ArgumentNullException("No es posible obtener datos desde la configuración de la empresa");
            }
            try
            {
                if (datosFtp.ModoSeguro)
                {
                    try
                    {
                        using (var client = new SftpClient(datosFtp.Host, datosFtp.Puerto, datosFtp.Usuario, datosFtp.Password))
                        {
                            client.Connect();


                            // Url is the current full path, and the new path is Path and
                            // nuevoNombre joined with no separator, so Path needs a trailing
                            // slash; for example, "/in/" and "b.txt" give "/in/b.txt".
                            client.RenameFile(datosFtp.Url, datosFtp.Path + nuevoNombre);
                        }
                    }
                    catch (SshConnectionException ex)
                    {
                        errores = "No se pudo establecer la conexión, motivo: " + ex.DisconnectReason.ToString() + FuncionesComunes.ObtenerStackExcepcion(ex);
                        FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    }
                    catch (Renci.SshNet.Common.SftpPermissionDeniedException ex)
                    {
                        errores = "Error de Permisos del Servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                        FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    }
                    catch (SshException ex)
                    {
                        errores = "Error de Acceso al Servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                        FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    }
                    catch (Exception ex)
                    {
                        errores = "Error General: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                        FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    }
                }
                else
                {
                    FtpWebRequest request = (FtpWebRequest)WebRequest.Create(datosFtp.Url);
                    if (!String.IsNullOrEmpty(datosFtp.Usuario))
                    {
                        request.Credentials = new NetworkCredential(datosFtp.Usuario, datosFtp.Password);
                    }

                    // On this branch RenameTo takes nuevoNombre as given, without the Path prefix
                    // the SFTP branch adds.
                    request.Method = WebRequestMethods.Ftp.Rename;
                    request.RenameTo = nuevoNombre;

                    // Failures of the rename request are swallowed without logging or setting
                    // errores.
                    try
                    {
                        // obtengo la líneas del response 
                        GetStringResponse(request);
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + "Error al cambiar nombre del archivo en el servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex) + FuncionesComunes.SB);
            }
        }
        #endregion

        #region Verificar existencia
        public bool ExisteObjetoFTP(SylaVel.ModelObjects.DatosFTP datosFtp)
        {
            string errores = "";
            return ExisteObjetoFTP(datosFtp, ref errores);
        }

        /// <summary>
        /// Verifica si existe un objeto en un ftp determinado. Si retorna True quiere decir que el objeto existe
        /// </summary>
        public bool ExisteObjetoFTP(SylaVel.ModelObjects.DatosFTP datosFtp, ref string errores)
        {
            // errores is written only when the SFTP branch fails and is never cleared, so the
            // caller should reset it before the call.
            if (datosFtp == null)
            {
                throw new ArgumentNullException("No es posible obtener datos desde la configuración de la empresa");
            }

            if (datosFtp.ModoSeguro)
            {
                try
                {
                    using (var client = new SftpClient(datosFtp.Host, datosFtp.Puerto, datosFtp.Usuario, datosFtp.Password))
                    {
                        client.Connect();
                        // Returning inside the using still disposes the client. Exists checks Url
                        // as a full remote path.
                        return client.Exists(datosFtp.Url);
                    }
                }
                catch (SshConnectionException ex)
                {
                    errores = "No se pudo establecer la conexión, motivo: " + ex.DisconnectReason.ToString() + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    // Every SFTP failure maps to false, so false means either missing or
                    // unreachable; a non-empty errores distinguishes the second case.
                    return false;
                }
                catch (Renci.SshNet.Common.SftpPermissionDeniedException ex)
                {
                    errores = "Error de Permisos del Servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    return false;
                }
                catch (SshException ex)
                {
                    errores = "Error de Acceso al Servidor: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    return false;
                }
                catch (Exception ex)
                {
                    errores = "Error General: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    return false;
                }
            }
            else
            {
                // new Uri runs before the try, so an invalid Url throws UriFormatException out of
                // this method.
                FtpWebRequest request = (FtpWebRequest)WebRequest.Create(new Uri(datosFtp.Url));
                if (!String.IsNullOrEmpty(datosFtp.Usuario))
                {
                    request.Credentials = new NetworkCredential(datosFtp.Usuario, datosFtp.Password);
                }

                // MDTM succeeds only for a file that exists, so a reply without an exception means
                // the file is there. Passive mode is forced here instead of taken from Pasivo.
                request.Method = WebRequestMethods.Ftp.GetDateTimestamp;
                request.UsePassive = true;
                try
                {
                    // si no lanza excepción la ruta existe
                    using (FtpWebResponse response = (FtpWebResponse)(request.GetResponse()))
                    {
                        return true;
                    }
                }
                catch (Exception)
                {
                    // Any failure, including a refused login or connection, returns false without
                    // logging or setting errores.
                    return false;
                }
            }
        }
        #endregion

        #region Listar Objetos
        public string ListarFtp(SylaVel.ModelObjects.DatosFTP datosFtp, bool SinDetalles, ref string errores)
        {
            // An empty archivos makes the SFTP branch list Path itself; the plain FTP branch
            // always lists Url.
            return ListarFtp(datosFtp, SinDetalles, ref errores, "");
        }
        public string ListarFtp(SylaVel.ModelObjects.DatosFTP datosFtp, bool SinDetalles)
        {
            string errores = "";
            return ListarFtp(datosFtp, SinDetalles, ref errores, "");
        }
        public string ListarFtp(SylaVel.ModelObjects.DatosFTP datosFtp)
        {
            string errores = "";
            return ListarFtp(datosFtp, false, ref errores, "");
        }
        
        public string ListarFtp(SylaVel.ModelObjects.DatosFTP datosFtp, bool SinDetalles, ref string errores, string archivos, bool OrdenadoPorNombre = false)
        {
            // The return value is either the listing or an error text: the SFTP errores text, or
            // "ERROR: " plus the message on plain FTP. Callers must check which they got.
            string retorno = "";
            if (datosFtp == null)
            {
                throw new ArgumentNullException("No es posible obtener datos desde la configuración de la empresa");
            }

            if (datosFtp.ModoSeguro)
            {
                try
                {
                    using (var client = new SftpClient(datosFtp.Host, datosFtp.Puerto, datosFtp.Usuario, datosFtp.Password))
                    {
                        client.Connect();

                        // Path and archivos are joined with no separator; for example, "/in/" and
                        // "sub" list "/in/sub".
                        var archivosEnElDirectorio = client.ListDirectory(datosFtp.Path + archivos);

                        if (OrdenadoPorNombre)
                        {
                            // Sorting by FullName uses the default string ordering. Only the SFTP
                            // branch sorts; plain FTP returns entries in the server's order and
                            // ignores archivos.
                            archivosEnElDirectorio = archivosEnElDirectorio.OrderBy(x => x.FullName).ToList();
                        }

                        foreach (Renci.SshNet.Sftp.SftpFile archivo in archivosEnElDirectorio)
                        {
                            // Entries that are not regular files, such as directories and links,
                            // are left out of the listing.
                            if (archivo.IsRegularFile)
                            {
                                // Each file becomes one line shaped like a Unix long listing, with
                                // fixed permissions, owner, group and size 0. It is followed by
                                // the yyyyMMdd date, two-digit hour and minute joined directly to
                                // it, then FullName. For example, hour 9 and minute 5 add "0905"
                                // after the date. SinDetalles has no effect here.
                                var fecha = archivo.Attributes.LastWriteTime.ToString("yyyyMMdd");
                                var hora = archivo.Attributes.LastWriteTime.TimeOfDay.Hours.ToString("00");
                                var minuto = archivo.Attributes.LastWriteTime.TimeOfDay.Minutes.ToString("00");

                                retorno = retorno + string.Format("-rw-rw-rw-   1  user01   users     0 {0}{1}{2} {3}", fecha, hora, minuto, archivo.FullName) + FuncionesComunes.SB;
                            }
                        }
                    }
                }
                catch (SshConnectionException ex)
                {
                    errores = "Error al obtener la lista de archivos en el servidor. Motivo: " + ex.DisconnectReason.ToString() + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    // The error text is returned in place of a listing as well as placed in
                    // errores.
                    return errores;
                }
                catch (Renci.SshNet.Common.SftpPermissionDeniedException ex)
                {
                    errores = "Permisos insuficientes de acceso a: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    return errores;
                }
                catch (SshException ex)
                {
                    errores = "Error al obtener la lista de archivos: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    return errores;
                }
                catch (Exception ex)
                {
                    errores = "Error general: " + FuncionesComunes.ObtenerStackExcepcion(ex);
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + errores + FuncionesComunes.SB);
                    return errores;
                }
            }
            else
            {
                try
                {
                    FtpWebRequest request = (FtpWebRequest)WebRequest.Create(datosFtp.Url);
                    //OBTIENE LISTA DE ARCHIVOS
                    if (!String.IsNullOrEmpty(datosFtp.Usuario))
                    {
                        NetworkCredential credenciales = new NetworkCredential(datosFtp.Usuario, datosFtp.Password);
                        request.Credentials = credenciales;
                    }

                    // This first assignment is replaced by the if/else below: ListDirectory
                    // returns bare names when SinDetalles is true, and ListDirectoryDetails
                    // returns the server's own long format otherwise.
                    request.Method = WebRequestMethods.Ftp.ListDirectoryDetails;
                    request.UsePassive = datosFtp.Pasivo;

                    if (SinDetalles)
                    {
                        request.Method = WebRequestMethods.Ftp.ListDirectory;
                    }
                    else
                    {
                        request.Method = WebRequestMethods.Ftp.ListDirectoryDetails;
                    }

                    // The whole listing is read into one string as the server sent it.
                    StreamReader sr = new StreamReader(request.GetResponse().GetResponseStream());
                    retorno = sr.ReadToEnd();
                    sr.Close();
                }
                catch (Exception ex)
                {
                    // errores is left unchanged here; the error travels only in the returned text
                    // and the log.
                    retorno = "ERROR: " + ex.Message;
                    FuncionesComunes.WriteServiceLog(FuncionesBaseBW.ArchLogService, tareaActual_ + "Error al obtener la lista de archivos en el servidor: " + ex.Message + FuncionesComunes.SB);
                }
            }
            return retorno;
        }
        #endregion

        #region get Respuesta

        /// <summary>
        /// Runs the request and returns the response body as text. Exceptions are not caught here,
        /// so DeleteFTP and RenameFTP handle them in their own catch blocks.
        /// </summary>
        private string GetStringResponse(FtpWebRequest ftp)
        {
            string result = "";
            using (FtpWebResponse response = (FtpWebResponse)ftp.GetResponse())
            {

                long size = response.ContentLength;
                using (Stream datastream = response.GetResponseStream())
                {
                    using (StreamReader sr = new StreamReader(datastream))
                    {
                        result = sr.ReadToEnd();
                        sr.Close();
                    }

                    datastream.Close();
                }

                response.Close();
            }

            return result;

        }
        #endregion

        #endregion
    }
}
