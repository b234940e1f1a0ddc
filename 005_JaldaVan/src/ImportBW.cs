/*
 * Imports files taken from FTP folders into the business database: product catalogs, replies to
 * sales, valued and stock delivery notes, notifications, promotion and price lists, and sales
 * previews; a last method hands order import to a comprobante object. Each import method connects
 * the shared environment, validates company number 1, and disconnects in a finally block. Most
 * methods track every file through the shared transaction-file helper: they create a record, store
 * the file text, and end with a Pend, Realizado or Error log entry. Downloaded files are parsed as
 * XML or delimited text and deleted locally. On the server, files are renamed, deleted or answered
 * with an uploaded reply. Results go to the service log and, when a recipient is set and no
 * debugger is attached, by mail.
 */
using Comunes;
using FastReport.Utils;
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.VisualBasic.FileIO;
using Renci.SshNet;
using System.Xml;

namespace JaldaVan
{
    /// <summary>
    /// Every import method opens and closes the same environment connection, and most rebuild the
    /// shared transaction helper field. Calls on one instance should not overlap, because each call
    /// disconnects the environment in its finally block.
    /// </summary>
    public class ImportBW : IDisposable
    {

        #region Constructores

        /// <summary>
        /// Sends the result and error mails. The price import also uses it to decrypt the
        /// downloaded file.
        /// </summary>
        private readonly FuncionesBW bwHelper; 
        /// <summary>
        /// Lists, downloads, uploads, renames and deletes server files. The target is read from the
        /// Url of the FTP settings passed in, so callers set that Url before each operation.
        /// </summary>
        private readonly FuncionesFTP ftpHelper;
        /// <summary>
        /// Supplied by the caller and shared by all methods. Each method calls Conectar at its
        /// start and DesConectar in its finally block, so no connection stays open between calls.
        /// </summary>
        private readonly SylaVel.Entorno ent;
        /// <summary>
        /// Task name, passed to both helpers, written into every transaction record and quoted in
        /// every mail body.
        /// </summary>
        private readonly string tareaActual_;
        /// <summary>
        /// Local import folder. File names are appended to it with plain string concatenation, so
        /// it must already end with a path separator.
        /// </summary>
        private readonly string appPathImport_;
        /// <summary>
        /// Path of the service log file that every status, error and summary line is appended to.
        /// </summary>
        private readonly string archLogImport_;

        /// <summary>
        /// Stays null until an import method creates it after connecting, and is replaced on each
        /// call. The catch blocks that log an Error state test it for null, because the failure may
        /// happen before it exists.
        /// </summary>
        SylaVel.BEArchivosTransacc archTransacHelper = null;

        /// <summary>
        /// Only stores its arguments and builds the helpers. No connection is opened here; each
        /// import method connects on its own.
        /// </summary>
        public ImportBW(SylaVel.Entorno ent, string tarea, string appPathImport, string archLogImport)
        {
            this.ent = ent;
            tareaActual_ = tarea;
            appPathImport_ = appPathImport;
            archLogImport_ = archLogImport;

            // Both helpers get the task name, presumably to tag their own log output.
            bwHelper = new FuncionesBW(tareaActual_); 
            ftpHelper = new FuncionesFTP(tareaActual_);
            archTransacHelper = null;
        }

        /// <summary>Nothing of its own to release: the environment belongs to the caller.</summary>
        public void Dispose()
        {
        }

        #endregion

        #region Importacion - Interfaces FRIAR

        /// <summary>
        /// Imports one product file. uriArchivo is the download target and also the local file that
        /// is later read and deleted; only its file name goes into the transaction record. Each
        /// node named config.XmlRoot either updates the article whose code already exists, only
        /// when a field changed, or inserts a new one with configured defaults. Counts go to the
        /// log, the record, mail and an optional FTP reply.
        /// </summary>
        public void ImportarProductos_FRIAR(string uriArchivo, SylaVel.ModelObjects.ConfigImport config, SylaVel.ModelObjects.DatosFTP datosRespuestaFtp = null, SylaVel.ModelObjects.DatosMail datosMail = null)
        {
            string nombreArchivo = Path.GetFileName(uriArchivo);
            // One reply file name is reused for the download-error reply and the results reply, so
            // each write overwrites the last one.
            string localfile = appPathImport_+ "RespuestaArchivo.xml";

            int archTransacNumreg = 0;
            // Mail is sent only when a recipient is set and no debugger is attached, so debugging
            // runs never send mail.
            bool sendMail = datosMail != null && !string.IsNullOrEmpty(datosMail.Destinatario) && !Debugger.IsAttached;

            // Passed by ref to the helpers, which put their error text in it. A non-empty value
            // after a call means that call reported a problem. The same variable is reused, so the
            // text of an earlier call can still be in it.
            string archTransacLog = "";

            try
            {
                ent.Conectar();
                // Company 1 is fixed. Validar loads it, so its name can later be quoted in mails.
                ent.Empresa.NUMERO_ = 1;
                ent.Empresa.Validar();

                archTransacHelper = new SylaVel.BEArchivosTransacc(ent);
                // The returned record number links the later content, log and state entries to
                // this file. The checks further down treat 0 as "no record".
                archTransacNumreg = archTransacHelper.CrearArchivo(nombreArchivo, Comunes.FuncionesComunes.ETiposArchivoTransac.Productos, tareaActual_, config, null, ref archTransacLog);
                if (!string.IsNullOrEmpty(archTransacLog))
                {
                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog, false);
                }

                // A non-empty log after the download marks a failed transfer. The file is then
                // answered and left Pend, and no parsing happens.
                ftpHelper.DownloadFTP(uriArchivo, config.DatosFtp, ref archTransacLog);
                if (!string.IsNullOrEmpty(archTransacLog))
                {
                    if (datosRespuestaFtp != null && !string.IsNullOrEmpty(datosRespuestaFtp.Url))
                    {
                        // Reply text: four-digit year, two-digit month and day, "--", two-digit
                        // hour and minute, "__", then the error text. The date comes from
                        // DateTime.Today, while the hour and minute come from two separate
                        // FuncionesComunes.Now calls.
                        File.WriteAllText(localfile, DateTime.Today.Year + DateTime.Today.Month.ToString("00") + DateTime.Today.Day.ToString("00") + "--" + FuncionesComunes.Now().Hour.ToString("00") + FuncionesComunes.Now().Minute.ToString("00") + "__" + archTransacLog);
                        bool respuestaFtpResult = false;
                        // Upload success comes back through respuestaFtpResult rather than through
                        // the log variable, so that flag is what the next check reads.
                        ftpHelper.UploadFTP(localfile, datosRespuestaFtp, "", "", ref respuestaFtpResult, ref archTransacLog);
                        if (!respuestaFtpResult)
                        {
                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error enviando respuesta FTP " + archTransacLog, false);
                        }
                    }
                    // The record is left Pend with the download error as its message. This call's
                    // own failure text overwrites archTransacLog, and that is what gets logged.
                    if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Pend, archTransacLog, ref archTransacLog))
                    {
                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog, false);
                    }

