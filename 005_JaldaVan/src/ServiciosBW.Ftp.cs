/*
 * Provides the helpers a document-exchange service uses. There are three fixed maps that pair each
 * tag constant with a short code string, a SQL Server query runner, a currency rate lookup, saving
 * of item detail lines read from XML nodes, an IVA regime check, and a set of FTP operations. The
 * rate lookup and the IVA check share Ent.DB, whose parameter list is cleared and refilled before
 * each query, so every query depends on the parameters added just before it. GuardoDetMov calls
 * DarTasa to convert each price, so a failed rate lookup shows up as a zero price rather than an
 * error. The shorter FTP overloads fill in defaults and pass to one full version each, and rename
 * and delete both send their request through GetStringResponse. FTP failures are handled
 * differently by each method: download logs and rethrows, upload reports through a flag, listing
 * returns prefixed text, and the others return the message or swallow it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Xml;
using Comunes;
using SylaVel;
using System.Net;
using System.Threading.Tasks;


using System.Net.Mail;
using System.Data;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        /// <summary>
        /// Builds a new dictionary on each call, so a caller can change the result without
        /// affecting later calls. Keys are the class's tag constants, and each value is a fixed
        /// code string returned as given. The initializer calls Add, so if two tag constants held
        /// the same text it would throw ArgumentException.
        /// </summary>
        public static Dictionary<string, string> GetTagsExport()
        {
            return new Dictionary<string, string>() {            { TAG_TIPO, "-GA" }, 
                                                                 { TAG_COMPROBANTE, "A" },
                                                                 { TAG_SERIE, "A" },
                                                                 { TAG_NROCBTE, "A" },
                                                                 { TAG_FECHA, "A" },
                                                                 { TAG_VENCIMIENTO, "A" },       
                                                                 { TAG_NROCLI, "A" },    
                                                                 { TAG_CLIENTE, "" },
                                                                 { TAG_DIRECC, "----" },
                                                                 { TAG_VENDE, "----" },
                                                                 { TAG_BONIFICA, "----" },
                                                                 { TAG_SUCURSAL, "----" },
                                                                 { TAG_ACUENTA, "----" },
                                                                 { TAG_AVISO, "----" },             
                                                                 { TAG_IMPRIM, "----" },
                                                                 { TAG_TAREA, "----" },           
                                                                 { TAG_ENTREG, "----" },    
                                                                 { TAG_NCHOJA, "A" },
                                                                 { TAG_TRANSP, "A" },
                                                                 { TAG_DETALLE, "A" },
                                                                 { TAG_CODIGO, "-GA" },
                                                                 { TAG_CANTIDAD, "----" },
                                                                 { TAG_PRECIO, "----" },
                                                                 { TAG_DESCRIPCION, "----" },
                                                                 { TAG_TOTAL, "----" },
                                                                 { TAG_IVA, "----" },
                                                                 { TAG_PRODUCTO, "----" },
                                                                 { TAG_CANTEQUIV, "----" },
                                                                 { TAG_UNIDADMEDIDA, "----" },                                                           
                                                                 { TAG_ITEM, "----" },                                                          
                                                                 { TAG_DESCUENTO, "-GA" },
                                                                 { TAG_LINDTO, "-GA" },
                                                                 { TAG_SERIEINTERNA, "----" },

                                                               };
        }

        /// <summary>
        /// Also returns a fresh dictionary on each call. It has every tag of the export map plus
        /// twelve more, from TAG_TELEFONO to TAG_ESTADO. For many shared tags it gives a different
        /// code than the export map, so the two maps cannot be used in place of each other.
        /// </summary>
        public static Dictionary<string, string> GetTagsImport()
        {
            return new Dictionary<string, string>() {         { TAG_TIPO, "-GA" }, 
                                                                 { TAG_COMPROBANTE, "A" },
                                                                 { TAG_SERIE, "-GA" },
                                                                 { TAG_NROCBTE, "A" },
                                                                 { TAG_FECHA, "A" },
                                                                 { TAG_VENCIMIENTO, "-GA" },       
                                                                 { TAG_NROCLI, "A" },    
                                                                 { TAG_CLIENTE, "-" },
                                                                 { TAG_DIRECC, "--" },
                                                                 { TAG_VENDE, "-GA" },
                                                                 { TAG_BONIFICA, "-" },
                                                                 { TAG_SUCURSAL, "--" },
                                                                 { TAG_ACUENTA, "-" },
                                                                 { TAG_AVISO, "-GA" },             
                                                                 { TAG_IMPRIM, "-" },
                                                                 { TAG_TAREA, "-" },           
                                                                 { TAG_ENTREG, "-GA" },    
                                                                 { TAG_NCHOJA, "-GA" },
                                                                 { TAG_TRANSP, "A" },
                                                                 { TAG_DETALLE, "A" },
                                                                 { TAG_CODIGO, "-GA" },
                                                                 { TAG_CANTIDAD, "--" },
                                                                 { TAG_PRECIO, "--" },
                                                                 { TAG_DESCRIPCION, "-" },
                                                                 { TAG_TOTAL, "--" },
                                                                 { TAG_IVA, "-GA" },
                                                                 { TAG_PRODUCTO, "-" },
                                                                 { TAG_CANTEQUIV, "--" },
                                                                 { TAG_UNIDADMEDIDA, "-" },                                                           
                                                                 { TAG_ITEM, "-" },                                                          
                                                                 { TAG_DESCUENTO, "A" },
                                                                 { TAG_LINDTO, "A" },
                                                                 { TAG_SERIEINTERNA, "--" },
                                                                 { TAG_TELEFONO, "-" },
                                                                 { TAG_TALONARIO, "-" },
                                                                 { TAG_CENTRO, "-" },
                                                                 { TAG_CONTRATO, "-" },
                                                                 { TAG_TECNICO, "-" },
                                                                 { TAG_LOCALIDAD, "-" },
                                                                 { TAG_PROVINCIA, "-" },
                                                                 { TAG_PAIS, "-" },
                                                                 { TAG_REFERENTE, "-" },
                                                                 { TAG_MONEDA, "-" },
                                                                 { TAG_VENCIMIENTODOC, "-GA" },
                                                                 { TAG_ESTADO, "-GA" },

                                                               };

        }
        /// <summary>
        /// Runs a query and returns the rows as a table, or null on any failure, so callers must
        /// check for null. A parameter is added only when its value is not empty or not zero, so
        /// the query must use only the names that are supplied.
        /// </summary>
        public DataTable GetSQLSERVER(string sConn,
                                     string sQuery, string sCOM = "",
                                string sNro = "", int nCta = 0,
                                string Tipo = "", string Letra = "")
        {
            // Assigned on every path, to a new table in the try or to null in the catch, before it
            // is returned.
            DataTable dtRet;

            try
            {
                // A new connection is built from sConn on each call, and nothing is kept on the
                // instance between calls.
                System.Data.SqlClient.SqlConnection cnSql = new System.Data.SqlClient.SqlConnection();
                cnSql.ConnectionString = sConn;
                // The connection is closed only on success. When an exception is thrown, the catch
                // does not close it.
                cnSql.Open();
                System.Data.SqlClient.SqlCommand cmdSql = new System.Data.SqlClient.SqlCommand();
                cmdSql.Connection = cnSql;
                cmdSql.CommandType = System.Data.CommandType.Text;
                cmdSql.CommandText = sQuery;
                // The adapter runs SelectCommand only when Fill is called, so parameters added
                // after this point still reach the query.
                System.Data.SqlClient.SqlDataAdapter daSql = new System.Data.SqlClient.SqlDataAdapter();
                daSql.SelectCommand = cmdSql;
                dtRet = new System.Data.DataTable();

                // parametros
                cmdSql.Parameters.Clear();

                // Names are given without the @ sign, and SqlClient adds it, so the query text
                // must refer to @COM, @NRO, @CTA, @TIPO and @LETRA.
                if (!String.IsNullOrEmpty(sCOM))
                {
                    cmdSql.Parameters.Add(new System.Data.SqlClient.SqlParameter("COM", sCOM));
                }
                if (!String.IsNullOrEmpty(sNro))
                {
                    cmdSql.Parameters.Add(new System.Data.SqlClient.SqlParameter("NRO", sNro));
                }

                // Account 0 counts as absent. A query that refers to @CTA then has no such
                // parameter, fails, and the method returns null.
                if (nCta != 0)
                {
                    cmdSql.Parameters.Add(new System.Data.SqlClient.SqlParameter("CTA", nCta));
                }
                if (!String.IsNullOrEmpty(Tipo))
                {
                    cmdSql.Parameters.Add(new System.Data.SqlClient.SqlParameter("TIPO", Tipo));
                }
                if (!String.IsNullOrEmpty(Letra))
                {
                    cmdSql.Parameters.Add(new System.Data.SqlClient.SqlParameter("LETRA", Letra));
                }

                // Fill loads every row into memory. A connection that is already open stays open
                // after Fill, which is why it is closed explicitly next.
                daSql.Fill(dtRet);
                cnSql.Close();

            }
            catch (System.Exception)
            {
                // Null rather than an empty table is what tells a failure apart from a query that
                // returned no rows. The exception itself is dropped.
                dtRet = null;
            }

            return dtRet;
        }
        /// <summary>
        /// Returns the exchange rate of one currency against another, or 0 when no rate exists or
        /// an error occurs. The date defaults to the server date.
        /// </summary>
        public decimal DarTasa(Int32 Amoneda, Int32 ARespec, DateTime Afecha = default(DateTime))
        {
            // Assigned in the try or the catch before it is returned.
            decimal tasa;
            try
            {
                // Clears parameters left on the shared Ent.DB by an earlier query, so that stale
                // values do not go along with this one.
                Ent.DB.ClearAllParameters();
                Ent.DB.AddParameter("MYMONEDA", Amoneda);
                Ent.DB.AddParameter("MYRESPEC", ARespec);
                // IIf is a method call, so both arguments are evaluated first, and FechaServer is
                // queried even when a date was passed. A date is treated as missing only when it
                // equals default(DateTime).
                Ent.DB.AddParameter("AFECHA", FuncionesComunes.IIf(Afecha == default(DateTime), Ent.DB.FechaServer(), Afecha));
                // STR_DarTasa and STR_DarTasa1 run with the same three parameters, because nothing
                // is cleared between the two queries.
                tasa = Ent.DB.GetDecimal(STR_DarTasa);
                // When no direct rate is found, the reverse rate is read and inverted. For
                // example, a reverse rate of 4 gives 1 / 4 = 0.25.
                if (tasa == 0)
                {
                    tasa = Ent.DB.GetDecimal(STR_DarTasa1);
                    if (tasa != 0)
                    {
                        tasa = 1 / tasa;
                    }
                }
                // A currency against itself, with code 1 on both sides, counts as 1 when no rate
                // is stored.
                if (tasa == 0 && Amoneda == 1 && ARespec == 1)
                {
                    tasa = 1;
                }
            }
            catch (Exception)
            {
                // A failed query returns 0, the same value as no rate, so callers cannot tell the
                // two cases apart.
                tasa = 0;
            }
            return tasa;
        }
        /// <summary>
        /// Fills one item detail line from an XML node and saves it. It throws if the item code is
        /// unknown or the save fails, so callers must catch.
        /// </summary>
        public void GuardoDetMov(XmlNode nodo, DETMOVCONTABLES DetMov, CUENTAS cta, Int32 ASIENTO, Int16 Reglon = 1, Int16 Lista = 1)
        {
            // All fields are written onto the DetMov passed in, so the caller owns the object and
            // sees the filled values after the call.
            DetMov.ASIENT_ = ASIENTO;
            DetMov.REGLON_ = Reglon;
            // SelectSingleNode returns null when a child tag is absent, and reading InnerText then
            // throws NullReferenceException. The five tags read here (quantity, code, description,
            // IVA, price) must therefore all be present in the node.
            DetMov.CANTID_ = Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_CANTIDAD).InnerText));
            DetMov.CODART_ = Comunes.FuncionesComunes.NNString(nodo.SelectSingleNode(TAG_CODIGO).InnerText);

            // The item is validated before its currency rate is read, so an unknown code stops the
            // save before any rate query runs.
            ARTICULOS art = new ARTICULOS(Ent);
            art.CODIGO_ = DetMov.CODART_;
            if (!art.Validar())
            {
                throw new Exception(STR_el_codigo + art.CODIGO_ + " ||");
            }
            // The price in the file is in the item's currency. It is converted to currency 1 at
            // the current rate and rounded to six places. For example, 10 at a rate of 3.5 gives
            // 35. A rate of 0 gives a price of 0.
            decimal stasa = DarTasa(art.MONEDA_, 1);
            // The description comes from the file as text, while DESCUE_ is always set to zero
            // whatever the node holds.
            DetMov.DESCRI_ = Comunes.FuncionesComunes.NNString(nodo.SelectSingleNode(TAG_DESCRIPCION).InnerText);
            DetMov.DESCUE_ = 0;
            DetMov.IVA_ = Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_IVA).InnerText));
            DetMov.PREUNI_ = Math.Round(Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_PRECIO).InnerText)) * stasa, 6);
            DetMov.CTRASI_ = DetMov.ASIENT_;
            DetMov.CTRREG_ = DetMov.REGLON_;
            DetMov.STRDES_ = "";
            // GTACOM_, GTAVTA_, COSREP_ and IMPINT_ are taken from art after Validar, not from the
            // XML node.
            DetMov.GTACOM_ = art.GTACOM_;
            DetMov.GTAVTA_ = art.GTAVTA_;
            DetMov.NRODES_ = "";
            DetMov.NOIMPR_ = 1;
            DetMov.COSREP_ = art.COSREP_;
            DetMov.PRESEN_ = 0;
            DetMov.IMPINT_ = art.IMPINT_;
            DetMov.COMISI_ = 0;
            // Lista defaults to 1 and Reglon to 1, so a caller saving more than one line must pass
            // a different Reglon for each line.
            DetMov.LISPRE_ = Lista;
            // Agregar reports its reason through sErrParcial, which is placed in the thrown
            // message so the caller sees why the line was rejected.
            string sErrParcial = "";
            if (!DetMov.Agregar(true, ref sErrParcial))
                throw new Exception(STR_no_se_guardo + DetMov.CODART_ + STR_faltanD + sErrParcial);
        }

        /// <summary>
        /// Returns true for IVA regime 1 whatever the query gives. Otherwise it returns true only
        /// when the query returns 1. Any error gives false.
        /// </summary>
        public bool DiscriminaIVA(short RegIva)
        {
            try
            {
                int nErr;
                // Clears the shared parameter list before adding the regime, as DarTasa does.
                Ent.DB.ClearAllParameters();
                Ent.DB.AddParameter("MYREGIVA", RegIva);
                nErr = Ent.DB.GetNumber(STR_DiscriminaIV);
                // The query still runs for regime 1. If it throws, the catch turns even regime 1
                // into false.
                return RegIva == 1 || nErr == 1 ? true : false;
            }
            catch
            {

            }
            return false;
        }
        #region "Procesos FTPs"
        /// <summary>
        /// The four overloads below fill missing values with empty strings and passive mode, then
        /// call the six-argument version.
        /// </summary>
        public void DownloadFTP(string downloadUrl, string fileName, string sUser, string sPass, ref string sErr)
        {
            DownloadFTP(downloadUrl, fileName, sUser, sPass, ref sErr, true);
        }
        /// <summary>
        /// The error text is kept in a local and dropped, but the exception still reaches the
        /// caller.
        /// </summary>
        public void DownloadFTP(string downloadUrl, string fileName, string sUser, string sPass)
        {
            string sErrParcial = "";
            DownloadFTP(downloadUrl, fileName, sUser, sPass, ref sErrParcial, true);
        }
        /// <summary>
        /// An empty user means no credentials are set on the request.
        /// </summary>
        public void DownloadFTP(string downloadUrl, string fileName, string sUser)
        {
            string sErrParcial = "";
            DownloadFTP(downloadUrl, fileName, sUser, "", ref sErrParcial, true);
        }
        public void DownloadFTP(string downloadUrl, string fileName)
        {
            string sErrParcial = "";
            DownloadFTP(downloadUrl, fileName, "", "", ref sErrParcial, true);
        }

        /// <summary>
        /// Downloads one file into a local path, overwriting it if it exists. On failure the error
        /// is logged, stored in sErr and then thrown again, so the caller must still catch it.
        /// </summary>
        public void DownloadFTP(string downloadUrl, string fileName, string sUser, string sPass, ref string sErr, bool Pasivo)
        {

            // Declared outside the try. Only the transfer itself is covered by the catch.
            FtpWebRequest ftp;
            Stream ftpStream;
            FileStream outputStream;

            // WebRequest.Create runs before the try. A malformed URL, or a scheme that does not
            // give an FtpWebRequest and so fails the cast, throws here without being logged or
            // stored in sErr.
            ftp = (FtpWebRequest)WebRequest.Create(downloadUrl);
            if (!string.IsNullOrEmpty(sUser))
            {
                ftp.Credentials = new NetworkCredential(sUser, sPass);
            }
            // KeepAlive set to false closes the control connection after this single transfer.
            ftp.KeepAlive = false;
            ftp.UsePassive = Pasivo;
            // Binary mode copies bytes unchanged, so line endings in text files are not altered.
            ftp.UseBinary = true;
            ftp.Method = WebRequestMethods.Ftp.DownloadFile;
            try
            {
                using (FtpWebResponse response = (FtpWebResponse)ftp.GetResponse())
                {
                    using (ftpStream = response.GetResponseStream())
                    {
                        // FileMode.Create truncates an existing file. A failure partway through
                        // leaves a partial file at fileName.
                        using (outputStream = new FileStream(fileName, FileMode.Create))
                        {
                            // Copies in chunks of up to 2048 bytes. For example, a 5000-byte file
                            // is written by reads of at most 2048 bytes each, until a read returns
                            // 0.
                            byte[] buffer = new byte[2048];
                            int read = 0;
                            do
                            {
                                // The loop stops after a read of zero bytes. That last Write with
                                // a count of zero has no effect.
                                read = ftpStream.Read(buffer, 0, buffer.Length);
                                outputStream.Write(buffer, 0, read);
                            } while (read != 0);
                            ftpStream.Close();
                            outputStream.Flush();
                            outputStream.Close();
                        }
                        ftpStream.Close();
                    }
                    response.Close();
                }
            }
            catch (Exception ex)
            {
                // The message is prefixed with currentTarea and the fixed tag ERROR 45, which
                // marks download failures in the service log.
                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " ERROR 45: " + ex.Message + " ||", false);
                // sErr gets only the message text. The full exception goes to the caller through
                // the rethrow.
                sErr = ex.Message;
                // throw ex resets the stack trace to this line.
                throw ex;
            }
        }

        /// <summary>
        /// Every shorter overload keeps the success flag in a local, so a caller using one of them
        /// cannot tell whether the upload worked. This one is the only one that passes the passive
        /// choice through.
        /// </summary>
        public void UploadFTP(string fileName, string uploadUrl, string sUser, string sPass, int nDebug, string infoPath, string infoText, bool UsarPasivo)
        {
            bool Fin_OK = false;
            UploadFTP(fileName, uploadUrl, sUser, sPass, nDebug, infoPath, infoText, UsarPasivo, ref Fin_OK);
        }
        /// <summary>
        /// From here on, the overloads default to passive mode and fill the missing values with
        /// empty strings or 0.
        /// </summary>
        public void UploadFTP(string fileName, string uploadUrl, string sUser, string sPass, int nDebug, string infoPath, string infoText)
        {
            bool Fin_OK = false;
            UploadFTP(fileName, uploadUrl, sUser, sPass, nDebug, infoPath, infoText, true, ref Fin_OK);
        }
        public void UploadFTP(string fileName, string uploadUrl, string sUser, string sPass, int nDebug, string infoPath)
        {
            bool Fin_OK = false;
            UploadFTP(fileName, uploadUrl, sUser, sPass, nDebug, infoPath, "", true, ref Fin_OK);
        }
        public void UploadFTP(string fileName, string uploadUrl, string sUser, string sPass, int nDebug)
        {
            bool Fin_OK = false;
            UploadFTP(fileName, uploadUrl, sUser, sPass, nDebug, "", "", true, ref Fin_OK);
        }
        public void UploadFTP(string fileName, string uploadUrl, string sUser, string sPass)
        {
            bool Fin_OK = false;
            UploadFTP(fileName, uploadUrl, sUser, sPass, 0, "", "", true, ref Fin_OK);
        }
        public void UploadFTP(string fileName, string uploadUrl, string sUser)
        {
            bool Fin_OK = false;
            UploadFTP(fileName, uploadUrl, sUser, "", 0, "", "", true, ref Fin_OK);
        }
        public void UploadFTP(string fileName, string uploadUrl)
        {
            bool Fin_OK = false;
            UploadFTP(fileName, uploadUrl, "", "", 0, "", "", true, ref Fin_OK);
        }

        /// <summary>
        /// Uploads a local file. Errors are never thrown. They are logged, and Fin_OK is set to
        /// false. Fin_OK becomes true only after the server response is received.
        /// </summary>
        public void UploadFTP(string fileName, string uploadUrl, string sUser, string sPass, int nDebug, string infoPath, string infoText, bool UsarPasivo, ref bool Fin_OK)
        {
            // Declared outside the try so that finally can close whatever was opened before a
            // failure.
            Stream strm = null;
            FileStream fs = null;
            FtpWebResponse uploadResponse = null;

            try
            {
                // Unlike the download, Create is inside the try, so a bad URL is logged through
                // the handlers below instead of thrown.
                FtpWebRequest r = (FtpWebRequest)WebRequest.Create(uploadUrl);
                r.Method = WebRequestMethods.Ftp.UploadFile;
                r.KeepAlive = false;
                r.UsePassive = UsarPasivo;

                // Credentials are sent only when both the user and the password are given. A user
                // with an empty password uploads with no credentials.
                if (!string.IsNullOrEmpty(sUser) && !string.IsNullOrEmpty(sPass))
                {
                    r.Credentials = new NetworkCredential(sUser, sPass);
                }

                // With the proxy set to null, the request always goes directly to the server.
                r.Proxy = null;

                // The request stream opens the data connection before the local file is opened. A
                // missing local file therefore fails only after the server connection has been
                // made.
                strm = r.GetRequestStream();

                // FileShare.ReadWrite allows the file to be uploaded while another process still
                // has it open for writing.
                fs = System.IO.File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                // Sends chunks of up to 1025 bytes. For example, a 3000-byte file normally goes
                // out as 1025, 1025 and 950 bytes.
                const int bufferSize = 1025; //Set Upload Buffer Size
                byte[] buffer = new byte[bufferSize];
                int nbytes;
                while ((nbytes = fs.Read(buffer, 0, buffer.Length)) != 0)
                {
                    strm.Write(buffer, 0, nbytes);
                }
                // The request stream must be closed before GetResponse, which then waits for the
                // server to confirm the transfer.
                strm.Close();

                uploadResponse = (FtpWebResponse)r.GetResponse();
                // Set only after the server response arrives, so a transfer broken before the
                // response leaves it false.
                Fin_OK = true;

                // A status file is written only when both the path and the text are given. It
                // holds the text followed by the server status.
                if (!string.IsNullOrEmpty(infoPath) && !string.IsNullOrEmpty(infoText))
                {
                    // WriteAllText replaces any existing file at infoPath. If this write throws,
                    // the catch below sets Fin_OK back to false even though the file was already
                    // sent.
                    System.IO.File.WriteAllText(infoPath, infoText + " ||" + uploadResponse.StatusCode.ToString() + " " + uploadResponse.StatusDescription);
                }
                return;
            }
            catch (UriFormatException e)
            {
                // All four handlers do the same work and log under the same ERROR 1 tag, so the
                // log line does not show the exception type.
                Fin_OK = false;
                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " UploadFTP ERROR 1: " + e.Message + " ||", false);
            }
            catch (System.IO.IOException e)
            {
                Fin_OK = false;
                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " UploadFTP ERROR 1: " + e.Message + " ||", false);
            }
            catch (WebException e)
            {
                Fin_OK = false;
                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " UploadFTP ERROR 1: " + e.Message + " ||", false);
            }
            catch (Exception e)
            {
                Fin_OK = false;
                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " UploadFTP ERROR 1: " + e.Message + " ||", false);
            }
            finally
            {
                // Runs on both success and failure. strm is already closed after a successful
                // write, and closing a stream a second time has no effect.
                if (uploadResponse != null)
                {
                    uploadResponse.Close();
                }

                if (fs != null)
                {
                    fs.Close();
                }
                if (strm != null)
                {
                    strm.Close();
                }
            }
        }

        /// <summary>
        /// Checks whether a remote file exists by asking for its size. Any failure counts as not
        /// found, including bad credentials or a directory.
        /// </summary>
        public bool ExisteObjetoFTP(string dir, string sUser = "", string sPass = "")
        {
            // new Uri(dir) and Create run outside the try, so a malformed address throws to the
            // caller instead of giving false.
            FtpWebRequest r = (FtpWebRequest)WebRequest.Create(new Uri(dir));
            if (!string.IsNullOrEmpty(sUser))
            {
                r.Credentials = new NetworkCredential(sUser, sPass);
            }
            r.Method = WebRequestMethods.Ftp.GetFileSize;
            // Passive mode is fixed here, unlike the download and list helpers, which take it as a
            // parameter.
            r.UsePassive = true;
            bool bRet;
            try
            {

                // Reaching the next line means the server answered the size request without error.
                FtpWebResponse response = (FtpWebResponse)r.GetResponse();
                bRet = true;

            }
            catch (Exception)
            {
                bRet = false;
            }
            return bRet;
        }

        /// <summary>
        /// Returns an empty string on success, or the error message. An existing directory also
        /// comes back as an error message.
        /// </summary>
        public string CrearDirectorioFTP(string dir, string sUser = "", string sPass = "")
        {
            // As in ExisteObjetoFTP, a malformed address throws to the caller instead of coming
            // back as a message.
            FtpWebRequest r = (FtpWebRequest)WebRequest.Create(new Uri(dir));
            if (!string.IsNullOrEmpty(sUser))
            {
                r.Credentials = new NetworkCredential(sUser, sPass);
            }
            // UsePassive is not set here, so the FtpWebRequest default of passive mode applies.
            r.Method = WebRequestMethods.Ftp.MakeDirectory;
            try
            {

                // Any non-success reply from the server is raised as WebException, whose message
                // is returned by the catch.
                FtpWebResponse response = (FtpWebResponse)r.GetResponse();
                response.Close();
                return string.Empty;
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
        /// <summary>
        /// Errors are returned as text starting with "ERROR: ", not thrown. Callers must test for
        /// that prefix before reading the list.
        /// </summary>
        public string ListarFtp(string dir, string user = "", string pass = "", bool Pasivo = true, bool SinDetalles = false)
        {
            string sRet;
            try
            {
                // Create is inside the try, so a malformed URL also comes back as ERROR text and
                // is logged.
                FtpWebRequest ftpRequest = (FtpWebRequest)WebRequest.Create(dir);
                if (!string.IsNullOrEmpty(user))
                {
                    NetworkCredential credentials = new NetworkCredential(user, pass);
                    ftpRequest.Credentials = credentials;
                }
                // This method value is always replaced by the branch below.
                ftpRequest.Method = WebRequestMethods.Ftp.ListDirectoryDetails;
                ftpRequest.UsePassive = Pasivo;
                // ListDirectory returns bare names, while ListDirectoryDetails returns the
                // server's detailed listing, whose format depends on the server.
                if (SinDetalles)
                {
                    ftpRequest.Method = WebRequestMethods.Ftp.ListDirectory;
                }
                else
                {
                    ftpRequest.Method = WebRequestMethods.Ftp.ListDirectoryDetails;
                }

                // Closing the reader also closes the response stream it wraps.
                StreamReader streamReader = new StreamReader(ftpRequest.GetResponse().GetResponseStream());
                sRet = streamReader.ReadToEnd();
                streamReader.Close();
            }
            catch (Exception ex)
            {
                // The message is both returned to the caller and logged under ERROR 17.
                sRet = "ERROR: " + ex.Message;
                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " ERROR 17: " + ex.Message + " ||", false);
            }
            return sRet;
        }

        /// <summary>
        /// newfileName is sent as the rename target as given, so it must be a name the server
        /// understands, not a full URL.
        /// </summary>
        public void RenameFTP(string ArchUrl, string newfileName, string sUser = "", string sPass = "")
        {

            try
            {
                // Create is inside the outer try, so a bad URL is logged under ERROR 27 rather
                // than thrown.
                FtpWebRequest ftp = (FtpWebRequest)WebRequest.Create(ArchUrl);
                if (!string.IsNullOrEmpty(sUser))
                {
                    ftp.Credentials = new NetworkCredential(sUser, sPass);
                }
                ftp.Method = WebRequestMethods.Ftp.Rename;
                ftp.RenameTo = newfileName;
                // A failed rename is silently ignored. Only errors from building the request are
                // logged.
                try
                {
                    GetStringResponse(ftp);
                }
                catch (Exception)
                {
                }

            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " ERROR 27: " + ex.Message + " ||", false);
            }
        }
        /// <summary>
        /// Uses the same structure as RenameFTP. Errors in building the request are logged under
        /// ERROR 37, and errors from the server are dropped.
        /// </summary>
        public void DeleteFTP(string ArchUrl, string sUser = "", string sPass = "")
        {
            try
            {
                // A bad URL or a failed cast is caught by the outer handler and logged.
                FtpWebRequest ftp = (FtpWebRequest)WebRequest.Create(ArchUrl);
                if (!string.IsNullOrEmpty(sUser))
                {
                    ftp.Credentials = new NetworkCredential(sUser, sPass);
                }
                ftp.Method = WebRequestMethods.Ftp.DeleteFile;
                // A failed delete, including a missing file, is silently ignored.
                try
                {
                    GetStringResponse(ftp);
                }
                catch (Exception)
                {
                }
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " ERROR 37: " + ex.Message + " ||", false);
            }

        }

        /// <summary>
        /// Sends the request and returns the body of the response as text, often empty for
        /// commands. Errors are thrown.
        /// </summary>
        private string GetStringResponse(FtpWebRequest ftp)
        {
            // Stays empty when the server sends no body, which is the usual case for rename and
            // delete.
            string result = "";

            // GetResponse throws WebException on a failing server reply, and this method passes it
            // on to its caller.
            using (FtpWebResponse response = (FtpWebResponse)ftp.GetResponse())
            {
                long size = response.ContentLength;
                using (Stream datastream = response.GetResponseStream())
                {
                    // Disposing the reader also disposes datastream, so the later Close calls have
                    // no further effect.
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
        #region "Procesos MAIL"
        /// <summary>
        /// Another fresh map on each call. It holds the first nineteen tags of the other maps plus
        /// TAG_ESTADO, and has no detail-line tags such as TAG_DETALLE or TAG_CODIGO.
        /// </summary>
        public static Dictionary<string, string> GetTagsMail()
        {
            return new Dictionary<string, string>() {            { TAG_TIPO, "A" }, 
                                                                 { TAG_COMPROBANTE, "A" },
                                                                 { TAG_SERIE, "--" },
                                                                 { TAG_NROCBTE, "A" },
                                                                 { TAG_FECHA, "A" },
                                                                 { TAG_VENCIMIENTO, "-" },       
                                                                 { TAG_NROCLI, "A" },    
                                                                 { TAG_CLIENTE, "-GA" },
                                                                 { TAG_DIRECC, "-" },
                                                                 { TAG_VENDE, "--" },
                                                                 { TAG_BONIFICA, "-" },
                                                                 { TAG_SUCURSAL, "--" },
                                                                 { TAG_ACUENTA, "-" },
                                                                 { TAG_AVISO, "-" },             
                                                                 { TAG_IMPRIM, "-" },
                                                                 { TAG_TAREA, "-" },           
                                                                 { TAG_ENTREG, "-" },    
                                                                 { TAG_NCHOJA, "-" },
                                                                 { TAG_TRANSP, "-" },
                                                                 { TAG_ESTADO, "A" },
                                                               };
        }
        #endregion
    }
}