                    // Returning from inside the try still runs the finally block, so the
                    // environment is disconnected.
                    return;
                }

                // The text is stored in the record before it is parsed, so the raw content stays
                // attached even if LoadXml throws below.
                string xmlText = File.ReadAllText(uriArchivo);
                if (!archTransacHelper.ModificarContenidoArchivo(archTransacNumreg, xmlText, ref archTransacLog))
                {
                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog, false);
                }

                XmlDocument xmldoc = new XmlDocument();
                // Malformed XML throws here. The catch then marks the record Error, and the local
                // file is not deleted, because the delete comes after this line.
                xmldoc.LoadXml(xmlText);

                File.Delete(uriArchivo);

                // Brand for models created below: the highest MARCAS number whose description is
                // 'BIGWARE', or the lowest brand number when no row matches and the MAX query
                // yields 0.
                short marcaBw = (short)ent.DB.GetNumber("SELECT MAX(NUMERO) FROM MARCAS WHERE DESCRI='BIGWARE'");
                if (marcaBw == 0)
                {
                    marcaBw = (short)ent.DB.GetNumber("SELECT MIN(NUMERO) FROM MARCAS");
                }

                // One MODELO and one ARTICULOS instance serve every node. Each iteration sets
                // CODIGO_ first and then loads or fills the other fields.
                MODELO modelo = new MODELO(ent);
                ARTICULOS articulo = new ARTICULOS(ent);

                // The unit type used when UNIDAD_MANEJO is "S". Every other value gets the lowest
                // ID from the next line.
                int tipoUnidBw = ent.DB.GetNumber("SELECT MAX(ID) FROM TIPO_UNIDAD_NUMEROS"); // Unidad Bigware = tipo numeracion unidad en 3
                int tipoUnidSinNum = ent.DB.GetNumber("SELECT MIN(ID) FROM TIPO_UNIDAD_NUMEROS"); // Unidad Sin Numeracion
                // A configured "0" means "not set" and is replaced by the lowest existing number.
                // The replacement is written back into config, so the caller's object keeps it
                // after this call.
                if (config.Subrub == "0")
                {
                    config.Subrub = ent.DB.GetNumber("SELECT MIN(NUMERO) FROM RUBROS").ToString();
                }
                if (config.TipMov == "0")
                {
                    config.TipMov = ent.DB.GetNumber("SELECT MIN(NUMERO) FROM TIPOMOVIM").ToString();
                }
                if (config.Ubicac == "0")
                {
                    config.Ubicac = ent.DB.GetNumber("SELECT MIN(NUMERO) FROM UBICACIONES").ToString();
                }

                // insertados and actualizados count only successful Agregar and Modificar calls.
                // resultados gets one line per success, and it later decides whether an FTP reply
                // is sent.
                int insertados = 0;
                int actualizados = 0;
                string resultados = "";

                // "//" plus the root name selects every element with that name at any depth. Each
                // one is one product.
                foreach (XmlNode node in xmldoc.SelectNodes("//" + config.XmlRoot))
                {
                    // COD_PRODUCTO, NOMBRE, ALICUOTA_INIVA, MANTIENE_STOCK, UNIDAD_MANEJO and
                    // COD_FAMILIA are read without a null check. A node missing one of them
                    // throws, and the catch ends the whole import. The optional elements are
                    // tested for null before use.
                    articulo.CODIGO_ = node.SelectSingleNode("COD_PRODUCTO").InnerText;
                    bool actualizado = false;
                    string error = "";
                    // If Validar finds the code, the article is updated. Otherwise the else branch
                    // inserts a new one.
                    if (articulo.Validar())
                    {
                        // Every update check below follows one pattern: compare the stored value
                        // with the node value, assign it only when they differ, and set
                        // actualizado. That way Modificar runs only for articles that really
                        // changed.
                        if (articulo.DESCRI_ != node.SelectSingleNode("NOMBRE").InnerText)
                        {
                            articulo.DESCRI_ = node.SelectSingleNode("NOMBRE").InnerText;
                            actualizado = true;
                        }

                        // The rate text goes through Val and then NNDecimal, and the comparison
                        // uses the converted value. Text that converts to the stored number is
                        // therefore not counted as a change.
                        if (articulo.IVA_ != FuncionesComunes.NNDecimal(FuncionesComunes.Val(node.SelectSingleNode("ALICUOTA_INIVA").InnerText)))
                        {
                            articulo.IVA_ = FuncionesComunes.NNDecimal(FuncionesComunes.Val(node.SelectSingleNode("ALICUOTA_INIVA").InnerText));
                            actualizado = true;
                        }

                        short tipPro = articulo.TIPPRO_;
                        // With consignment enabled and MANTIENE_STOCK equal to "1" after trimming,
                        // a type already in 6..8 is kept and any other type becomes TpConsi.
                        // Example: TIPPRO 7 stays 7, while TIPPRO 3 becomes TpConsi. In every
                        // other case the type becomes TpNoCon.
                        if (config.Consignados == 1 && (FuncionesComunes.Trim(node.SelectSingleNode("MANTIENE_STOCK").InnerText) == "1"))
                        {
                            if (articulo.TIPPRO_ < 6 || articulo.TIPPRO_ > 8)
                                articulo.TIPPRO_ = config.TpConsi;
                        }
                        else
                        {
                            articulo.TIPPRO_ = config.TpNoCon;
                            // CODABR_ is cleared on the non-consigned path. That alone does not
                            // set actualizado; only a change of TIPPRO_ does.
                            articulo.CODABR_ = "";
                        }
                        // The type saved before the branch is compared with the result, so any
                        // change on either path marks the article for saving.
                        if (tipPro != articulo.TIPPRO_)
                        {
                            actualizado = true;
                        }

                        short unidad = articulo.UNIDAD_;
                        // A value of "S" picks the highest unit-type ID and anything else picks
                        // the lowest. The result is narrowed with NNInt16.
                        articulo.UNIDAD_ = FuncionesComunes.NNInt16(FuncionesComunes.IIf(node.SelectSingleNode("UNIDAD_MANEJO").InnerText == "S", tipoUnidBw, tipoUnidSinNum)); ;
                        if (unidad != articulo.UNIDAD_)
                        {
                            actualizado = true;
                        }

                        // PORC_INT_COSTO is optional. When it is absent MERMAS_ is left as loaded.
                        if (node.SelectSingleNode("PORC_INT_COSTO") != null && articulo.MERMAS_ != FuncionesComunes.NNDecimal(FuncionesComunes.Val(node.SelectSingleNode("PORC_INT_COSTO").InnerText)))
                        {
                            articulo.MERMAS_ = FuncionesComunes.NNDecimal(FuncionesComunes.Val(node.SelectSingleNode("PORC_INT_COSTO").InnerText));
                            actualizado = true;
                        }

                        // The model number is 10000 plus the family code. Example: COD_FAMILIA
                        // "25" gives model 10025. The model table is only checked when this number
                        // changes.
                        if (articulo.MODELO_ != 10000 + FuncionesComunes.NNInt16(node.SelectSingleNode("COD_FAMILIA").InnerText))
                        {
                            articulo.MODELO_ = 10000 + FuncionesComunes.NNInt16(node.SelectSingleNode("COD_FAMILIA").InnerText);
                            actualizado = true;

                            modelo.NUMERO_ = articulo.MODELO_;
                            // If the model does not exist, it is created with the name "Defecto "
                            // plus the article description and the brand found above. The
                            // article's new MODELO_ then points to an existing row.
                            if (!modelo.Validar())
                            {
                                modelo.NUMERO_ = articulo.MODELO_;
                                modelo.NOMBRE_ = "Defecto " + articulo.DESCRI_;
                                modelo.MARCA_ = marcaBw;
                                modelo.Agregar();
                            }
                        }

                        // COD_MATRIZ, COD_AFINIDAD and COD_CAR are optional. Each is compared and
                        // copied only when the element is present.
                        if ((node.SelectSingleNode("COD_MATRIZ") != null && articulo.CODMTX_ != FuncionesComunes.NNString(node.SelectSingleNode("COD_MATRIZ").InnerText)))
                        {
                            articulo.CODMTX_ = FuncionesComunes.NNString(node.SelectSingleNode("COD_MATRIZ").InnerText);
                            actualizado = true;
                        }

                        if ((node.SelectSingleNode("COD_AFINIDAD") != null && articulo.CODAFI_ != FuncionesComunes.NNString(node.SelectSingleNode("COD_AFINIDAD").InnerText)))
                        {
                            articulo.CODAFI_ = FuncionesComunes.NNString(node.SelectSingleNode("COD_AFINIDAD").InnerText);
                            actualizado = true;
                        }

                        if ((node.SelectSingleNode("COD_CAR") != null && articulo.REMCAR_ != FuncionesComunes.NNString(node.SelectSingleNode("COD_CAR").InnerText)))
                        {
                            articulo.REMCAR_ = FuncionesComunes.NNString(node.SelectSingleNode("COD_CAR").InnerText);
                            actualizado = true;
                        }

                        if (node.SelectSingleNode("PESO_NETO") != null)
                        {
                            // Commas are turned into dots before NNDecimal converts the text, so
                            // "1,5" and "1.5" both reach the converter as "1.5".
                            decimal cantid = FuncionesComunes.NNDecimal(node.SelectSingleNode("PESO_NETO").InnerText.Replace(",", "."));
                            if (articulo.CANTID_ != cantid)
                            {
                                articulo.CANTID_ = cantid;
                                actualizado = true;
                            }
                        }

                        // Modificar is called only when a check above set actualizado, so
                        // unchanged articles cost no write.
                        if (actualizado)
                        {
                            // A failed save is logged with the code, description and returned
                            // error. It is not counted, and the loop goes on with the next node.
                            if (!articulo.Modificar("", ref error))
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error modificando producto " + articulo.CODIGO_ + ", " + articulo.DESCRI_ + ", " + error, false);
                            }
                            else
                            {
                                actualizados += 1;
                                // Each result line starts with "MODIF" directly followed by the
                                // code, then description, rate, type, MERMAS_ and CODMTX_,
                                // comma-separated.
                                resultados += "\r\nMODIF" + articulo.CODIGO_ + "," + articulo.DESCRI_ + "," + articulo.IVA_.ToString() + "," + articulo.TIPPRO_.ToString() + "," + articulo.MERMAS_.ToString() + "," + articulo.CODMTX_ + ",";
                            }
                        }
                    }
                    else
                    {
                        // Insert path. Every field the new article needs is assigned from the node
                        // or from config, so values loaded for an earlier node are overwritten.
                        articulo.CODIGO_ = node.SelectSingleNode("COD_PRODUCTO").InnerText;
                        articulo.DESCRI_ = node.SelectSingleNode("NOMBRE").InnerText;
                        articulo.IVA_ = FuncionesComunes.NNDecimal(FuncionesComunes.Val(node.SelectSingleNode("ALICUOTA_INIVA").InnerText));
                        // The same 10000-plus-family rule as the update path, and a missing model
                        // is created the same way before the article refers to it.
                        articulo.MODELO_ = 10000 + FuncionesComunes.NNInt16(node.SelectSingleNode("COD_FAMILIA").InnerText);
                        modelo.NUMERO_ = articulo.MODELO_;
                        if (!modelo.Validar())
                        {
                            modelo.NUMERO_ = articulo.MODELO_;
                            modelo.NOMBRE_ = "Defecto " + articulo.DESCRI_;
                            modelo.MARCA_ = marcaBw;
                            modelo.Agregar();
                        }
                        // On insert, MANTIENE_STOCK must be exactly "1" with consignment enabled
                        // to get TpConsi; otherwise TpNoCon.
                        articulo.TIPPRO_ = FuncionesComunes.NNInt16((node.SelectSingleNode("MANTIENE_STOCK").InnerText == "1" && config.Consignados == 1) ? config.TpConsi : config.TpNoCon);
                        articulo.UNIDAD_ = FuncionesComunes.NNInt16(FuncionesComunes.IIf(node.SelectSingleNode("UNIDAD_MANEJO").InnerText == "S", tipoUnidBw, tipoUnidSinNum));
                        // The zero, empty and false values below are the fixed defaults of a new
                        // article. Only currency, stock flag, profile, presentation, subcategory,
                        // movement type and location come from config.
                        articulo.BONIFI_ = 0;
                        articulo.CALCAN_ = false;
                        if (node.SelectSingleNode("PESO_NETO") != null)
                        {
                            decimal cantid = FuncionesComunes.NNDecimal(node.SelectSingleNode("PESO_NETO").InnerText.Replace(",", "."));
                            articulo.CANTID_ = cantid;
                        }
                        articulo.CODABR_ = "";
                        articulo.CODBAR_ = "";
                        articulo.COMISI_ = 0;
                        articulo.CONSER_ = false;
                        articulo.COSREP_ = 0;
                        articulo.ESCOMP_ = false;
                        // The creation date is today's date with no time part.
                        articulo.FECALT_ = DateTime.Today;
                        articulo.GTACOM_ = 0;
                        articulo.GTAVTA_ = 0;
                        articulo.IMPINT_ = 0;
                        articulo.MONEDA_ = FuncionesComunes.NNInt16(config.Moneda);
                        articulo.MUELIS_ = false;
                        // MueStk is stored in config as a value that NNInt16 converts. Only 1
                        // turns stock display on.
                        articulo.MUESTK_ = FuncionesComunes.NNInt16(config.MueStk) == 1;
                        articulo.NIVMIN_ = 0;
                        articulo.NIVOPT_ = 0;
                        articulo.NIVREP_ = 0;
                        articulo.OBSERV_ = "";
                        articulo.PERFIL_ = FuncionesComunes.NNInt16(config.Perfil);
                        articulo.PORUTI_ = 0;
                        articulo.PRELIS_ = 0;
                        articulo.PRESEN_ = config.Presen;
                        articulo.STRUTI_ = "";
                        // These three use the values that were replaced by the lowest existing
                        // numbers near the top when configured as "0".
                        articulo.SUBRUB_ = FuncionesComunes.NNInt16(config.Subrub);
                        articulo.TIPCOM_ = 0;
                        articulo.TIPMOV_ = FuncionesComunes.NNInt16(config.TipMov);
                        articulo.UBICAC_ = FuncionesComunes.NNInt16(config.Ubicac);
                        if (node.SelectSingleNode("PORC_INT_COSTO") != null)
                        {
                            articulo.MERMAS_ = FuncionesComunes.NNDecimal(FuncionesComunes.Val(node.SelectSingleNode("PORC_INT_COSTO").InnerText));   // "PORCENTAJE DE INTERNOS PARA COSTO"
                        }
                        if (node.SelectSingleNode("COD_MATRIZ") != null)
                        {
                            articulo.CODMTX_ = FuncionesComunes.NNString(node.SelectSingleNode("COD_MATRIZ").InnerText); 
                        }
                        if ((node.SelectSingleNode("COD_AFINIDAD") != null && articulo.CODAFI_ != FuncionesComunes.NNString(node.SelectSingleNode("COD_AFINIDAD").InnerText)))
                        {
                            articulo.CODAFI_ = FuncionesComunes.NNString(node.SelectSingleNode("COD_AFINIDAD").InnerText);
                            actualizado = true;
                        }
                        if ((node.SelectSingleNode("COD_CAR") != null && articulo.REMCAR_ != FuncionesComunes.NNString(node.SelectSingleNode("COD_CAR").InnerText)))
                        {
                            articulo.REMCAR_ = FuncionesComunes.NNString(node.SelectSingleNode("COD_CAR").InnerText);
                            actualizado = true;
                        }
                        // Agregar's first argument is false here. Its error text comes back
                        // through error and is logged with the code and description.
                        if (!articulo.Agregar(false, ref error))
                        {
                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error Insertando producto " + articulo.CODIGO_ + ", " + articulo.DESCRI_ + ", " + error, false);
                        }
                        else
                        {
                            insertados += 1;
                            // Insert lines use the same layout as the MODIF lines, but start with
                            // "INSERT".
                            resultados += "\r\nINSERT" + articulo.CODIGO_ + "," + articulo.DESCRI_ + "," + articulo.IVA_.ToString() + "," + articulo.TIPPRO_.ToString() + "," + articulo.MERMAS_.ToString() + "," + articulo.CODMTX_ + ",";
                        }
                    }
                }

                // Example: 2 updated and 1 inserted give "Prod Update: 2", a line break, "Nuevos :
                // 1," and then the per-article lines.
                string resultado = "Prod Update: " + actualizados.ToString() + "\r\nNuevos : " + insertados.ToString() + "," + resultados + "\r\n";

                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, resultado, false);
                // The record is closed as Realizado only when one was created. Individual article
                // failures do not change this state; they are only logged.
                if (archTransacNumreg != 0 && !archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Realizado, resultado, ref archTransacLog))
                {
                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog, false);
                }

                if (sendMail)
                {
                    datosMail.Titulo = "Resultado de la importacion de Productos";
                    // The mail body repeats the summary and adds the company name, task, server
                    // and database, so the recipient can tell which installation sent it.
                    datosMail.Cuerpo = "Prod Update: " + actualizados.ToString() + "\r\nNuevos : " + insertados.ToString() + "," + resultados + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                    bwHelper.EnviarMail(datosMail);
                }

                // The results reply is uploaded only when at least one article was saved and the
                // reply settings have a non-empty Path.
                if (!string.IsNullOrEmpty(resultados) && datosRespuestaFtp != null && !string.IsNullOrEmpty(datosRespuestaFtp.Path))
                {
                    // Same timestamp layout as the error reply, but with one underscore before the
                    // result lines.
                    File.WriteAllText(localfile, DateTime.Today.Year + DateTime.Today.Month.ToString("00") + DateTime.Today.Day.ToString("00") + "--" + FuncionesComunes.Now().Hour.ToString("00") + FuncionesComunes.Now().Minute.ToString("00") + "_" + resultados);
                    bool respuestaFtpResult = false;
                    ftpHelper.UploadFTP(localfile, datosRespuestaFtp, "", "", ref respuestaFtpResult, ref archTransacLog);
                    if (!respuestaFtpResult)
                    {
                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error enviando respuesta FTP " + archTransacLog, false);
                    }
                }

                return;
            }
            catch (Exception Exception)
            {
                // Any exception in the steps above lands here: a missing required element, a
                // database error or an XML parse error. The remaining nodes are not processed.
                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error: " + Exception.Message + "\r\n", false);
                // The Error state is logged only when the helper exists and a record number was
                // obtained, because the failure may have happened before either.
                if (archTransacHelper != null && archTransacNumreg != 0 && !archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, Exception.Message, ref archTransacLog))
                {
                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog, false);
                }
                if (sendMail)
                {
                    datosMail.Titulo = "Error en Importarcion de Productos";
                    datosMail.Cuerpo = "Error: " + Exception.Message + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                    bwHelper.EnviarMail(datosMail);
                }
                return;
            }
            finally
            {
                // Runs after both returns and after the catch, so the connection is always
                // released.
                ent.DesConectar();
            }
        }

        /// <summary>
        /// Checks the server for reply files to sales records whose NROCBU is ACEPTADO or
        /// RECHAZADO. The reply name comes from the archivoResp template. A reply is downloaded
        /// only if it exists, and is then deleted on the server, stored and classified by its first
        /// two characters: "AC" sets NROCBU to ACEPTADO, and "RE" logs, mails and sets "ERROR
        /// ENVIO".
        /// </summary>
        public void ImportarRespuestaVentas_FRIAR(string archivoResp, SylaVel.ModelObjects.ConfigImport config, SylaVel.ModelObjects.DatosMail datosMail = null)
        {
            bool sendMail = datosMail != null && !string.IsNullOrEmpty(datosMail.Destinatario) && !Debugger.IsAttached;
            int archTransacNumreg = 0;
            string archTransacLog = "";

            try
            {
                ent.Conectar();
                ent.Empresa.NUMERO_ = 1;
                ent.Empresa.Validar();

                // Only rows already marked ACEPTADO or RECHAZADO are candidates. The selected
                // NROCOM and COMPRO values feed the placeholders of the file name.
                string SQL = "SELECT ASIENT, COMPRO, NROCOM, NROCBU FROM MOVCONTABLES WHERE NROCBU='ACEPTADO' OR NROCBU='RECHAZADO'";
                DataTable dtMovContable = ent.Query(SQL);
                // Returning from inside the try still runs the finally block.
                if (dtMovContable.Rows.Count <= 0)
                    return;
                // One MOVCONTABLES instance is reused. ASIENT_ is set per row and Validar loads
                // the rest before the row is modified.
                MOVCONTABLES movContable = new MOVCONTABLES(ent);
                foreach (DataRow dr in dtMovContable.Rows)
                {
                    movContable.ASIENT_ = FuncionesComunes.NNInt32(dr["ASIENT"]);
                    if (movContable.Validar())
                    {
                        string nombreArchivo = archivoResp;
                        // The company CUIT with dashes removed replaces <CUIT>. Example:
                        // "12-345-6" becomes "123456".
                        nombreArchivo = nombreArchivo.Replace("<CUIT>", ent.Empresa.CUIT_.Replace("-", ""));
                        // <CAE> gets the last 12 characters of NROCOM and <EST> the first 3 of
                        // COMPRO. The name is trimmed after each replacement.
                        nombreArchivo = nombreArchivo.Replace("<CAE>", FuncionesComunes.Right(FuncionesComunes.NNString(dr["NROCOM"]), 12)).Trim();
                        nombreArchivo = nombreArchivo.Replace("<EST>", FuncionesComunes.Left(FuncionesComunes.NNString(dr["COMPRO"]), 3)).Trim();

                        // The shared config is changed here. Every later FTP call in this loop
                        // works on this file's Url until the next row sets it again.
                        config.DatosFtp.Url = config.DatosFtp.UrlInicial + nombreArchivo;
                        // The existence check comes before the record is created, so rows without
                        // a reply on the server leave no transaction record.
                        if (ftpHelper.ExisteObjetoFTP(config.DatosFtp))
                        {
                            archTransacHelper = new SylaVel.BEArchivosTransacc(ent);
                            // No config is passed, and a trailing argument of 1 is added compared
                            // with the other CrearArchivo calls.
                            archTransacNumreg = archTransacHelper.CrearArchivo(nombreArchivo, Comunes.FuncionesComunes.ETiposArchivoTransac.RespuestaVenta, tareaActual_, null, null, ref archTransacLog, 1);
                            if (!string.IsNullOrEmpty(archTransacLog))
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                            }

                            // The reply is saved in the import folder under the same name it has
                            // on the server.
                            ftpHelper.DownloadFTP(appPathImport_ + nombreArchivo, config.DatosFtp, ref archTransacLog);
                            if (!string.IsNullOrEmpty(archTransacLog))
                            {
                                if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Pend, archTransacLog, ref archTransacLog))
                                {
                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                }
                                // After a failed download the record stays Pend and the loop moves
                                // to the next row. The server file is kept, because the delete
                                // below is not reached.
                                continue;
                            }

                            // The remote file is deleted only after a successful download, before
                            // it is read locally.
                            ftpHelper.DeleteFTP(config.DatosFtp);
                            // The whole reply text is stored in the record and then classified.
                            // Only its first two characters matter.
                            string xmlText = File.ReadAllText(appPathImport_ + nombreArchivo);
                            if (!archTransacHelper.ModificarContenidoArchivo(archTransacNumreg, xmlText, ref archTransacLog))
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                            }

                            // The local copy is removed once its text is in memory and stored.
                            File.Delete(appPathImport_ + nombreArchivo);

                            // A reply starting with neither "AC" nor "RE" leaves NROCBU unchanged,
                            // and only the stored record shows it.
                            if (FuncionesComunes.Left(xmlText, 2) == "AC")
                            {
                                movContable.NROCBU_ = "ACEPTADO";
                                movContable.Modificar();
                            }

                            if (FuncionesComunes.Left(xmlText, 2) == "RE")
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "=== ERROR EN EL ARCHIVO >> " + nombreArchivo + "\n" + xmlText + "\n", false);
                                if (sendMail)
                                {
                                    datosMail.Titulo = "=== ERROR EN EL ARCHIVO >> " + nombreArchivo;
                                    datosMail.Cuerpo = xmlText + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                                    bwHelper.EnviarMail(datosMail);
                                }
                                // A rejected reply moves NROCBU to "ERROR ENVIO", which is not one
                                // of the two values selected at the top.
                                movContable.NROCBU_ = "ERROR ENVIO";
                                movContable.Modificar();
                            }
                        }
                    }
                }

                return;
            }
            catch (Exception Exception)
            {
                // An exception ends the whole loop. archTransacNumreg holds the record of the last
                // file created, so that is the one marked Error.
                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error: " + Exception.Message + "\r\n", false);
                if ((archTransacHelper != null) && archTransacNumreg != 0 && !archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, Exception.Message, ref archTransacLog))
                {
                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                }
                return;
            }
            finally
            {
                ent.DesConectar();
            }
        }

        /// <summary>
        /// Imports valued delivery-note files named BIGWARE_*.XML from the server's "Presupuestos/"
        /// folder, in sorted name order. Each file is semicolon-delimited text and gets its own
        /// database transaction. Rows find or create a header by voucher number, then add or modify
        /// a detail line per TRANID. Details that already have a quality record are skipped. After
        /// commit the server file is renamed to .PRO when there were no errors and to .PRX
        /// otherwise.
        /// </summary>
        public void ImportarRemitosValorizados_FRIAR(SylaVel.ModelObjects.ConfigImport config, SylaVel.ModelObjects.DatosMail datosMail = null)
        {
            bool sendMail = datosMail != null && !string.IsNullOrEmpty(datosMail.Destinatario) && !Debugger.IsAttached;
            string archTransacLog = "";

            try
            {
                ent.Conectar();
                ent.Empresa.NUMERO_ = 1;
                ent.Empresa.Validar();

                archTransacHelper = new SylaVel.BEArchivosTransacc(ent);

                BE_Stock.BEStock stockHelper = new BE_Stock.BEStock(ent);

                // A deposit or responsible user of 0 is replaced by the lowest existing number and
                // written back into config.
                if (config.Deposi == 0)
                {
                    config.Deposi = (short)ent.DB.GetNumber("SELECT MIN(NUMERO) FROM DEPOSITOS");
                }
                if (config.Respon == 0)
                {
                    config.Respon = (short)ent.DB.GetNumber("SELECT MIN(NUMERO) FROM USUARIOS");
                }
                // An invalid user is only logged. Its UNINEG_ is still copied into every header
                // created below.
                USUARIOS usuario = new USUARIOS(ent) { NUMERO_ = config.Respon };
                if (!usuario.Validar())
                {
                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error usuario " + config.Respon.ToString() + "\r\n", false);
                }

                // An invalid account is only logged. Its VENDED_ is still copied into new headers.
                CUENTAS cuenta = new CUENTAS(ent) { NUMINT_ = config.CtaCte };
                if (!cuenta.Validar())
                {
                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error cuenta " + cuenta.NUMINT_.ToString() + "\r\n", false);
                }

                // The listing is taken from the "Presupuestos/" subfolder. Each file's Url below
                // is built from UrlInicial plus the name.
                config.DatosFtp.Url = config.DatosFtp.UrlInicial + "Presupuestos/";
                string filesList = ftpHelper.ListarFtp(config.DatosFtp);

                // The array starts with one empty slot and is resized to the match count as names
                // are found. When nothing matches, confirmados stays 0 and the method returns
                // before sorting.
                string[] files = null;
                int confirmados = 0;
                Array.Resize(ref files, confirmados + 1);
                // Splitting on '\r' alone can leave a leading '\n' on each entry. Taking the
                // substring from the prefix position drops it, together with anything in front of
                // the name.
                foreach (string item in filesList.Split('\r'))
                {
                    // Entries of eight characters or fewer after trimming are skipped before any
                    // prefix search.
                    if (item.Trim().Length > 8)
                    {
                        int pIni = item.ToUpper().IndexOf("BIGWARE_");
                        if (pIni > 0 & item.Substring(pIni).ToUpper().EndsWith(".XML"))
                        {
                            Array.Resize(ref files, confirmados + 1);
                            files[confirmados] = item.Substring(pIni);
                            confirmados += 1;
                        }
                    }
                }

                if (confirmados <= 0)
                {
                    return;
                }

                // All names share the prefix, so sorting orders them by the characters after it.
                // Those characters hold the date read further down.
                Array.Sort(files);

                // These record objects are reused for every file and row. Each row sets the keys
                // it needs before Validar or Agregar.
                MOVNOCONTABLES movStock = new MOVNOCONTABLES(ent);
                DETMOVNOCONART detMovStock = new DETMOVNOCONART(ent);
                ARTICULOS articulo = new ARTICULOS(ent);
                UNIDADES unidad = new UNIDADES(ent);

                foreach (var archivoImportado in files)
                {
                    // The counters are reset per file. updateRemitos counts new detail lines,
                    // noActualiz counts modified ones, and errorInserts counts failed inserts and
                    // modifications; errorInserts decides between .PRO and .PRX.
                    int updateRemitos = 0;
                    int noActualiz = 0;
                    int errorInserts = 0;
                    int archTransacNumreg = 0;

                    config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado;
                    archTransacNumreg = archTransacHelper.CrearArchivo(archivoImportado, Comunes.FuncionesComunes.ETiposArchivoTransac.RemitosValorizados, tareaActual_, config, null, ref archTransacLog);
                    if (!string.IsNullOrEmpty(archTransacLog))
                    {
                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                    }

                    // A failed download only logs a Pend entry. Processing then goes on to read
                    // the local file inside the try below.
                    ftpHelper.DownloadFTP(appPathImport_ + archivoImportado, config.DatosFtp, ref archTransacLog);
                    if (!string.IsNullOrEmpty(archTransacLog) && !archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Pend, archTransacLog))
                    {
                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                    }
                    // The eight characters after the 8-character "BIGWARE_" prefix are read as
                    // year, month and day.
                    string fileDate = archivoImportado.Substring(8, 8);
                    DateTime Fecha = new DateTime(FuncionesComunes.NNInt32(FuncionesComunes.Left(fileDate, 4)), FuncionesComunes.NNInt32(FuncionesComunes.Mid(fileDate, 5, 2)), FuncionesComunes.NNInt32(FuncionesComunes.Right(fileDate, 2)));

                    // Each file has its own try. An error rolls back only this file's transaction,
                    // and the loop continues with the next file.
                    try
                    {
                        // Everything up to FinTransaccion, including header and detail writes for
                        // all rows, is committed or rolled back together.
                        ent.DB.InicioTransaccion();

                        string results = FuncionesComunes.Now().ToString() + "\r\n" + archivoImportado + "\r\n";
                        string error = "";

                        if (!archTransacHelper.ModificarContenidoArchivo(archTransacNumreg, File.ReadAllText(appPathImport_ + archivoImportado), ref archTransacLog))
                        {
                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                        }

                        // The file carries the .XML extension but is parsed as semicolon-separated
                        // text with the VisualBasic field parser. The using block closes it before
                        // the delete below.
                        using (TextFieldParser csvReader = new TextFieldParser(appPathImport_ + archivoImportado))
                        {
                            csvReader.TextFieldType = FieldType.Delimited;
                            csvReader.SetDelimiters(new string[] { ";" });

                            string[] colFields = null;
                            while (!csvReader.EndOfData)
                            {
                                // Each row must have at least 12 fields. A shorter row throws an
                                // index error, and the whole file is rolled back.
                                string[] fieldData = csvReader.ReadFields();

                                // The row is kept so that result lines can quote all its fields
                                // joined by commas.
                                colFields = fieldData;
                                string nroComp = fieldData[0];
                                // Column 1 is parsed as a short. It becomes the article code
                                // further down.
                                short nroDeposito = FuncionesComunes.NNInt16(fieldData[1]);

                                decimal impUnitario = FuncionesComunes.NNDecimal(FuncionesComunes.Val(fieldData[2]));
                                decimal IVA = FuncionesComunes.NNDecimal(FuncionesComunes.Val(fieldData[3]));
                                decimal importe = FuncionesComunes.NNDecimal(FuncionesComunes.Val(fieldData[4]));
                                decimal impneto = FuncionesComunes.NNDecimal(FuncionesComunes.Val(fieldData[5]));
                                decimal exentKb = FuncionesComunes.NNDecimal(FuncionesComunes.Val(fieldData[6]));
                                int nroTip = FuncionesComunes.NNInt32(fieldData[7]);
                                string remitoNro = fieldData[8];
                                int linea = FuncionesComunes.NNInt32(fieldData[9]);
                                string remitoDesc = fieldData[10];
                                // Column 11 gives the header date of a new header and the delivery
                                // date of every detail line.
                                DateTime FecRem = FuncionesComunes.NNDateTime(fieldData[11]);

                                string SqlSt = "SELECT NUMINT FROM MOVNOCONTABLES WHERE COMPRO = @1 AND NROCOM = @2";


                                ent.DB.ClearAllParameters();
                                ent.DB.AddParameter<string>("@1", config.Compro, null);
                                // The stored voucher number is built from the input text. Example:
                                // "R-0001-00001234" gives "0001" from characters 2–5, "00001234"
                                // from 7–14 and "R" from character 0, so "000100001234R". The
                                // input needs at least 15 characters.
                                ent.DB.AddParameter<string>("@2", nroComp.Substring(2, 4) + nroComp.Substring(7, 8) + nroComp.Substring(0, 1), null);
                                ent.DB.AddParameter<int>("@3", config.CtaCte, null);
                                int NInt = ent.DB.GetNumber(SqlSt);
                                // GetNumber returns 0 when no header matches. A new header is then
                                // created with a generated NUMINT, which also serves as its origin
                                // number.
                                if (NInt == 0)
                                {
                                    movStock.NUMINT_ = ent.DB.Gen_ID("MOVNOCONTABLES", 1);
                                    movStock.NUMORI_ = movStock.NUMINT_;
                                    movStock.ALICU1_ = 0;
                                    movStock.ALICU2_ = 0;
                                    movStock.ATENCI_ = "";
                                    movStock.COMPRO_ = config.Compro;
                                    movStock.CTACTE_ = config.CtaCte;
                                    movStock.DEPORI_ = config.Deposi;
                                    movStock.DEPOSI_ = config.Deposi;
                                    movStock.DESCUE_ = 0;
                                    movStock.ESTADO_ = config.Estado;
                                    movStock.FACTOR_ = 1;
                                    // The header date is the row's delivery date. The due date is
                                    // today, and the cancel date is left at DateTime's default
                                    // value.
                                    movStock.FECHA_ = FecRem;
                                    movStock.FECVEN_ = DateTime.Today;
                                    movStock.FECANU_ = new DateTime();
                                    movStock.FORPAG_ = config.ForPag;
                                    movStock.IMPINT_ = 0;
                                    movStock.IVA1_ = 0;
                                    movStock.IVA2_ = 0;
                                    movStock.LISPRE_ = config.LisPre;
                                    movStock.MONEDA_ = FuncionesComunes.NNInt16(config.Moneda);
                                    movStock.NETO1_ = 0;
                                    movStock.NETO2_ = 0;
                                    movStock.NOGRAB_ = 0;
                                    movStock.NROCOM_ = nroComp.Substring(2, 4) + nroComp.Substring(7, 8) + nroComp.Substring(0, 1);
                                    movStock.NRODES_ = "";
                                    movStock.OBSERV_ = "Importado automaticamente";
                                    movStock.PORDES_ = 0;
                                    movStock.RESPON_ = config.Respon;
                                    movStock.STRDES_ = "";
                                    // The exchange rate is looked up for the configured currency.
                                    movStock.TASA_ = stockHelper.DarTasa(movStock.MONEDA_, 1, null);
                                    // Totals start at zero, and this method never recomputes them.
                                    movStock.TOTAL_ = 0;
                                    movStock.UNINEG_ = usuario.UNINEG_;
                                    movStock.VENDED_ = cuenta.VENDED_;
                                    // When the insert fails, NInt stays 0, so the details of this
                                    // row are skipped. The error goes into the file's results, but
                                    // errorInserts is not incremented.
                                    if (!movStock.Agregar(true, ref error))
                                    {
                                        results += "===Error Agregar MOVCONTABLE " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + ", Error=" + error + " ===\r\n";
                                    }
                                    else
                                    {
                                        results += "Nuevo Remito " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + ": OK\r\n";
                                        // After a successful insert the new header's NUMINT is
                                        // used for the detail lookup.
                                        NInt = movStock.NUMINT_;
                                    }
                                }
                                else
                                {
                                    movStock.NUMINT_ = NInt;
                                    // An existing header that fails Validar is reported, and NInt
                                    // is reset to 0 so its details are skipped.
                                    if (!movStock.Validar())
                                    {
                                        results += "===Error Datos MOVCONTABLE " + NInt.ToString() + " ===\r\n";
                                        NInt = 0;
                                    }
                                }

                                if (NInt != 0)
                                {
                                    int numerRen = 0;
                                    // A detail line is identified by its header number plus the
                                    // row's TRANID from column 7. The same TRANID in a later file
                                    // updates that line instead of adding another.
                                    SqlSt = "SELECT NUMINT FROM DETMOVNOCONART WHERE NUMERO = @1 AND TRANID = @2";

                                    ent.DB.ClearAllParameters();
                                    ent.DB.AddParameter<int>("@1", NInt, null);
                                    ent.DB.AddParameter<int>("@2", nroTip, null);
                                    numerRen = ent.DB.GetNumber(SqlSt);
                                    if (numerRen == 0)
                                    {
                                        detMovStock.NUMERO_ = NInt;
                                        detMovStock.NUMINT_ = ent.DB.Gen_ID("DETMOVNOCONART", 1);
                                        detMovStock.CTRCOM_ = detMovStock.NUMINT_;
                                        detMovStock.CENCOS_ = config.CenCos;
                                        // The article code is the column-1 value after its round
                                        // trip through a short. Example: "0042" becomes "42", so
                                        // codes with leading zeros or letters do not survive.
                                        detMovStock.CODART_ = nroDeposito.ToString();
                                        articulo.CODIGO_ = detMovStock.CODART_;
                                        // A missing article is only logged. The line is still
                                        // written, with whatever cost, tax and description values
                                        // the article object holds.
                                        if (!articulo.Validar())
                                        {
                                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error importar remito valorizado, codigo articulo " + articulo.CODIGO_ + " para " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + "\r\n", false);
                                        }
                                        // The quantity comes from column 2 and the unit price from
                                        // column 3.
                                        detMovStock.CANTID_ = impUnitario;
                                        detMovStock.PRESEN_ = 0;
                                        detMovStock.COSREP_ = articulo.COSREP_;
                                        // The description joins the article description and column
                                        // 10 with a colon.
                                        detMovStock.DESCRI_ = articulo.DESCRI_ + ":" + remitoDesc;
                                        detMovStock.DESCUE_ = 0;
                                        detMovStock.ESHIJO_ = false;
                                        detMovStock.FECENT_ = FecRem;
                                        detMovStock.GTACOM_ = articulo.GTACOM_;
                                        detMovStock.GTAVTA_ = articulo.GTAVTA_;
                                        detMovStock.IMPINT_ = articulo.IMPINT_;
                                        detMovStock.IVA_ = articulo.IVA_;
                                        detMovStock.NRODES_ = remitoNro;
                                        detMovStock.ORDEN_ = 0;
                                        detMovStock.PREUNI_ = IVA;
                                        detMovStock.STRDES_ = "";
                                        detMovStock.TARA_ = 0;
                                        detMovStock.TRANID_ = nroTip;
                                        detMovStock.LISPRE_ = 1;
                                        // Column 9 (linea) is stored in AJUSTE_.
                                        detMovStock.AJUSTE_ = linea;
                                        detMovStock.UBICAR_ = articulo.UBICAC_;

                                        // A failed insert adds the row's fields and the error to
                                        // the results and increments errorInserts. The file will
                                        // then be renamed .PRX, but the transaction still commits.
                                        if (!detMovStock.Agregar(true, ref error))
                                        {
                                            results += "===Error Agregar DETMOVNOCONART " + string.Join(",", colFields) + "\r\n" + error + "\r\n";
                                            errorInserts += 1;
                                        }
                                        else
                                        {
                                            updateRemitos += 1;
                                            results += "Nuevo articulo en Remito " + string.Join(",", colFields) + "\r\n";
                                        }
                                    }
                                    else
                                    {
                                        detMovStock.NUMINT_ = numerRen;
                                        if (detMovStock.Validar())
                                        {
                                            // If a quality record exists for this detail line with
                                            // an info type whose CODIGO is 2 or lower, the line
                                            // counts as already received and is not modified.
                                            SqlSt = "SELECT 'OK' FROM DETCALIDAD WHERE CTRCOM = @1 AND TIPINF IN (SELECT NUMERO FROM TIPOINFO WHERE CODIGO<=2)";
                                            string Res = "";
                                            ent.DB.AddParameter<int>("@1", detMovStock.NUMINT_, null);
                                            Res = ent.DB.GetString(SqlSt);
                                            if (string.IsNullOrEmpty(Res))
                                            {
                                                // A line that has not been received is refreshed
                                                // from the row and from the article, in the same way
                                                // as a new line.
                                                detMovStock.CODART_ = nroDeposito.ToString();
                                                detMovStock.CANTID_ = impUnitario;
                                                detMovStock.PREUNI_ = IVA;
                                                detMovStock.TRANID_ = nroTip;
                                                detMovStock.NRODES_ = remitoNro;
                                                detMovStock.AJUSTE_ = linea;
                                                articulo.CODIGO_ = detMovStock.CODART_;
                                                if (!articulo.Validar())
                                                {
                                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error importar remito valorizado, codigo articulo " + articulo.CODIGO_ + " para " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + "\r\n", false);
                                                }
                                                detMovStock.COSREP_ = articulo.COSREP_;
                                                detMovStock.IVA_ = articulo.IVA_;
                                                detMovStock.DESCRI_ = articulo.DESCRI_ + ":" + remitoDesc;
                                                detMovStock.FECENT_ = FecRem;
                                                detMovStock.GTACOM_ = articulo.GTACOM_;
                                                detMovStock.GTAVTA_ = articulo.GTAVTA_;
                                                detMovStock.IMPINT_ = articulo.IMPINT_;
                                                // A failed modification counts as an error in the
                                                // same way as a failed insert.
                                                if (!detMovStock.Modificar())
                                                {
                                                    results += "===Error MODIFICAR DETMOVNOCONART " + string.Join(",", colFields) + "\r\n";
                                                    errorInserts += 1;
                                                }
                                                else
                                                {
                                                    noActualiz += 1;
                                                    results += "Modificar articulo en Remito " + string.Join(",", colFields) + "\r\n";
                                                }
                                            }
                                            else
                                            {
                                                // A received line is only reported. It does not
                                                // count as an error, so by itself it does not stop
                                                // the .PRO rename.
                                                results += "===Ya ha sido recepcionado el remito " + nroDeposito.ToString() + "," + movStock.COMPRO_ + ":" + movStock.NROCOM_ + ", Res=" + Res + " ===\r\n";
                                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "===Ya ha sido recepcionado el remito " + nroDeposito.ToString() + "," + movStock.COMPRO_ + ":" + movStock.NROCOM_ + ", Res=" + Res + " ===\r\n", false);
                                            }
                                        }
                                    }
                                }
                            }
                        }

                        // The local copy is deleted before the commit. A failure in FinTransaccion
                        // would therefore leave no local file, but the server file keeps its name.
                        File.Delete(appPathImport_ + archivoImportado);
                        // Summary: timestamp, then the new-line count followed by ",,Updates,",
                        // the modified-line count followed by ",,Inserts,", and the error count
                        // followed by ",,Errores".
                        results += FuncionesComunes.Now() + "," + updateRemitos + ",,Updates," + noActualiz + ",,Inserts," + errorInserts + ",,Errores\r\n";
                        ent.DB.FinTransaccion();

                        // RenameFTP works on the Url, so it is pointed at this file again before
                        // the rename.
                        config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado;
                        if (errorInserts == 0)
                        {
                            // The whole name is uppercased and ".XML" becomes ".PRO". Example:
                            // "BIGWARE_x.xml" becomes "BIGWARE_X.PRO", which no longer ends in
                            // .XML and is not listed again.
                            ftpHelper.RenameFTP(archivoImportado.ToUpper().Replace(".XML", ".PRO"), config.DatosFtp);
                            if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Realizado, results, ref archTransacLog))
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog, false);
                            }
                        }
                        else
                        {
                            // With any failed row the file becomes .PRX and the record Error,
                            // while the rows that succeeded stay committed.
                            ftpHelper.RenameFTP(archivoImportado.ToUpper().Replace(".XML", ".PRX"), config.DatosFtp);
                            if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, results, ref archTransacLog))
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog, false);
                            }
                        }
                        // Debug 1 writes every row line to the service log. Any other value writes
                        // only the one-line summary.
                        if (config.Debug == 1)
                        {
                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, results, false);
                        }
                        else
                        {
                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Resumen " + archivoImportado + " " + updateRemitos.ToString() + ",,Updates," + noActualiz.ToString() + ",,Inserts," + errorInserts.ToString() + ",,Errores\r\n", false);
                        }
                        if (sendMail)
                        {
                            datosMail.Titulo = "Resultado de la importacion de Resumen de Remitos Valorizados " + archivoImportado;
                            datosMail.Cuerpo = results + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                            bwHelper.EnviarMail(datosMail);
                        }
                    }
                    catch (Exception Exception)
                    {
                        // The rollback undoes this file's rows. The server file is not renamed
                        // here, so it keeps its .XML name and is picked up again by the next
                        // listing.
                        ent.DB.RollbackTransaccion();
                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error importar remito valorizado " + archivoImportado + "\r\nError: " + Exception.Message + "\r\n", false);
                        // The record gets the full exception stack text, not just the message.
                        if (archTransacHelper != null && archTransacNumreg != 0 && !archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, Comunes.FuncionesComunes.ObtenerStackExcepcion(Exception), ref archTransacLog))
                        {
                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                        }
                        if (sendMail)
                        {
                            datosMail.Titulo = "Error en la importacion de Remito Valorizado: " + archivoImportado;
                            datosMail.Cuerpo = "Error: " + archivoImportado + "\r\nError: " + Exception.Message + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                            bwHelper.EnviarMail(datosMail);
                        }
                    }
                }

                return;
            }
            catch (Exception Exception)
            {
                // Only failures outside the per-file try land here, such as connecting, the
                // defaults lookups or the FTP listing.
                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error: " + Exception.Message + "\r\n", false);
            }
            finally
            {
                ent.DesConectar();
            }
        }

        /// <summary>
        /// Imports stock delivery notes from XML files whose names contain "STOCK_". It skips any
        /// note already stored under either configured voucher code. For each new file it creates
        /// one header with a detail line per child node and computes tax totals from the database.
        /// If any quantity is negative, the voucher becomes the credit code. After commit the
        /// server file is renamed .PRO and a .RES file is uploaded; on failure everything is rolled
        /// back and an ERRORACT_ reply is uploaded.
        /// </summary>
        public void ImportarRemitosStock_FRIAR(SylaVel.ModelObjects.ConfigImport config, SylaVel.ModelObjects.DatosMail datosMail = null)
        {
            bool sendMail = datosMail != null && !string.IsNullOrEmpty(datosMail.Destinatario) && !Debugger.IsAttached;
            string archTransacLog = "";

            try
            {
                ent.Conectar();
                ent.Empresa.NUMERO_ = 1;
                ent.Empresa.Validar();

                archTransacHelper = new SylaVel.BEArchivosTransacc(ent);

                BE_Stock.BEStock stockHelper = new BE_Stock.BEStock(ent);

                string filesList = ftpHelper.ListarFtp(config.DatosFtp);
                foreach (var item in filesList.Split('\r'))
                {
                    // The prefix must be found past the first character of the listing entry. The
                    // name is then taken from that position.
                    int pIni = item.ToUpper().IndexOf("STOCK_");
                    if (pIni > 0)
                    {
                        string archivoImportado = item.Substring(pIni);
                        if (archivoImportado.ToUpper().EndsWith(".XML"))
                        {
                            // For a name shaped like "STOCK_R_0001_00001234.XML", characters 8–11
                            // give "0001" and 13–20 give "00001234". The stored voucher number is
                            // then "000100001234C".
                            string arcAfip = archivoImportado.Substring(8, 4);
                            string remNro = archivoImportado.Substring(13, 8);

                            // Only names whose number part is positive are processed.
                            if (FuncionesComunes.Val(remNro) > 0)
                            {
                                ent.DB.ClearAllParameters();
                                ent.DB.AddParameter<string>("@1", arcAfip + remNro + "C", null);
                                ent.DB.AddParameter<string>("@2", config.Compro, null);
                                ent.DB.AddParameter<string>("@3", config.ComproCredito, null);
                                // A note already stored under the normal or the credit code is
                                // skipped without a record or rename, so the file stays listed on
                                // every run.
                                if (ent.DB.GetNumber("SELECT COUNT(*) FROM MOVNOCONTABLES WHERE NROCOM=@1 AND COMPRO IN (@2, @3)") == 0)
                                {
                                    config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado;
                                    string results = "";
                                    int archTransacNumreg = archTransacHelper.CrearArchivo(archivoImportado, Comunes.FuncionesComunes.ETiposArchivoTransac.Stocks, tareaActual_, config, null, ref archTransacLog);
                                    if (!string.IsNullOrEmpty(archTransacLog))
                                    {
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                    }
                                    // This download passes no log variable, so a transfer problem
                                    // only shows up when the file is read on the next line.
                                    ftpHelper.DownloadFTP(appPathImport_ + archivoImportado, config.DatosFtp);
                                    string xmlText = File.ReadAllText(appPathImport_ + archivoImportado);
                                    if (!archTransacHelper.ModificarContenidoArchivo(archTransacNumreg, xmlText, ref archTransacLog))
                                    {
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                    }
                                    // Any nonzero Debug value writes the complete XML text to the
                                    // service log.
                                    if (config.Debug != 0)
                                    {
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, xmlText, false);
                                    }
                                    XmlDocument xmldoc = new XmlDocument();
                                    xmldoc.LoadXml(xmlText);

                                    File.Delete(appPathImport_ + archivoImportado);

                                    // The defaults are resolved inside the file loop. After the
                                    // first file, config already holds nonzero values and the
                                    // lookups are skipped.
                                    if (config.Deposi == 0)
                                    {
                                        config.Deposi = (short)ent.DB.GetNumber("SELECT MIN(NUMERO) FROM DEPOSITOS");
                                    }
                                    if (config.Respon == 0)
                                    {
                                        config.Respon = (short)ent.DB.GetNumber("SELECT MIN(NUMERO) FROM USUARIOS");
                                    }
                                    USUARIOS usuario = new USUARIOS(ent) { NUMERO_ = config.Respon };
                                    if (!usuario.Validar())
                                    {
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error usuario " + config.Respon.ToString() + "\r\n", false);
                                    }

                                    MOVNOCONTABLES movStock = new MOVNOCONTABLES(ent);
                                    DETMOVNOCONART detMovStock = new DETMOVNOCONART(ent);

                                    // Counts the detail lines actually inserted. The result line
                                    // reports it against the number of child nodes.
                                    int ataor = 0;
                                    // The first element named config.XmlRoot holds one child per
                                    // item. The header's date, NRODES and OBSERV come from its
                                    // first child.
                                    XmlNode productosList = xmldoc.SelectSingleNode("//" + config.XmlRoot);
                                    // Files of 20 characters or fewer, or with no item children,
                                    // go to the else branch below without a transaction.
                                    if (xmlText.Length > 20 && (productosList.ChildNodes.Count > 0))
                                    {
                                        try
                                        {
                                            // Header, details and totals are written in one
                                            // transaction, committed after the mail and before the
                                            // server rename.
                                            ent.DB.InicioTransaccion();

                                            movStock.NUMINT_ = ent.DB.Gen_ID("MOVNOCONTABLES", 1);
                                            movStock.NUMORI_ = movStock.NUMINT_;
                                            movStock.ALICU1_ = 0;
                                            movStock.ALICU2_ = 0;
                                            movStock.ATENCI_ = "";
                                            movStock.COMPRO_ = config.Compro;
                                            movStock.CTACTE_ = config.CtaCte;
                                            CUENTAS cuenta = new CUENTAS(ent) { NUMINT_ = movStock.CTACTE_ };
                                            if (!cuenta.Validar())
                                            {
                                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error cuenta " + cuenta.NUMINT_.ToString() + "\r\n", false);
                                            }
                                            movStock.DEPORI_ = config.Deposi;
                                            movStock.DEPOSI_ = config.Deposi;
                                            movStock.DESCUE_ = 0;
                                            movStock.ESTADO_ = config.Estado;
                                            movStock.FACTOR_ = 1;
                                            string fecha = productosList.ChildNodes[0].SelectSingleNode("FECHA").InnerText;
                                            // FECHA of the first item is read as year, month and
                                            // day from eight digits.
                                            movStock.FECHA_ = new DateTime(FuncionesComunes.NNInt32(FuncionesComunes.Left(fecha, 4)), FuncionesComunes.NNInt32(FuncionesComunes.Mid(fecha, 5, 2)), FuncionesComunes.NNInt32(FuncionesComunes.Right(fecha, 2)));
                                            movStock.FECVEN_ = DateTime.Today;
                                            movStock.FECANU_ = new DateTime();
                                            movStock.FORPAG_ = config.ForPag;
                                            movStock.IMPINT_ = 0;
                                            movStock.IVA1_ = 0;
                                            movStock.IVA2_ = 0;
                                            movStock.LISPRE_ = config.LisPre;
                                            movStock.MONEDA_ = FuncionesComunes.NNInt16(config.Moneda);
                                            movStock.NETO1_ = 0;
                                            movStock.NETO2_ = 0;
                                            movStock.NOGRAB_ = 0;
                                            // The "C" suffix is part of the stored NROCOM and of
                                            // the key tested in the duplicate check above.
                                            movStock.NROCOM_ = arcAfip + remNro + "C";
                                            if (productosList.ChildNodes[0].SelectSingleNode("NRODES") != null)
                                                movStock.NRODES_ = productosList.ChildNodes[0].SelectSingleNode("NRODES").InnerText;
                                            else
                                                movStock.NRODES_ = "";
                                            // OBSERV is required in the first item; NRODES is
                                            // optional there and in each item.
                                            movStock.OBSERV_ = productosList.ChildNodes[0].SelectSingleNode("OBSERV").InnerText;
                                            movStock.PORDES_ = 0;
                                            movStock.RESPON_ = config.Respon;
                                            movStock.STRDES_ = "";
                                            movStock.TASA_ = stockHelper.DarTasa(movStock.MONEDA_, 1, null);
                                            movStock.TOTAL_ = 0;
                                            movStock.UNINEG_ = usuario.UNINEG_;
                                            movStock.VENDED_ = cuenta.VENDED_;
                                            // A failed header insert throws. The catch below then
                                            // rolls back and uploads the error reply.
                                            if (!movStock.Agregar())
                                            {
                                                throw new Exception("Error Agregar MOVCONTABLE " + movStock.COMPRO_ + ":" + movStock.NROCOM_);
                                            }
                                            else
                                            {
                                                // ORDEN_ starts at 0 and is incremented before each
                                                // insert, so the lines are numbered 1, 2, 3 in
                                                // document order.
                                                detMovStock.ORDEN_ = 0;
                                                bool hayNegativos = false;
                                                foreach (XmlNode pedNode in productosList.ChildNodes)
                                                {
                                                    detMovStock.NUMERO_ = movStock.NUMINT_;
                                                    detMovStock.NUMINT_ = ent.DB.Gen_ID("DETMOVNOCONART", 1);
                                                    detMovStock.CTRCOM_ = detMovStock.NUMINT_;
                                                    detMovStock.CENCOS_ = config.CenCos;
                                                    detMovStock.CODART_ = pedNode.SelectSingleNode("COD_PRODUCTO").InnerText;
                                                    // Fresh article and unit objects are created per
                                                    // item. An unknown article or unit is only logged,
                                                    // and the line is still written.
                                                    ARTICULOS articulo = new ARTICULOS(ent) { CODIGO_ = detMovStock.CODART_ };
                                                    if (!articulo.Validar())
                                                    {
                                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error importar remito stock, codigo articulo " + articulo.CODIGO_ + " para " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + "\r\n", false);
                                                    }

                                                    UNIDADES unidad = new UNIDADES(ent) { NUMERO_ = articulo.UNIDAD_ };
                                                    if (!unidad.Validar())
                                                    {
                                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error unidad " + unidad.NUMERO_ + ", producto " + articulo.CODIGO_ + " para remito " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + "\r\n", false);
                                                    }

                                                    // For units whose name contains KILO or KG,
                                                    // CANTIDAD1 is the quantity and COEF1 the
                                                    // presentation; otherwise the two are swapped. Both
                                                    // are stored as absolute values. Example: unit
                                                    // "UNIDAD", CANTIDAD1 "-3", COEF1 "12" gives
                                                    // quantity 12 and presentation 3.
                                                    if (((unidad.NOMBRE_.ToUpper().Contains("KILO")) | (unidad.NOMBRE_.ToUpper().Contains("KG"))))
                                                    {
                                                        detMovStock.CANTID_ = Math.Abs(FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("CANTIDAD1").InnerText)));
                                                        detMovStock.PRESEN_ = Math.Abs(FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("COEF1").InnerText)));
                                                    }
                                                    else
                                                    {
                                                        detMovStock.CANTID_ = Math.Abs(FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("COEF1").InnerText)));
                                                        detMovStock.PRESEN_ = Math.Abs(FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("CANTIDAD1").InnerText)));
                                                    }

                                                    // The sign is recorded here because the stored
                                                    // values are absolute. A single negative field in
                                                    // any item turns the whole voucher into the credit
                                                    // code.
                                                    if ((FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("CANTIDAD1").InnerText)) < 0) || (FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("COEF1").InnerText)) < 0))
                                                    {
                                                        hayNegativos = true;
                                                    }

                                                    // Cost and price are converted with the rate of the
                                                    // article's own currency. Example: list price 100 at
                                                    // rate 2 gives a unit price of 200.
                                                    decimal Tasa = stockHelper.DarTasa(articulo.MONEDA_, 1, null);

                                                    detMovStock.COSREP_ = articulo.COSREP_ * Tasa;
                                                    detMovStock.DESCRI_ = articulo.DESCRI_;
                                                    detMovStock.DESCUE_ = 0;
                                                    detMovStock.ESHIJO_ = false;
                                                    detMovStock.FECENT_ = DateTime.Today;
                                                    detMovStock.GTACOM_ = articulo.GTACOM_;
                                                    detMovStock.GTAVTA_ = articulo.GTAVTA_;
                                                    detMovStock.IMPINT_ = articulo.IMPINT_;
                                                    detMovStock.IVA_ = articulo.IVA_;
                                                    detMovStock.UBICAR_ = articulo.UBICAC_;
                                                    if (pedNode.SelectSingleNode("NRODES") != null)
                                                    {
                                                        detMovStock.NRODES_ = pedNode.SelectSingleNode("NRODES").InnerText;
                                                    }
                                                    else
                                                    {
                                                        detMovStock.NRODES_ = "";
                                                    }
                                                    // NNInt16 turns the incremented order back into a
                                                    // short.
                                                    detMovStock.ORDEN_ = FuncionesComunes.NNInt16(detMovStock.ORDEN_ + 1);
                                                    detMovStock.PREUNI_ = articulo.PRELIS_ * Tasa;
                                                    detMovStock.STRDES_ = "";
                                                    detMovStock.TARA_ = 0;
                                                    detMovStock.TRANID_ = 0;
                                                    detMovStock.LISPRE_ = 1;

                                                    // A failed line insert is only logged and leaves
                                                    // ataor unchanged. The header and the other lines
                                                    // still commit.
                                                    if (!detMovStock.Agregar())
                                                    {
                                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error Agregar DETMOVNOCONART " + detMovStock.CODART_ + " en " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + "\r\n", false);
                                                    }
                                                    else
                                                    {
                                                        ataor += 1;
                                                    }
                                                }
                                                // The header is reloaded before its totals are
                                                // recomputed from the stored lines.
                                                if (movStock.Validar())
                                                {
                                                    // PROCESOIVA is called with the header number, and
                                                    // its rows are joined to this header's detail lines
                                                    // on CTRCOM.
                                                    string sql = "SELECT D.IVA, Y.NETO, Y.ALICUI, Y.IVA, Y.DESCUE, (Y.ALICUI+Y.IVA)*Y.NETO TOTAL, NGRAV FROM PROCESOIVA(@1) Y INNER JOIN DETMOVNOCONART D ON Y.CTRCOM=D.NUMINT WHERE D.NUMERO=@1 ORDER BY D.NUMERO";
                                                    ent.DB.ClearAllParameters();
                                                    ent.DB.AddParameter<int>("@1", movStock.NUMINT_, null);
                                                    movStock.dt = ent.Query(sql);
                                                    // All totals are cleared before the loop, because
                                                    // the loop adds to them.
                                                    movStock.IVA1_ = 0;
                                                    movStock.IVA2_ = 0;
                                                    movStock.NETO1_ = 0;
                                                    movStock.NETO2_ = 0;
                                                    movStock.NOGRAB_ = 0;
                                                    movStock.DESCUE_ = 0;
                                                    movStock.TOTAL_ = 0;
                                                    // The code change is saved by the Modificar below.
                                                    // Because both codes are checked at the top, the
                                                    // file is still treated as already imported on later
                                                    // runs.
                                                    if (hayNegativos)
                                                    {
                                                        movStock.COMPRO_ = config.ComproCredito;
                                                    }
                                                    // anc counts taxed rows only. The first taxed row
                                                    // fills rate slot 1 and every later taxed row
                                                    // adds to slot 2. Untaxed rows add to NOGRAB.
                                                    int anc = 1;
                                                    // Example: rows with IVA 21, NETO 100, ALICUI 21;
                                                    // IVA 10.5, NETO 50, ALICUI 5.25; and IVA 0, NETO 30
                                                    // give slot 1 as 21/21/100, slot 2 as 10.5/5.25/50,
                                                    // and NOGRAB 30.
                                                    foreach (DataRow dr in movStock.dt.Rows)
                                                    {
                                                        if (FuncionesComunes.NNDecimal(dr["IVA"]) == 0)
                                                        {
                                                            movStock.NOGRAB_ += FuncionesComunes.NNDecimal(dr["NETO"]);
                                                        }
                                                        else
                                                        {
                                                            if (anc == 1 && FuncionesComunes.NNDecimal(dr["IVA"]) != 0)
                                                            {
                                                                movStock.ALICU1_ = FuncionesComunes.NNDecimal(dr["IVA"]);
                                                                movStock.IVA1_ = FuncionesComunes.NNDecimal(dr["ALICUI"]);
                                                                movStock.NETO1_ = FuncionesComunes.NNDecimal(dr["NETO"]);
                                                            }
                                                            if (anc > 1 && FuncionesComunes.NNDecimal(dr["IVA"]) != 0)
                                                            {
                                                                movStock.ALICU2_ = FuncionesComunes.NNDecimal(dr["IVA"]);
                                                                movStock.IVA2_ += FuncionesComunes.NNDecimal(dr["ALICUI"]);
                                                                movStock.NETO2_ += FuncionesComunes.NNDecimal(dr["NETO"]);
                                                            }
                                                            // DESCUE is summed only over taxed rows. Untaxed
                                                            // rows do not add to it.
                                                            movStock.DESCUE_ += FuncionesComunes.NNDecimal(dr["DESCUE"]);
                                                            anc += 1;
                                                        }
                                                    }
                                                    // With the example above, the total is 100 + 50 + 30
                                                    // + 21 + 5.25 = 206.25.
                                                    movStock.TOTAL_ = movStock.NETO1_ + movStock.NETO2_ + movStock.NOGRAB_ + movStock.IVA1_ + movStock.IVA2_;
                                                    // A failed totals update is only logged. The header
                                                    // and lines still commit with zero totals.
                                                    if (!movStock.Modificar())
                                                    {
                                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error Modificar MOVNOCONTABLE " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + "\r\n", false);
                                                    }
                                                }

                                                // Example: 3 lines inserted out of 4 children gives
                                                // ", 3/4 items".
                                                results = "Insertado Remito Stock " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + ", " + ataor.ToString() + "/" + productosList.ChildNodes.Count.ToString() + " items\r\n";
                                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, results, false);
                                                if (sendMail)
                                                {
                                                    datosMail.Titulo = "Insertado Remito Stock " + movStock.COMPRO_ + ":" + movStock.NROCOM_;
                                                    datosMail.Cuerpo = "Insertado Remito Stock " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + ", " + ataor.ToString() + "/" + productosList.ChildNodes.Count.ToString() + " items\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                                                    bwHelper.EnviarMail(datosMail);
                                                }
                                            }
                                            // The commit comes after the mail. A failure here
                                            // would roll back the note even though a success mail
                                            // was already sent.
                                            ent.DB.FinTransaccion();
                                            config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado;
                                            // The server file is renamed with its whole name
                                            // uppercased and .XML replaced by .PRO.
                                            ftpHelper.RenameFTP(archivoImportado.ToUpper().Replace(".XML", ".PRO"), config.DatosFtp);
                                            // The .RES reply holds only the timestamp. It is
                                            // written locally and uploaded beside the renamed
                                            // file.
                                            string localfile = appPathImport_ + archivoImportado.ToUpper().Replace(".XML", ".RES");
                                            File.WriteAllText(localfile, DateTime.Today.Year.ToString() + DateTime.Today.Month.ToString("00") + DateTime.Today.Day.ToString("00") + "--" + FuncionesComunes.Now().Hour.ToString("00") + FuncionesComunes.Now().Minute.ToString("00"));
                                            config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado.ToUpper().Replace(".XML", ".RES");
                                            ftpHelper.UploadFTP(localfile, config.DatosFtp);

                                            if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Realizado, results, ref archTransacLog))
                                            {
                                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                            }
                                        }
                                        catch (Exception Exception)
                                        {
                                            // Everything from the header insert onward is undone.
                                            // Because no header remains, the duplicate check lets
                                            // the same file be tried again on the next run.
                                            ent.DB.RollbackTransaccion();
                                            results = "Error importar remito stock " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + ", Error: " + Comunes.FuncionesComunes.ObtenerStackExcepcion(Exception) + "\r\n";
                                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, results + "\r\n", false);
                                            if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, results, ref archTransacLog))
                                            {
                                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                            }
                                            if (sendMail)
                                            {
                                                datosMail.Titulo = "Error en la importacion de Remito Stock " + movStock.COMPRO_ + ":" + movStock.NROCOM_;
                                                datosMail.Cuerpo = "Error al importar Remito Stock " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + " " + Exception.Message + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                                                bwHelper.EnviarMail(datosMail);
                                            }
                                            // The error reply is named "ERROR" + "ACT_" + the
                                            // uppercased name with .TXRES. It holds the timestamp
                                            // and the exception message.
                                            string localfileErr = appPathImport_ + "ERRORACT_" + archivoImportado.ToUpper().Replace(".XML", ".TXRES");
                                            File.WriteAllText(localfileErr, DateTime.Today.Year.ToString() + DateTime.Today.Month.ToString("00") + DateTime.Today.Day.ToString("00") + "--" + FuncionesComunes.Now().Hour.ToString("00") + FuncionesComunes.Now().Minute.ToString("00") + "--" + Exception.Message);
                                            config.DatosFtp.Url = config.DatosFtp.UrlInicial + "ERRORACT_" + archivoImportado.ToUpper().Replace(".XML", ".TXRES");
                                            ftpHelper.UploadFTP(localfileErr, config.DatosFtp);
                                        }
                                    }
                                    else
                                    {
                                        // No transaction is open on this path. The local file is
                                        // already deleted and the server file is neither renamed
                                        // nor answered; only the record is marked Error.
                                        results = "Error importar remito, no se reconoce la estructura XML o no hay datos en el archivo " + archivoImportado;
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, results + "\r\n", false);
                                        archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, results);
                                    }

                                    movStock = null;
                                    detMovStock = null;
                                }
                            }
                        }
                    }
                }

                return;
            }
            catch (Exception Exception)
            {
                // Errors outside the per-file try, for example a missing root element, end the
                // whole run here.
                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error: " + Exception.Message + "\r\n", false);
            }
            finally
            {
                ent.DesConectar();
            }
        }

        /// <summary>
        /// Reads notification files named "REMITO_*.XML" and matches each to a stored delivery note
        /// by point of sale and number. The notification message is appended to the note's
        /// observations. The note's state is raised to the configured state if it is lower, and the
        /// server file is renamed .PRO. Files with no matching note are left untouched.
        /// </summary>
        public void ImportarNotificaciones_FRIAR(SylaVel.ModelObjects.ConfigImport config, SylaVel.ModelObjects.DatosMail datosMail = null)
        {
            bool sendMail = datosMail != null && !string.IsNullOrEmpty(datosMail.Destinatario) && !Debugger.IsAttached;
            string archTransacLog = "";

            try
            {
                ent.Conectar();
                ent.Empresa.NUMERO_ = 1;
                ent.Empresa.Validar();

                archTransacHelper = new SylaVel.BEArchivosTransacc(ent);

                string filesList = ftpHelper.ListarFtp(config.DatosFtp);
                foreach (var item in filesList.Split('\r'))
                {
                    int pIni = item.ToUpper().IndexOf("REMITO_");
                    if (pIni > 0)
                    {
                        string archivoImportado = item.Substring(pIni);
                        if (archivoImportado.ToUpper().EndsWith(".XML"))
                        {
                            // Characters 7–14 of a "REMITO_..." name, right after the prefix, are
                            // used as the voucher number. With the 4-digit boca prepended they form
                            // the 12-character NROCOM prefix that is searched for.
                            string msgFile = archivoImportado.Substring(7, 8);
                            // These two substrings require names of at least 31 characters. A
                            // shorter name throws, and the outer catch ends the run.
                            string remNro = archivoImportado.Substring(16, 8);
                            string fechaNoti = archivoImportado.Substring(25, 6);

                            if (FuncionesComunes.Val(msgFile) > 0)
                            {
                                ent.DB.ClearAllParameters();
                                // The point of sale is padded to four digits. Example: Boca 3 with
                                // "00001234" gives "000300001234", which is compared with the
                                // first 12 characters of NROCOM.
                                ent.DB.AddParameter<string>("@1", config.Boca.ToString("0000") + msgFile, null);
                                ent.DB.AddParameter<string>("@2", config.Compro, null);
                                // GetNumber returns 0 when no note matches, and the file is then
                                // skipped and left on the server. With several matches, the
                                // returned NUMINT comes from one of them.
                                int ctranro = ent.DB.GetNumber("SELECT NUMINT FROM MOVNOCONTABLES WHERE COMPRO=@2 AND LEFT(NROCOM,12)=@1");
                                if (ctranro != 0)
                                {
                                    config.DatosFtp.Url = archivoImportado;

                                    string results = "";
                                    int archTransacNumreg = archTransacHelper.CrearArchivo(archivoImportado, Comunes.FuncionesComunes.ETiposArchivoTransac.Notificacion, tareaActual_, config, null, ref archTransacLog);
                                    if (!string.IsNullOrEmpty(archTransacLog))
                                    {
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                    }

                                    ftpHelper.DownloadFTP(appPathImport_ + archivoImportado, config.DatosFtp);
                                    string xmlText = File.ReadAllText(appPathImport_ + archivoImportado);
                                    if (!archTransacHelper.ModificarContenidoArchivo(archTransacNumreg, xmlText, ref archTransacLog))
                                    {
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                    }

                                    XmlDocument xmldoc = new XmlDocument();
                                    xmldoc.LoadXml(xmlText);

                                    File.Delete(appPathImport_ + archivoImportado);

                                    // The note is loaded by its NUMINT. If Validar fails, nothing
                                    // more is done with the file.
                                    MOVNOCONTABLES movStock = new MOVNOCONTABLES(ent) { NUMINT_ = ctranro };
                                    if (movStock.Validar())
                                    {

                                        // The message is read from the MENSAJE child of the first
                                        // NOTIFICACION element.
                                        XmlNode productosList = xmldoc.SelectSingleNode("//NOTIFICACION");
                                        if (productosList.ChildNodes.Count > 0)
                                        {
                                            try
                                            {
                                                string notif = FuncionesComunes.NNString(productosList.SelectSingleNode("MENSAJE").InnerText);
                                                // The state is only raised, never lowered. Example:
                                                // state 2 with config 4 becomes 4, while state 5
                                                // stays 5.
                                                if (movStock.ESTADO_ < config.Estado)
                                                {
                                                    movStock.ESTADO_ = config.Estado;
                                                }
                                                // Each notification adds its text on a new line, so
                                                // earlier observations are kept.
                                                movStock.OBSERV_ = movStock.OBSERV_ + "\r\n" + notif + "\r\n";
                                                if (!movStock.Modificar())
                                                {
                                                    // Throwing here sends the failure to the catch
                                                    // below, which logs it, marks the record Error and
                                                    // mails; the file is not renamed.
                                                    throw new Exception("Error actualizacion de Movcontable");
                                                }

                                                if (sendMail)
                                                {
                                                    datosMail.Titulo = "Cambio de estado en " + movStock.COMPRO_ + ":" + movStock.NROCOM_;
                                                    datosMail.Cuerpo = "Cambio de estado en " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + " Mensaje: " + notif + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                                                    bwHelper.EnviarMail(datosMail);
                                                }

                                                // The rename target passed here is the whole Url,
                                                // path included, uppercased with .XML replaced by
                                                // .PRO.
                                                config.DatosFtp.Url = config.DatosFtp.Path + archivoImportado;
                                                ftpHelper.RenameFTP(config.DatosFtp.Url.ToUpper().Replace(".XML", ".PRO"), config.DatosFtp);
                                                // results is still empty on success, so the
                                                // Realizado entry carries no text.
                                                if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Realizado, results, ref archTransacLog))
                                                {
                                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                                }
                                            }
                                            catch (Exception Exception)
                                            {
                                                // No transaction is open, so nothing is rolled back.
                                                // A Modificar that failed leaves the note as it was.
                                                results = "Error importar notificaion " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + ", Error: " + Comunes.FuncionesComunes.ObtenerStackExcepcion(Exception) + "\r\n";
                                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, results + "\r\n", false);
                                                if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, results, ref archTransacLog))
                                                {
                                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                                }
                                                if (sendMail)
                                                {
                                                    datosMail.Titulo = "Error al actualizar comprobante " + movStock.COMPRO_ + ":" + movStock.NROCOM_;
                                                    datosMail.Cuerpo = "Error al actualizar comprobante " + movStock.COMPRO_ + ":" + movStock.NROCOM_ + " " + Exception.Message + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                                                    bwHelper.EnviarMail(datosMail);
                                                }
                                            }
                                        }
                                        movStock = null;
                                    }
                                }
                            }
                        }
                    }
                }

                return;
            }
            catch (Exception Exception)
            {
                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error: " + Exception.Message + "\r\n", false);
            }
            finally
            {
                ent.DesConectar();
            }
        }

        /// <summary>
        /// Imports files whose names contain "LISTAS_PRECIOS_" and end in .XML, leaving out its own
        /// reply files. Each file is downloaded and decrypted with config.TopSecret into a local
        /// .PRO file. Names starting with that prefix are read as promotion records and added to
        /// NEGOCIACIONES; other files are read as price lists. Each file uses one transaction, and
        /// results are logged, mailed and answered with an uploaded .RESP.XML file.
        /// </summary>
        public void ImportarPrecios_FRIAR(SylaVel.ModelObjects.ConfigImport config, SylaVel.ModelObjects.DatosMail datosMail = null, SylaVel.ModelObjects.DatosMail datosMailGUID = null)
        {
            bool sendMail = datosMail != null && !string.IsNullOrEmpty(datosMail.Destinatario) && !Debugger.IsAttached;
            // A second mail, holding only the message id, goes to a separate recipient when one is
            // set.
            bool sendMailGuid = datosMailGUID != null && !string.IsNullOrEmpty(datosMailGUID.Destinatario) && !Debugger.IsAttached;
            string archTransacLog = "";

            try
            {
                ent.Conectar();
                ent.Empresa.NUMERO_ = 1;
                ent.Empresa.Validar();

                archTransacHelper = new SylaVel.BEArchivosTransacc(ent);

                string errorMsg = "";
                string filesList = ftpHelper.ListarFtp(config.DatosFtp, false, ref errorMsg, "", true);
                // With Debug 1, an empty listing is logged together with the error text returned
                // by the listing call.
                if (config.Debug == 1 && string.IsNullOrEmpty(filesList))
                {
                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Sin archivos FTP " + errorMsg + "\r\n", false);
                }

                foreach (var fileName in filesList.Split('\r'))
                {
                    if (config.Debug == 1)
                    {
                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "FTP Archivo " + fileName.ToString() + "\r\n", false);
                    }
                    // The prefix must be found past the first character of the listing entry, and
                    // the name is taken from there.
                    int pIni = fileName.ToUpper().IndexOf("LISTAS_PRECIOS_");
                    if (pIni > 0)
                    {
                        string archivoImportado = fileName.Substring(pIni);
                        // Reply files produced by this method contain "_RESP_" or end in
                        // ".RESP.XML" and are excluded here, so they are not imported back in.
                        if (archivoImportado.ToUpper().EndsWith(".XML") && !archivoImportado.ToUpper().Contains("_RESP_") && !archivoImportado.ToUpper().EndsWith(".RESP.XML"))
                        {
                            if (config.Debug == 1)
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "FTP Archivo seleccionado " + archivoImportado + "\r\n", false);
                            }
                            config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado;
                            // A record is created for each selected file before the download, so
                            // failed downloads are tracked too.
                            int archTransacNumreg = archTransacHelper.CrearArchivo(archivoImportado, Comunes.FuncionesComunes.ETiposArchivoTransac.ListaPrecios, tareaActual_, config, null, ref archTransacLog);
                            if (!string.IsNullOrEmpty(archTransacLog))
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                            }
                            // On a failed download the record is left Pend and a .RESP.XML reply
                            // with the error is uploaded. The loop then moves on, and the source
                            // file keeps its name and is tried again next run.
                            ftpHelper.DownloadFTP(appPathImport_ + archivoImportado, config.DatosFtp, ref archTransacLog);
                            if (!string.IsNullOrEmpty(archTransacLog))
                            {
                                if (config.Debug == 1)
                                {
                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error en FTP de Archivo" + archivoImportado + "\r\n"+ archTransacLog + "\r\n", false);
                                }
                                if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Pend, archTransacLog, ref archTransacLog))
                                {
                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                }
                                string localfileErr = appPathImport_ + archivoImportado.ToUpper().Replace(".XML", ".RESP.XML");
                                File.WriteAllText(localfileErr, DateTime.Today.Year.ToString() + DateTime.Today.Month.ToString("00") + DateTime.Today.Day.ToString("00") + "--" + FuncionesComunes.Now().Hour.ToString("00") + FuncionesComunes.Now().Minute.ToString("00") + "--" + archTransacLog);
                                config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado.ToUpper().Replace(".XML", ".RESP.XML");
                                ftpHelper.UploadFTP(localfileErr, config.DatosFtp);
                                continue;
                            }

                            // The decrypted file is written under the uppercased name with .XML
                            // replaced by .PRO. Its text is what gets stored and parsed, not the
                            // downloaded file.
                            bwHelper.DecryptXMLFile(appPathImport_ + archivoImportado, appPathImport_ + FuncionesComunes.Replace(archivoImportado.ToUpper(), ".XML", ".PRO"), config.TopSecret);
                            string xmlText = File.ReadAllText(appPathImport_ + FuncionesComunes.Replace(archivoImportado.ToUpper(), ".XML", ".PRO"));
                            if (!archTransacHelper.ModificarContenidoArchivo(archTransacNumreg, xmlText, ref archTransacLog))
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                            }

                            XmlDocument xmldoc = new XmlDocument();
                            xmldoc.LoadXml(xmlText);

                            // These counters and strings are reset for each file. resultados2
                            // collects one line per item and later decides whether a reply is
                            // uploaded.
                            int insertados = 0;
                            int updates = 0;
                            int noActualiz = 0;
                            string resultados2 = "";
                            string errorAgregar = "";

                            // The prefix is tested against the name taken from the prefix
                            // position, after uppercasing.
                            if (archivoImportado.ToUpper().StartsWith("LISTAS_PRECIOS_"))
                            {
                                // Each child of the GUIDS element under DATOS is one promotion. An
                                // empty GUIDS element leaves the file untouched on the server.
                                XmlNode productosList = xmldoc.SelectSingleNode("//DATOS/GUIDS");
                                if (productosList.ChildNodes.Count > 0)
                                {
                                    // One object is reused for every item. All its fields,
                                    // including a new NUMERO, are assigned per item before
                                    // Agregar.
                                    NEGOCIACIONES negImport = new NEGOCIACIONES(ent);
                                    try
                                    {
                                        ent.DB.InicioTransaccion();

                                        foreach (XmlNode pedNode in productosList.ChildNodes)
                                        {
                                            negImport.AUTORI_ = FuncionesComunes.NNInt32(pedNode.SelectSingleNode("AUTORI").InnerText);
                                            negImport.CANTID_ = FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("CANTID").InnerText));
                                            negImport.CODART_ = pedNode.SelectSingleNode("COD_PRODUCTO").InnerText;
                                            negImport.COMISI_ = FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("COMISI").InnerText));
                                            negImport.ENVIAD_ = false;
                                            negImport.FECFIN_ = FuncionesComunes.NNDateTime(pedNode.SelectSingleNode("FECFIN").InnerText);
                                            negImport.FECINI_ = FuncionesComunes.NNDateTime(pedNode.SelectSingleNode("FECINI").InnerText);
                                            // The fixed hours cover each day from 00:00:01 to
                                            // 23:59:59, so the promotion runs for whole days from
                                            // FECINI to FECFIN.
                                            negImport.HORFIN_ = new TimeSpan(23, 59, 59);
                                            negImport.HORINI_ = new TimeSpan(0, 0, 1);
                                            // The next NUMERO is taken per item inside the open
                                            // transaction.
                                            negImport.NUMERO_ = ent.DB.Proximo("NEGOCIACIONES", "NUMERO");
                                            negImport.PRECIO_ = FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("PRECIO").InnerText));
                                            negImport.MAXBON_ = FuncionesComunes.NNDecimal(FuncionesComunes.Val(pedNode.SelectSingleNode("MAXBON").InnerText));
                                            // A failed insert is counted in noActualiz and
                                            // reported with its error, but it does not abort. The
                                            // successful items still commit.
                                            if (negImport.Agregar(true, ref errorAgregar))
                                            {
                                                insertados = insertados + 1;
                                                resultados2 = resultados2 + "Nuevo articulo en Promo, Codigo " + negImport.CODART_ + " Precio " + negImport.PRECIO_.ToString() + ", Comisi " + negImport.COMISI_.ToString() + ", Dto.Max " + negImport.MAXBON_.ToString() + ", desde " + negImport.FECINI_.ToString("dd/MM/yyyy") + " hasta " + negImport.FECFIN_.ToString("dd/MM/yyyy") + ", Cantidad " + negImport.CANTID_.ToString() + "\r\n";
                                            }
                                            else
                                            {
                                                noActualiz = noActualiz + 1;
                                                resultados2 = resultados2 + "Error en art promo, Codigo " + negImport.CODART_ + " Precio " + negImport.PRECIO_.ToString() + ", desde " + negImport.FECINI_.ToString("dd/MM/yyyy") + "\r\n" + errorAgregar + "\r\n";
                                            }
                                        }

                                        ent.DB.FinTransaccion();

                                        // The uppercased name has ".XML" replaced by "_RESP_" plus
                                        // the date as yyyyMMdd, "_" and the time as HHmm, followed
                                        // by ".XML". The file still ends in .XML, but the "_RESP_"
                                        // part keeps it out of later listings.
                                        string newName = archivoImportado.ToUpper().Replace(".XML", "_RESP_" + DateTime.Today.Year.ToString() + DateTime.Today.Month.ToString("00") + DateTime.Today.Day.ToString("00") + "_" + FuncionesComunes.Now().Hour.ToString("00") + FuncionesComunes.Now().Minute.ToString("00") + ".XML");

                                        config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado;
                                        ftpHelper.RenameFTP(newName, config.DatosFtp);

                                        // The summary header names the file, company, task, server
                                        // and database. The per-item lines follow it.
                                        string resultados = "Lista de promo " + archivoImportado + " de " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n"
                                            + "Insertados: " + insertados.ToString()
                                            + ",   No actualizados: " + updates.ToString() + "\r\n";

                                        if (!string.IsNullOrEmpty(resultados2))
                                        {
                                            resultados = resultados + ", Articulo: " + resultados2 + "\r\n";
                                        }
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, resultados, false);
                                        if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Realizado, resultados, ref archTransacLog))
                                        {
                                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                        }
                                        if (sendMail)
                                        {
                                            datosMail.Titulo = "Promocion articulo";
                                            datosMail.Cuerpo = resultados;
                                            bwHelper.EnviarMail(datosMail);
                                        }

                                        // The .RESP.XML reply with the per-item lines is uploaded
                                        // only when some item produced a line.
                                        if (!string.IsNullOrEmpty(resultados2))
                                        {
                                            string localfile = appPathImport_ + archivoImportado.ToUpper().Replace(".XML", ".RESP.XML");
                                            File.WriteAllText(localfile, DateTime.Today.Year.ToString() + DateTime.Today.Month.ToString("00") + DateTime.Today.Day.ToString("00") + "--" + FuncionesComunes.Now().Hour.ToString("00") + FuncionesComunes.Now().Minute.ToString("00") + "_" + resultados2);
                                            config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado.ToUpper().Replace(".XML", ".RESP.XML");
                                            ftpHelper.UploadFTP(localfile, config.DatosFtp);
                                        }
                                    }
                                    catch (Exception Exception)
                                    {
                                        // All promotions of the file are undone. The file is not
                                        // renamed, so it is listed and tried again on the next
                                        // run.
                                        ent.DB.RollbackTransaccion();
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error de act: " + Exception.Message + "\r\n", false);
                                        string cuerpoError = "Lista de promo " + archivoImportado + " de " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";

                                        if ((archTransacHelper != null) && archTransacNumreg != 0 && !archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, cuerpoError, ref archTransacLog))
                                        {
                                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                        }

                                        if (sendMail)
                                        {
                                            datosMail.Titulo = "Error en Promo Articulo " + archivoImportado;
                                            datosMail.Cuerpo = cuerpoError;
                                            bwHelper.EnviarMail(datosMail);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Characters 8–15 of the name are read as year, month and day, and
                                // this date becomes the validity date of every price row.
                                string fileDate = archivoImportado.Substring(8, 8);
                                string fileTime = archivoImportado.Substring(17, 12);
                                DateTime FechaCotiz = new DateTime(FuncionesComunes.NNInt32(FuncionesComunes.Left(fileDate, 4)), FuncionesComunes.NNInt32(FuncionesComunes.Mid(fileDate, 5, 2)), FuncionesComunes.NNInt32(FuncionesComunes.Right(fileDate, 2)));
                                DateTime HoraCotiz = new DateTime(FuncionesComunes.NNInt32(FuncionesComunes.Left(fileTime, 4)), FuncionesComunes.NNInt32(FuncionesComunes.Mid(fileTime, 5, 2)), FuncionesComunes.NNInt32(FuncionesComunes.Mid(fileTime, 7, 2)), FuncionesComunes.NNInt32(FuncionesComunes.Mid(fileTime, 9, 2)), FuncionesComunes.NNInt32(FuncionesComunes.Right(fileTime, 2)), 0);

                                // The children of the first element named config.XmlRoot are
                                // either a MESSAGE_ID, which is remembered for the reply and
                                // mails, or a LISTPRICE block. Other children are ignored.
                                XmlNode productosList = xmldoc.SelectSingleNode("//" + config.XmlRoot);
                                if (productosList.ChildNodes.Count > 0)
                                {
                                    LISTAPRECIOS lpreImport = new LISTAPRECIOS(ent);
                                    PRECIOS_X_LISTAPRE precioListaImport = new PRECIOS_X_LISTAPRE(ent);
                                    ARTICULOS articleHelper = new ARTICULOS(ent);
                                    string xmlMsgID = "";
                                    try
                                    {
                                        ent.DB.InicioTransaccion();

                                        decimal importe = 0;
                                        foreach (XmlNode node in productosList.ChildNodes)
                                        {
                                            if (node.Name == "MESSAGE_ID")
                                            {
                                                xmlMsgID = node.InnerText;
                                            }
                                            if (node.Name == "LISTPRICE")
                                            {
                                                // The list number is the reserved-line offset plus
                                                // PRICE_LIST. Example: LineasReservadas 100 and
                                                // PRICE_LIST 5 give list 105.
                                                lpreImport.NUMERO_ = FuncionesComunes.NNInt16(config.LineasReservadas + FuncionesComunes.NNInt16(node.SelectSingleNode("PRICE_LIST").InnerText));
                                                // An existing list only gets its name updated, cut
                                                // to 40 characters. A missing list is created with
                                                // the configured category, factor 1 and no due days.
                                                if (lpreImport.Validar())
                                                {
                                                    lpreImport.DESCRI_ = FuncionesComunes.Left(node.SelectSingleNode("NOMBRE").InnerText, 40);
                                                    lpreImport.Modificar();
                                                }
                                                else
                                                {
                                                    lpreImport.CATEGO_ = config.Catego;
                                                    lpreImport.DESCRI_ = FuncionesComunes.Left(node.SelectSingleNode("NOMBRE").InnerText, 40);
                                                    lpreImport.DIAVEN_ = 0;
                                                    lpreImport.FACSUB_ = false;
                                                    lpreImport.FACTOR_ = 1;
                                                    lpreImport.Agregar();
                                                }
                                                precioListaImport.LISTA_ = lpreImport.NUMERO_;
                                                decimal comisi = 0;
                                                decimal maxbon = 0;
                                                // Product children are read in document order.
                                                // MAXBON triggers the save, so each product's
                                                // COD_PRODUCTO, PRECIO and COMISI must come before
                                                // its MAXBON; any that are missing keep the previous
                                                // product's values.
                                                foreach (XmlNode subnode in node.SelectSingleNode("PROD_PRICES").ChildNodes)
                                                {
                                                    switch (subnode.Name)
                                                    {
                                                        case "COD_PRODUCTO":
                                                            articleHelper.CODIGO_ = subnode.InnerText;
                                                            if (articleHelper.Validar())
                                                            {
                                                                precioListaImport.CODART_ = subnode.InnerText;
                                                            }
                                                            else
                                                            {
                                                                // An unknown code is recorded as "Art inexist" and
                                                                // CODART_ is cleared.
                                                                precioListaImport.CODART_ = "";
                                                                resultados2 = resultados2 + "Art inexist " + subnode.InnerText + "\r\n";
                                                            }
                                                            break;
                                                        case "PRECIO":
                                                            importe = FuncionesComunes.NNDecimal(FuncionesComunes.Val(subnode.InnerText));
                                                            break;
                                                        case "COMISI":
                                                            comisi = FuncionesComunes.NNDecimal(FuncionesComunes.Val(subnode.InnerText));
                                                            break;
                                                        case "MAXBON":
                                                            maxbon = FuncionesComunes.NNDecimal(FuncionesComunes.Val(subnode.InnerText));
                                                            precioListaImport.FECVIG_ = FechaCotiz;
                                                            // Only articles whose type equals config.NoCon get a
                                                            // price row. Other articles are passed over
                                                            // silently.
                                                            if (articleHelper.TIPPRO_ == config.NoCon)
                                                            {
                                                                // An existing row is modified only when price,
                                                                // commission or maximum discount differs. A failed
                                                                // modification is neither counted nor reported.
                                                                if (precioListaImport.Validar())
                                                                {
                                                                    if ((precioListaImport.PRECIO_ != importe) || (precioListaImport.COMISI_ != comisi) || (precioListaImport.MAXBON_ != maxbon))
                                                                    {
                                                                        precioListaImport.PRECIO_ = importe;
                                                                        precioListaImport.COMISI_ = comisi;
                                                                        precioListaImport.MAXBON_ = maxbon;
                                                                        if (precioListaImport.Modificar())
                                                                        {
                                                                            updates = updates + 1;
                                                                            resultados2 = resultados2 + "Act articulo, Codigo " + precioListaImport.CODART_ + " en " + lpreImport.DESCRI_ + " Precio importe " + precioListaImport.PRECIO_.ToString() + ", Comisi " + precioListaImport.COMISI_.ToString() + ", Dto.Max " + precioListaImport.MAXBON_.ToString() + ", desde " + FechaCotiz.ToString("dd/MM/yyyy") + "\r\n";
                                                                        }
                                                                    }
                                                                }
                                                                else
                                                                {
                                                                    // A missing row is inserted with the three values. A
                                                                    // failure is counted in noActualiz, and its error
                                                                    // text is added to the reply.
                                                                    precioListaImport.PRECIO_ = importe;
                                                                    precioListaImport.COMISI_ = comisi;
                                                                    precioListaImport.MAXBON_ = maxbon;
                                                                    if (precioListaImport.Agregar(true, ref errorAgregar))
                                                                    {
                                                                        insertados = insertados + 1;
                                                                        resultados2 = resultados2 + "Nuevo articulo, Codigo " + precioListaImport.CODART_ + " en " + lpreImport.DESCRI_ + " Precio importe " + precioListaImport.PRECIO_.ToString() + ", Comisi " + precioListaImport.COMISI_.ToString() + ", Dto.Max " + precioListaImport.MAXBON_.ToString() + ", desde " + FechaCotiz.ToString("dd/MM/yyyy") + "\r\n";
                                                                    }
                                                                    else
                                                                    {
                                                                        noActualiz = noActualiz + 1;
                                                                        resultados2 = resultados2 + "Error en art, Codigo " + precioListaImport.CODART_ + " en " + lpreImport.DESCRI_ + " Precio importe " + precioListaImport.PRECIO_.ToString() + ", desde " + FechaCotiz.ToString("dd/MM/yyyy") + "\r\n" + errorAgregar + "\r\n";
                                                                    }
                                                                }
                                                            }
                                                            break;
                                                    }
                                                }
                                            }
                                        }

                                        ent.DB.FinTransaccion();

                                        // After the commit the file is renamed with its uppercased
                                        // name and .XML replaced by .PRO, so it is not listed
                                        // again.
                                        string newName = archivoImportado.ToUpper().Replace(".XML", ".PRO");
                                        config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado;
                                        ftpHelper.RenameFTP(newName, config.DatosFtp);

                                        string resultados = "Lista " + archivoImportado + " de " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n"
                                            + "Insertados: " + insertados.ToString()
                                            + ",   No actualizados: " + updates.ToString() + "\r\n";

                                        // With no item lines, the reply and log still say "Sin
                                        // novedades".
                                        if (string.IsNullOrEmpty(resultados2))
                                        {
                                            resultados2 = "Sin novedades";
                                        }
                                        if (!string.IsNullOrEmpty(resultados2))
                                        {
                                            resultados = resultados + ", Articulo: " + resultados2 + "\r\n";
                                            string localfile = appPathImport_ + archivoImportado.ToUpper().Replace(".XML", ".RESP.XML");
                                            // The reply carries the timestamp, the message id from
                                            // the file and the item lines.
                                            File.WriteAllText(localfile, DateTime.Today.Year.ToString() + DateTime.Today.Month.ToString("00") + DateTime.Today.Day.ToString("00") + "--" + FuncionesComunes.Now().Hour.ToString("00") + FuncionesComunes.Now().Minute.ToString("00") + "--" + xmlMsgID + "_" + resultados2);
                                            config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado.ToUpper().Replace(".XML", ".RESP.XML");
                                            ftpHelper.UploadFTP(localfile, config.DatosFtp);
                                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, resultados, false);
                                        }
                                        if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Realizado, resultados, ref archTransacLog))
                                        {
                                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                        }
                                        if (sendMail)
                                        {
                                            datosMail.Titulo = "Listas de precios " + xmlMsgID;
                                            datosMail.Cuerpo = resultados;
                                            bwHelper.EnviarMail(datosMail);
                                        }

                                        // The second mail has the message id as title and the
                                        // configured prefix plus the id as body.
                                        if (sendMailGuid && !string.IsNullOrEmpty(resultados2))
                                        {
                                            datosMailGUID.Titulo = xmlMsgID;
                                            datosMailGUID.Cuerpo = datosMailGUID.Prefijo + xmlMsgID;
                                            bwHelper.EnviarMail(datosMailGUID);
                                        }
                                    }
                                    catch (Exception Exception)
                                    {
                                        // All list and price writes of the file are undone. The
                                        // file is then renamed .PRX, so it leaves the .XML listing
                                        // instead of being retried.
                                        ent.DB.RollbackTransaccion();
                                        string localfileErr = "Rev carga lista: " + Comunes.FuncionesComunes.ObtenerStackExcepcion(Exception);
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, localfileErr + "\r\n", false);

                                        if ((archTransacHelper != null) && archTransacNumreg != 0 && !archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, localfileErr, ref archTransacLog))
                                        {
                                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                        }

                                        string movtoFTP = archivoImportado.ToUpper().Replace(".XML", ".PRX");
                                        config.DatosFtp.Url = config.DatosFtp.UrlInicial + archivoImportado;
                                        ftpHelper.RenameFTP(movtoFTP, config.DatosFtp);

                                        // The error mail is sent only when item lines were
                                        // collected before the failure.
                                        if (sendMail && !string.IsNullOrEmpty(resultados2))
                                        {
                                            datosMail.Titulo = "Error en listas " + archivoImportado;
                                            datosMail.Cuerpo = "Lista " + archivoImportado + " de " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                                            bwHelper.EnviarMail(datosMail);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                return;
            }
            catch (Exception Exception)
            {
                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error: " + Exception.Message + "\r\n", false);
            }
            finally
            {
                ent.DesConectar();
            }
        }

        #endregion

        #region Importacion - Otras Interfaces
        /// <summary>
        /// Imports sales previews from ".PPE" files. The last eight characters of each file name
        /// give a voucher number, and the same digits are also read as the voucher date. For every
        /// document row that the query returns for that number, an "R" voucher is built from the
        /// file's '|'-delimited lines whose record id matches. Vouchers that already exist are
        /// skipped, and the rest are saved through the comprobante object.
        /// </summary>
        public void ImportarVentas_DraleLia(SylaVel.ModelObjects.ConfigImport config, SylaVel.ModelObjects.DatosMail datosMail = null)
        {
            bool sendMail = datosMail != null && !string.IsNullOrEmpty(datosMail.Destinatario) && !Debugger.IsAttached;
            string archTransacLog = "";

            try
            {
                ent.Conectar();
                ent.Empresa.NUMERO_ = 1;
                ent.Empresa.Validar();

                archTransacHelper = new SylaVel.BEArchivosTransacc(ent);

                if (config.Deposi == 0)
                {
                    config.Deposi = (short)ent.DB.GetNumber("SELECT MIN(NUMERO) FROM DEPOSITOS");
                }
                if (config.Respon == 0)
                {
                    config.Respon = (short)ent.DB.GetNumber("SELECT MIN(NUMERO) FROM USUARIOS");
                }
                // The user is set on the environment itself, and an invalid user throws. Here,
                // unlike the other imports, that ends the whole run.
                ent.Usuario.NUMERO_ = config.Respon;
                if (!ent.Usuario.Validar())
                {
                    throw new Exception("Error usuario " + config.Respon.ToString());
                }

                BE_Comprobantes.BEComproNoCon comprobante = new BE_Comprobantes.BEComproNoCon(ent);

                string lstFiles = ftpHelper.ListarFtp(config.DatosFtp, true);

                // Splitting on both '\r' and '\n' leaves empty entries. They are dropped by the
                // .PPE extension test below.
                string[] files = lstFiles.Split("\r\n".ToCharArray());
                foreach (var item in files)
                {
                    int comproAfip = 0;
                    // The uppercased name is used locally and in the record, while the FTP Url is
                    // built from the original listing entry.
                    string archivoImportado = item.ToUpper();
                    if (archivoImportado.EndsWith(".PPE"))
                    {
                        // The last eight characters of the name without its extension must be a
                        // positive number. Example: "X_12345678.PPE" gives "12345678".
                        string afipNumero = FuncionesComunes.Right(Path.GetFileNameWithoutExtension(archivoImportado), 8);
                        if (FuncionesComunes.Val(afipNumero) <= 0)
                        {
                            continue;
                        }

                        config.DatosFtp.Url = config.DatosFtp.UrlInicial + item;
                        int archTransacNumreg = archTransacHelper.CrearArchivo(archivoImportado, Comunes.FuncionesComunes.ETiposArchivoTransac.PreviaVenta, tareaActual_, config, null, ref archTransacLog);
                        if (!string.IsNullOrEmpty(archTransacLog))
                        {
                            Comunes.FuncionesComunes.WriteServiceLog(archivoImportado, archTransacLog + "\r\n", false);
                        }

                        ftpHelper.DownloadFTP(appPathImport_ + archivoImportado, config.DatosFtp, ref archTransacLog);
                        if (!string.IsNullOrEmpty(archTransacLog) && !archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Pend, archTransacLog, ref archTransacLog))
                        {
                            Comunes.FuncionesComunes.WriteServiceLog(archivoImportado, archTransacLog + "\r\n", false);
                        }

                        try
                        {

                            int insertados = 0;
                            int comproRepetidos = 0;
                            // The query takes the number from the file name as its only parameter.
                            // Each row returned is one document to build and save.
                            string Sql = "SELECT DInt_DocumentoID, DChr_NombreCliente, DInt_DocumentoIdentidadID, TINT_TipoDocumentoIdentidadID, DInt_ListaPrecioID FROM globalweb_golden.v_documentos where DInt_DocumentoAfipID = 2 and NroCbte = @1 and CUIT <> 0";
                            ent.DB.ClearAllParameters();
                            ent.DB.AddParameter<int>("@1", FuncionesComunes.NNInt32(afipNumero), null);
                            foreach (DataRow dr in ent.Query(Sql).Rows)
                            {
                                string docId = FuncionesComunes.NNString(dr["DInt_DocumentoID"]);
                                string cliDesc = FuncionesComunes.NNString(dr["DChr_NombreCliente"]);
                                int docIdentId = FuncionesComunes.NNInt32(dr["DInt_DocumentoIdentidadID"]);
                                int cliTipo = FuncionesComunes.NNInt32(dr["TINT_TipoDocumentoIdentidadID"]);
                                // The price list id is read but not used.
                                int listaPrecio = FuncionesComunes.NNInt32(dr["DInt_ListaPrecioID"]); //No utilitzado por ahora

                                // The same comprobante object is reset for each document row
                                // before the header values are set.
                                comprobante.Resetear();
                                comprobante.Codigo = config.Compro;
                                comprobante.Numero = FuncionesComunes.NNInt32(afipNumero);
                                comprobante.PtoVta = config.Boca;
                                comprobante.Letra = "R";
                                comprobante.NroCuenta = 0;
                                comprobante.Cab.DEPOSI_ = config.Deposi;
                                comprobante.Cab.DEPORI_ = config.Deposi;
                                // The same eight digits are read as year, month and day. Digits
                                // that do not form a valid date throw, and the per-file catch
                                // marks the record Error.
                                comprobante.Cab.FECHA_ = new DateTime(FuncionesComunes.NNInt32(FuncionesComunes.Left(afipNumero, 4)), FuncionesComunes.NNInt32(FuncionesComunes.Mid(afipNumero, 5, 2)), FuncionesComunes.NNInt32(FuncionesComunes.Right(afipNumero, 2)));

                                // A voucher with the same code, point of sale and number is
                                // skipped and logged.
                                if (!comprobante.YaExiste())
                                {
                                    using (TextFieldParser csvReader = new TextFieldParser(FuncionesComunes.PUBLIC_PATH + @"GOLDEN\" + FuncionesComunes.SB + archivoImportado))
                                    {
                                        csvReader.TextFieldType = FieldType.Delimited;
                                        csvReader.SetDelimiters(new string[] { "|" });

                                        string[] colFields = null;
                                        while (!csvReader.EndOfData)
                                        {
                                            string[] fieldData = csvReader.ReadFields();
                                            // The header row, whose first field is "IdFilaXml", is
                                            // skipped.
                                            if (fieldData[0] != "IdFilaXml")            //Primara lnea del row
                                            {
                                                string recordId = fieldData[1];
                                                // Only lines whose record id equals the document id,
                                                // ignoring case and surrounding spaces, belong to
                                                // this voucher. One file can therefore hold several
                                                // documents.
                                                if (recordId.ToUpper().Trim() == docId.ToUpper().Trim())
                                                {
                                                    string codArt = fieldData[2];
                                                    string desArt = fieldData[3];
                                                    // Column 4 is a price factor turned into a
                                                    // percentage. Example: 0.9 gives (0.9 − 1) × 100 =
                                                    // −10, and 1.05 gives 5.
                                                    decimal descu = (FuncionesComunes.NNDecimal(FuncionesComunes.Val(fieldData[4].Replace(".", ","))) - 1) * 100;
                                                    decimal cantxPres = FuncionesComunes.NNDecimal(FuncionesComunes.Val(fieldData[5].Replace(".", ",")));
                                                    decimal preUnd;
                                                    preUnd = 0;
                                                    // The unit price is the column-6 amount divided by
                                                    // the quantity, or 0 when the quantity is 0.
                                                    // Example: 120 for 4 units gives 30.
                                                    if (cantxPres != 0)
                                                    {
                                                        preUnd = FuncionesComunes.NNDecimal(FuncionesComunes.Val(fieldData[6].Replace(".", ","))) / cantxPres;
                                                    }
                                                    string NrodPedido = fieldData[7];

                                                    comprobante.StockHelper.Art.CODIGO_ = codArt;
                                                    if (comprobante.StockHelper.Art.Validar())
                                                    {
                                                        // The price passed is the unit price with the
                                                        // percentage applied. Example: 30 with −10 gives 27.
                                                        // The last argument joins the base file name, order
                                                        // number and record id with underscores.
                                                        comprobante.AddArt(codArt, cantxPres, preUnd * (1 + (descu / 100)), descu, 0, Path.GetFileNameWithoutExtension(archivoImportado) + "_" + NrodPedido + "_" + recordId);
                                                    }
                                                    else
                                                    {
                                                        // An unknown article drops only that line. The other
                                                        // lines of the same document are still added and
                                                        // saved below.
                                                        string mensaje = "No se puede utilizar el artculo " + codArt + ". Es inexistente. No se carga el comprobante Doc N " + FuncionesComunes.NNString(recordId) + " x el archivo " + archivoImportado;

                                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, mensaje, false);

                                                        if (sendMail)
                                                        {
                                                            datosMail.Titulo = "Error al importar, artculo inexistente " + archivoImportado;
                                                            datosMail.Cuerpo = mensaje + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                                                            bwHelper.EnviarMail(datosMail);
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    string resultado = "";
                                    // A voucher is saved only when at least one line was added.
                                    // Grabar returns 0 on success.
                                    if (comprobante.DtDet(0, false, null).Rows.Count > 0)
                                    {
                                        if (comprobante.Grabar(ref resultado) == 0)
                                        {
                                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Insertado doc de " + comprobante.Codigo + " de archivo " + archivoImportado + "\r\n" + resultado + "\r\n", false);
                                            insertados = insertados + 1;
                                            if (sendMail)
                                            {
                                                datosMail.Titulo = "Insertado doc de " + archivoImportado;
                                                datosMail.Cuerpo = "Insertado doc de " + comprobante.Codigo + " de archivo " + archivoImportado + "\r\n" + resultado + "\r\nEmpresa: " + ent.Empresa.NOMBRE_ + "\r\nTarea " + tareaActual_ + " Servidor " + ent.Server + " Base " + ent.Base + "\r\n";
                                                bwHelper.EnviarMail(datosMail);
                                            }
                                        }
                                        else
                                        {
                                            // Any nonzero Grabar result is counted in
                                            // comproRepetidos.
                                            comproRepetidos = comproRepetidos + 1;
                                        }
                                    }
                                    else
                                    {
                                        Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "No existen datos en la previa de " + afipNumero + " de archivo " + archivoImportado + "\r\n", false);
                                    }
                                }
                                else
                                {
                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Doc de " + archivoImportado + " ya existe " + comprobante.Codigo + " " + comprobante.PtoVta + " " + comprobante.Numero + "\r\n", false);
                                }

                            }
                            string mensajeLog = "";
                            // The file is renamed .PRO and marked Realizado only when nothing was
                            // inserted and at least one save returned nonzero. In every other case
                            // the record is marked Error and the file keeps its name.
                            if ((insertados == 0) && (comproRepetidos > 0))
                            {
                                config.DatosFtp.Url = config.DatosFtp.UrlInicial + item;
                                ftpHelper.RenameFTP(archivoImportado.ToUpper().Replace(".PPE", ".PRO"), config.DatosFtp);

                                mensajeLog = "Se cargaron " + comproRepetidos.ToString() + " de archivo " + archivoImportado;
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, mensajeLog + "\r\n", false);
                                if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Realizado, mensajeLog, ref archTransacLog))
                                {
                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                }
                            }
                            else
                            {
                                mensajeLog = "Comprobantes no entrados " + insertados.ToString() + " de archivo " + archivoImportado;
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, mensajeLog + "\r\n", false);
                                if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, mensajeLog, ref archTransacLog))
                                {
                                    Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                                }
                            }
                            comproRepetidos = 0;
                            insertados = 0;
                        }
                        catch (Exception Exception)
                        {
                            // Any error in this file is logged and recorded as Error. The file is
                            // not renamed, and the loop continues with the next file.
                            string mensajeLog = "Error al cargar comprobante " + comprobante.Codigo + " de " + archivoImportado + ": " + Exception.Message + "\r\n";
                            Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, mensajeLog + "\r\n", false);
                            if (!archTransacHelper.CrearLogArchivo(archTransacNumreg, Comunes.FuncionesComunes.EEstadosArchivoTransac.Error, mensajeLog, ref archTransacLog))
                            {
                                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, archTransacLog + "\r\n", false);
                            }
                        }
                    }
                }


                return;
            }
            catch (Exception Exception)
            {
                // Errors outside the per-file try, such as the user check or the listing, end the
                // run here.
                Comunes.FuncionesComunes.WriteServiceLog(archLogImport_, "Error: " + Exception.Message + "\r\n", false);
                return;
            }
            finally
            {
                ent.DesConectar();
            }
        }

        /// <summary>
        /// Resolves the deposit and user defaults, validates the user on the environment, and hands
        /// the order import to the comprobante's async method unless Tipo is "BE_ARTICULO". The
        /// await runs inside the try, so the finally block disconnects only after the delegated
        /// import has finished or thrown.
        /// </summary>
        public async Task ImportarPedidos_eForest(SylaVel.ModelObjects.ConfigImport config, SylaVel.ModelObjects.DatosMail datosMail = null, String Tipo = "BE_PEDIDOS")
        {
            try
            {
                ent.Conectar();
                ent.Empresa.NUMERO_ = 1;
                ent.Empresa.Validar();

                if (config.Deposi == 0)
                {
                    config.Deposi = (short)ent.DB.GetNumber("SELECT MIN(NUMERO) FROM DEPOSITOS");
                }
                if (config.Respon == 0)
                {
                    // Unlike the other imports, a user of 0 is replaced by the highest user number
                    // here, not the lowest.
                    config.Respon = FuncionesComunes.NNInt16(ent.DB.GetNumber("SELECT MAX(NUMERO) FROM USUARIOS"));
                }
                ent.Usuario.NUMERO_ = config.Respon;
                if (!ent.Usuario.Validar())
                {
                    throw new Exception("Error usuario " + config.Respon.ToString());
                }

                BE_Comprobantes.BEComproNoCon oComprobante = new BE_Comprobantes.BEComproNoCon(ent);
                // With Tipo "BE_ARTICULO" nothing is imported; the method only connects, validates
                // and disconnects.
                if (Tipo != "BE_ARTICULO")
                {
                    // This object receives the config, mail settings, log path, task name and
                    // import folder, and does the rest of the work.
                    await oComprobante.ImportarPedidosAPIDigitalmaAsync(config, datosMail, archLogImport_, tareaActual_, appPathImport_);
                }
                return;
            }
            catch (Exception ex)
            {
                // The error line includes the task name, which the other imports leave out of
                // their catch-all message.
                FuncionesComunes.WriteServiceLog(archLogImport_, "Error: " + tareaActual_ + " "+ ex.Message + "\r\n", false);
                return;
            }
            finally
            {
                ent.DesConectar();
            }
        }
        #endregion Importacion - Otras Interfaces
    }
}
