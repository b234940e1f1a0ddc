/*
 * Imports voucher data from XML files fetched over FTP with TLS, and exports report XML back to
 * the server. BuscarXMLSQuavivanZENRIVEX lists the .zip names in the remote folder for an import
 * type and dates each one from its name. DescargarXMLsDesdeFTP downloads the listed files to the
 * local folder and fills dtArchivosAImp with their paths. ProcesarXMLTransfer then reads each path
 * as XML and either saves one voucher per Cabecera node or writes a tab-separated text file from
 * XMLDocumento nodes. ExportarInforme builds Rendiciones or Recibos XML from a DataTable and saves
 * it locally or uploads it. Methods report through the shared fields CantidadOK, cantidadMal and
 * stErrores instead of throwing, and every FTP call takes its host, user, password and folders
 * from ObtenerCredenciales.
 */
using System;
using System.IO;
using System.Net;
using System.Xml;
using System.Data;
using Comunes;
using SylaVel;
using System.Text.RegularExpressions;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Collections.Generic;

namespace BE_Comprobantes
{
    /// <summary>
    /// The public methods catch their exceptions and store the message, so a caller checks
    /// stErrores and the counters after each call rather than wrapping it in a try.
    /// </summary>
    public class BEIntegracionesZENRIVEX
    {
        public Entorno EN;

        /// <summary>
        /// Successful items in the last call. ProcesarXMLTransfer, ExportarInforme and
        /// SubirInformeAFTP reset it to zero when they start.
        /// </summary>
        public int CantidadOK;
        /// <summary>
        /// Failed items in the last ProcesarXMLTransfer call; only that method changes it.
        /// </summary>
        public int cantidadMal;
        /// <summary>
        /// ProcesarXMLTransfer appends newline-separated "file. message" entries, while the FTP,
        /// export and query methods overwrite it with a single message.
        /// </summary>
        public string stErrores;

        /// <summary>
        /// Set by DescargarXMLsDesdeFTP to the path of the file being downloaded. ExportarInforme
        /// declares a local variable with the same name, so it never changes this field.
        /// </summary>
        public string localFilePath;
        /// <summary>
        /// Rebuilt on each download with a single column of local paths, in the order of the input
        /// table. That layout matches ProcesarXMLTransfer, which reads each path from column 0.
        /// </summary>
        public DataTable dtArchivosAImp;

        /// <summary>
        /// Result of the last GrabarComprobanteDesdeTRF call: null means the voucher was saved, any
        /// other value is its error text. ProcesarXMLTransfer reads it right after each call.
        /// </summary>
        private string stError;


        public BEIntegracionesZENRIVEX(Entorno en)
        {
            EN = en;
        }

        /// <summary>
        /// Each file is read fully into memory, parsed, and then deleted before its nodes are
        /// handled. The whole loop sits in one try, so an exception on any file records one error
        /// tagged with that file's name and stops the remaining rows. Example: three rows where the
        /// second file is not valid XML gives the first file's counts, one error for the second
        /// file, and a third file that is never read.
        /// </summary>
        public void ProcesarXMLTransfer(DataTable dtArchivosAImp, string tipoImportacion)
        {

            stErrores = "";
            CantidadOK = 0;
            cantidadMal = 0;

            // Declared outside the loop so the catch block can tag its message with the file that
            // was being handled when the exception occurred.
            string nombreArchivoZip = "";

            try
            {
                foreach (DataRow row in dtArchivosAImp.Rows)
                {
                    // Column 0 must hold a full local path as a string; any other value makes the
                    // cast throw and ends the batch through the catch.
                    string filePath = (string)row[0];

                    // Obtener el nombre del archivo actual(con extensión)
                    nombreArchivoZip = Path.GetFileName(filePath);

                    // Leer el archivo XML
                    string xmlContent = System.IO.File.ReadAllText(filePath);
                    XmlDocument doc = new XmlDocument();
                    // With no resolver set, LoadXml does not fetch external DTDs or entities that
                    // the file references.
                    doc.XmlResolver = null;
                    doc.LoadXml(xmlContent);

                    // Eliminar el archivo para que se procese una sola vez
                    System.IO.File.Delete(filePath);

                    // With any other import type the file is still loaded and deleted, but nothing
                    // is counted.
                    if (tipoImportacion == "APWCOM_TRF")
                    {
                        // Procesar cada nodo Cabecera dentro del XML
                        foreach (XmlNode nod in doc.SelectNodes("//BulkApplyTransfer/Xmls/Xml/Cabecera"))
                        {
                            // Each Cabecera is saved on its own, and the counters move once per
                            // node, not once per file. For example, a file with two Cabecera nodes
                            // where one repeats an existing voucher adds 1 to CantidadOK and 1 to
                            // cantidadMal.
                            GrabarComprobanteDesdeTRF(nod);

                            if (stError != null)
                            {
                                stErrores += "\n" + nombreArchivoZip + ". " + stError;
                                cantidadMal += 1;
                            }
                            else
                            {
                                CantidadOK += 1;
                            }
                        }
                    }
                    else if (tipoImportacion == "APWCOM_IMP_XML_NODOS")
                    {
                        // The text file takes the XML file's name with a .txt extension in the
                        // same folder; StreamWriter overwrites any existing file with that name.
                        string txtPath = Path.ChangeExtension(filePath, ".txt");

                        // The using block closes the writer before the File.Delete that follows
                        // it, so the delete does not hit a file that is still open.
                        using (StreamWriter txtFile = new StreamWriter(txtPath))
                        {

                            // Escribir encabezado del archivo de texto
                            txtFile.WriteLine("CODIGOART\t CANTIDAD\t PRECIO\t IVA\t FECHA\t LISTAORIG\t PUERTA\t CUENTA\t CENCOS\t NROORDCOMP\t COBRO\t EFECTIVO\t COMISIONBCO\t CHEQUES\t COUPONS\t DESENG\t ORDEN\t PORDTO_1\t A_DEVOLVER\t CUOTAS\t PORDTO_2\t PORDTO_3\t PORDTO_4\t PORDTO_5\t PORDTO_6\t PORDTO_7\t NC_FLETE_GRAV\t NC_FLETE_IVA\t NC_FLETE_EXEN\t ADELANTO_EMP1\t ADELANTO_EMP2\t ADELANTO_EMP3");

                            // Procesar cada nodo XMLDocumento desde el archivo XML
                            foreach (XmlNode nod in doc.SelectNodes("//XMLDocumento"))
                            {
                                // Header values are read once per XMLDocumento and repeated on
                                // each of its detail lines. A missing element gives null, which
                                // concatenates as an empty string, so every row keeps the same
                                // number of tabs.
                                string guid = nod.SelectSingleNode("GUID")?.InnerText;
                                string organization_guid = nod.SelectSingleNode("Organization_GUID")?.InnerText;
                                string partner_document_guid = nod.SelectSingleNode("Partner_Document_GUID")?.InnerText;
                                string socio = nod.SelectSingleNode("Partner_Doc_Store/Socio")?.InnerText;
                                string numero = nod.SelectSingleNode("Partner_Doc_Store/Numero")?.InnerText;
                                string importe_total = nod.SelectSingleNode("Partner_Doc_Store/Importe_Total")?.InnerText;
                                string pagado_acumulado = nod.SelectSingleNode("Partner_Doc_Store/Pagado_Acumulado")?.InnerText;
                                string pendiente = nod.SelectSingleNode("Partner_Doc_Store/Pendiente")?.InnerText;
                                string orden = nod.SelectSingleNode("CabeceraExtra/Orden")?.InnerText;
                                string porDto1 = nod.SelectSingleNode("CabeceraExtra/PorDto1")?.InnerText;
                                string aDevolver = nod.SelectSingleNode("CabeceraExtra/ADevolver")?.InnerText;
                                string cuotas = nod.SelectSingleNode("CabeceraExtra/Cuotas")?.InnerText;

                                // Each DetDocumento produces one text row: the twelve header
                                // values first, then seventeen detail values, 29 tab-separated
                                // values in all.
                                foreach (XmlNode art in nod.SelectNodes("DetDocumento"))
                                {
                                    // These child element names contain a dot followed by digits.
                                    // XPath accepts such names as plain element tests and matches
                                    // them literally.
                                    string codigo_art = art.SelectSingleNode("ERPID_Ext.5923")?.InnerText;
                                    string cantidad = art.SelectSingleNode("CantidadUnidadMedida")?.InnerText;
                                    string precio = art.SelectSingleNode("PrecioUnidadMedidaNeto")?.InnerText;
                                    string iva = art.SelectSingleNode("ERPID_Ext.5924")?.InnerText;
                                    string fechaRetira = art.SelectSingleNode("ERPID_Ext.5925")?.InnerText;
                                    string listaPrecio = art.SelectSingleNode("ERPID_Ext.5926")?.InnerText;
                                    string puerta = art.SelectSingleNode("ERPID_Ext.5927")?.InnerText;
                                    string cuenta = art.SelectSingleNode("ERPID_Ext.5928")?.InnerText;
                                    string cencos = art.SelectSingleNode("ERPID_Ext.5929")?.InnerText;
                                    string nroordcomp = art.SelectSingleNode("ERPID_Ext.5930")?.InnerText;
                                    string cobro = art.SelectSingleNode("ERPID_Ext.5931")?.InnerText;
                                    string efectivo = art.SelectSingleNode("ERPID_Ext.5932")?.InnerText;
                                    string comisbco = art.SelectSingleNode("ERPID_Ext.5933")?.InnerText;
                                    string cheques = art.SelectSingleNode("ERPID_Ext.5934")?.InnerText;
                                    string coupons = art.SelectSingleNode("ERPID_Ext.5935")?.InnerText;
                                    string desenge = art.SelectSingleNode("ERPID_Ext.5936")?.InnerText;
                                    string orden_det = art.SelectSingleNode("ERPID_Ext.5937")?.InnerText;

                                    // Escribir datos en el archivo TXT
                                    txtFile.WriteLine(guid + '\t' + organization_guid + '\t' + partner_document_guid + '\t' + socio + '\t' + numero + '\t' + importe_total + '\t' + pagado_acumulado + '\t' + pendiente + '\t' + orden + '\t' + porDto1 + '\t' + aDevolver + '\t' + cuotas + '\t' + codigo_art + '\t' + cantidad + '\t' + precio + '\t' + iva + '\t' + fechaRetira + '\t' + listaPrecio + '\t' + puerta + '\t' + cuenta + '\t' + cencos + '\t' + nroordcomp + '\t' + cobro + '\t' + efectivo + '\t' + comisbco + '\t' + cheques + '\t' + coupons + '\t' + desenge + '\t' + orden_det);
                                }
                            }
                        }
                        //Eliminar el archivo de texto
                        System.IO.File.Delete(txtPath);

                        // In this branch the counters move once per file, not once per node as in
                        // the transfer branch.
                        if (stError != null)
                        {
                            stErrores += "\n" + nombreArchivoZip + ". " + stError;
                            cantidadMal += 1;
                        }
                        else
                        {
                            CantidadOK += 1;
                        }

                    }

                }
            }
            catch (Exception e)
            {
                // Because the catch sits outside the loop, one failure counts once and ends the
                // batch, while the counts already added for earlier files stay.
                stErrores += "\n" + nombreArchivoZip + ". " + e.Message;
                cantidadMal += 1;
            }

        }


        /// <summary>
        /// Builds one sales voucher from a Cabecera node and the Transfer_Line elements under the
        /// same parent, then saves it with Grabar. The result goes to stError instead of a return
        /// value or an exception, and exception text is stored there too. The steps run in this
        /// order: account and header fields, the duplicate check, the article lines, then the save.
        /// A node that is missing Doc_Hdr_Access_Key, ERP_Reg_No, Process_Date, Part_Code or Qty
        /// throws when its InnerText is read, and the catch stores that message.
        /// </summary>
        private void GrabarComprobanteDesdeTRF(XmlNode nod)
        {
            stError = null;

            try
            {
                // If this Setear call returns false, the message is stored but the method keeps
                // going. The message stays unless a later step replaces it, so the node is counted
                // as failed even when the save succeeds.
                if (!EN.PH.Setear("COMPROBANTES_IMPORTACION_PORTALFDC"))
                {
                    stError = "No se pudieron obtener los parametros del comprobante";
                }

                // Fallback article code for lines whose Part_Code does not map to a valid article.
                string codigoArticuloDefault = EN.PH.TEXTO2_;

                BEComproNoCon comp = new BEComproNoCon(EN);

                // Doc_Hdr_Access_Key is matched against CUENTAS.CODIGO to get the account NUMERO,
                // which is used as the voucher account and in the duplicate check.
                EN.AddParameter("@NRORSE", FuncionesComunes.NNString(nod.SelectSingleNode("Doc_Hdr_Access_Key").InnerText));

                int Nrocuenta = EN.DB.GetNumber("SELECT NUMERO FROM CUENTAS WHERE CODIGO = @NRORSE");

                comp.NroCuenta = FuncionesComunes.NNInt32(Nrocuenta);

                // Voucher code, point of sale and letter all come from the parameter fields read
                // after the Setear call above.
                comp.Codigo = EN.PH.TEXTO1_;

                comp.PtoVta = (short)EN.PH.NUMER1_;//Numero default

                comp.Letra = EN.PH.MEMO1_;

                comp.LisPre.NUMERO_ = 1;// lista default

                bool primeraVez = true;

                // ERP_Reg_No becomes NRODES. It is also the key for the duplicate check and the
                // first part of OBSERV_.
                comp.Cab.NRODES_ = FuncionesComunes.NNString(nod.SelectSingleNode("ERP_Reg_No").InnerText);

                comp.Cab.FECHA_ = FuncionesComunes.NNDate(nod.SelectSingleNode("Process_Date").InnerText);

                // The due date is always thirty days after the process date.
                comp.Cab.FECVEN_ = comp.Cab.FECHA_.AddDays(30);

                comp.Cab.MONEDA_ = comp.MonedaXDefecto;

                comp.Cab.LISPRE_ = 1;

                comp.Cab.DEPOSI_ = 1;

                // These three parameters feed the duplicate query below, so they are added before
                // it runs.
                EN.AddParameter("@NRODES", comp.Cab.NRODES_); //NroDoc

                EN.AddParameter("@NROCUENTA", Nrocuenta);

                EN.AddParameter("@FECHA", comp.Cab.FECHA_);

                // A voucher counts as a duplicate when it has the same NRODES, account and date.
                // The check records an error and skips the save.
                int existe = EN.DB.GetNumber("SELECT COUNT(*) FROM CABE_VTA WHERE NRODES = @NRODES AND NROCUENTA = @NROCUENTA AND FECHA = @FECHA");

                if (existe != 0)
                {
                    stError = "El comprobante " + comp.Cab.NRODES_ + " ya existe";
                    return;
                }

                // Clears detail table 0 of the new voucher object so the AddArt calls below start
                // from an empty list.
                comp.DtDet(0, false).Rows.Clear(); //borro los articulos si hay

                // The search starts at the Xml node that holds this Cabecera, so only the
                // Transfer_Line elements of this transfer are added to this voucher.
                foreach (XmlNode node in nod.ParentNode.SelectNodes(".//Transfer_Line"))
                {
                    // Part_Code is looked up in ARTICULO.ARTIDCLIENTE to get the internal CODIGO
                    // for the line.
                    EN.AddParameter("@ARTIDCLIENTE", FuncionesComunes.NNString(node.SelectSingleNode("Part_Code").InnerText));
                    string codigoArticulo = EN.DB.GetString("SELECT CODIGO FROM ARTICULO WHERE ARTIDCLIENTE = @ARTIDCLIENTE");

                    comp.StockHelper.Art.CODIGO_ = codigoArticulo;

                    // Only the first line builds OBSERV_, so the remarks are set once per voucher
                    // however many lines there are; a voucher with no Transfer_Line leaves OBSERV_
                    // unset.
                    if (primeraVez)
                    {
                        primeraVez = false;

                        string tipodocoPedido = FuncionesComunes.NNString(nod.SelectSingleNode("ERP_Reg_No").InnerText);
                        // Bundle count is the sum of CANTIDAD over TRANSPORTE rows for the highest
                        // CAMIONES code that has TRANSPORTE rows, excluding code 0, or 0 when none
                        // qualify. The value does not depend on this node.
                        string cantidadBultos = EN.DB.GetString("SELECT ISNULL(SUM(CANTIDAD),0) FROM TRANSPORTE T INNER JOIN CAMIONES C ON T.CODCAM = C.CODIGO WHERE C.CODIGO = (SELECT MAX(C.CODIGO) FROM TRANSPORTE T INNER JOIN CAMIONES C ON T.CODCAM = C.CODIGO) AND C.CODIGO <> 0");
                        // Total weight is PESO times CANTIDAD summed over the TRANSPORTE rows with
                        // the highest CODCAM, rounded to two decimals. The LEFT JOIN keeps rows
                        // with no STOCK match; their PESO is null, so SUM leaves them out.
                        string pesoTotal = EN.DB.GetString("SELECT CONVERT(DECIMAL(10, 2), SUM(S.PESO * T.CANTIDAD)) AS 'PESO TOTAL COMPROBANTE' FROM TRANSPORTE T LEFT JOIN STOCK S ON S.CODIGO = T.CODART WHERE T.CODCAM = (SELECT MAX(T.CODCAM) FROM TRANSPORTE T)");
                        // Remarks take the form NRODES|bundles|weight, for example R100|12|45.50.
                        string stringEspecial = tipodocoPedido + "|" + cantidadBultos + "|" + pesoTotal;
                        comp.Cab.OBSERV_ = stringEspecial;
                    }


                    // When the mapped code fails Validar, the fallback code is tried. If that also
                    // fails, the error is stored but the line is still added with the fallback
                    // code.
                    if (!comp.StockHelper.Art.Validar())
                    {
                        comp.StockHelper.Art.CODIGO_ = codigoArticuloDefault;

                        if (!comp.StockHelper.Art.Validar())
                        {
                            stError = "El codigo de articulo no existe: " + comp.StockHelper.Art.CODIGO_;
                        }
                    }

                    decimal Cantidad = FuncionesComunes.NNDecimal(node.SelectSingleNode("Qty").InnerText);

                    // Every line is added at a price of zero.
                    decimal Precio = 0;

                    DataRow dr = comp.AddArt(comp.StockHelper.Art.CODIGO_, Cantidad, Precio, comp.StockHelper.Art.IVA_, 0, "", 0, 0, 0, false, 0, -999, 0, 0, 0, 0, 0, 0, 0, "", "");

                    comp.SetArticulo(dr);

                    var dto = node.SelectSingleNode("Promotional_Discount");
                    if (dto != null)
                    {
                        // The discount string holds values each prefixed by 'A', which the loop
                        // below takes apart. A Promotional_Discount of 10 gives "A10", and a
                        // missing element gives an empty string.
                        dr["DESCUENTO"] = "A" + FuncionesComunes.NNString(dto.InnerText);
                    }
                    else
                    {
                        dr["DESCUENTO"] = "";
                    }

                    // mapbase starts at 100 and is multiplied by (1 - d/100) for each extracted
                    // value, so discounts compound. With one value of 10: 100 × 0.9 = 90, so PDESC
                    // is 10. If the values 10 and 20 were extracted: 100 × 0.9 × 0.8 = 72, so
                    // PDESC is 28, not 30.
                    decimal mapbase = 100;

                    string _Descuento = FuncionesComunes.NNString(dr["DESCUENTO"]);

                    // The loop ends only when ExtractValor, through its ref parameter, has
                    // consumed all of _Descuento.
                    while (!String.IsNullOrEmpty(_Descuento))
                    {
                        // Any 'C' in the extracted value is removed before it is parsed as a
                        // number.
                        decimal Desc = FuncionesComunes.NNDecimal(FuncionesComunes.Val(FuncionesComunes.ExtractValor(ref _Descuento, "A").Replace("C", "")));

                        mapbase *= (1 - (Desc / 100));
                    }
                    // An empty DESCUENTO skips the loop and leaves PDESC at 0.
                    dr["PDESC"] = 100 - mapbase;
                    comp.CalcSubTot(dr);
                }


                //***************************************************LLAMO A GRABAR***************************************************
                int Cod = comp.Grabar();

                // Grabar returning 0 counts as failure. The message uses the article code from the
                // last line that was validated.
                if (Cod == 0)
                {
                    stError = "El codigo de articulo no existe: " + comp.StockHelper.Art.CODIGO_;
                }

            }
            catch (Exception e)
            {
                // Any exception ends this voucher, and its message becomes the voucher's error
                // text.
                stError = e.Message;
            }
        }

        /// <summary>
        /// Returns a table of the .zip names in the remote folder for the import type, each with
        /// the date read from its name, or null if the listing fails. Names whose date cannot be
        /// found or parsed are left out of the table, and stErrores keeps only the last such
        /// message.
        /// </summary>
        public DataTable BuscarXMLSQuavivanZENRIVEX(string tipoImportacion)
        {
            stErrores = "";

            DataTable dt = new DataTable();
            dt.Columns.Add("NombreArchivo", typeof(string));
            dt.Columns.Add("Fecha_Imp", typeof(DateTime));


            // Obtener credenciales de sistemas de integraciones
            var credenciales = ObtenerCredenciales();
            string ftpHost = credenciales.Item1;
            string username = credenciales.Item2;
            string password = credenciales.Item3;
            string pathAPWCOM_TRF = credenciales.Item4;
            string pathAPWCOM_IMP_XML_NODOS = credenciales.Item5;

            // Ruta del directorio en el FTP
            string remoteFilePath = "";
            // The folder is appended directly after the host, so a configured folder needs a
            // leading '/'. An unknown import type leaves it empty, and the listing then covers the
            // server root.
            if (tipoImportacion == "APWCOM_TRF")
            {
                remoteFilePath = pathAPWCOM_TRF;
            }
            else if (tipoImportacion == "APWCOM_IMP_XML_NODOS")
            {
                remoteFilePath = pathAPWCOM_IMP_XML_NODOS;
            }

            // Crear la solicitud FTP
            FtpWebRequest request = (FtpWebRequest)WebRequest.Create($"ftp://{ftpHost}{remoteFilePath}");
            request.Credentials = new NetworkCredential(username, password);
            // ListDirectory returns names only, one per line. Path.GetFileName below removes any
            // folder part the server might put in front of a name.
            request.Method = WebRequestMethods.Ftp.ListDirectory;
            // EnableSsl makes the session switch to TLS after connecting; a server that does not
            // offer TLS fails the request.
            request.EnableSsl = true;

            try
            {
                // Listar los archivos en el directorio remoto
                using (FtpWebResponse response = (FtpWebResponse)request.GetResponse())
                using (Stream responseStream = response.GetResponseStream())
                using (StreamReader reader = new StreamReader(responseStream))
                {
                    string fileName = reader.ReadLine();
                    while (fileName != null)
                    {
                        string fileNameWithExtension = Path.GetFileName(fileName);

                        // Only names ending in .zip, in any letter case, are considered; other
                        // names are skipped without a message.
                        if (fileNameWithExtension.ToLower().EndsWith(".zip"))
                        {
                            // Extraer la fecha
                            string datePart = ExtractDateFromFileName(fileNameWithExtension);
                            // Procesar la fecha

                            if (!string.IsNullOrEmpty(datePart))
                            {
                                // Both formats are accepted because ExtractDateFromFileName
                                // returns either 8 characters after the second '_' or a run of 14
                                // digits. A name like X_Y_ followed by eight digits parses as a
                                // date with no time; text that is not a valid date only adds a
                                // message.
                                DateTime archivoFecha;

                                // Intentar convertir la cadena en un objeto DateTime utilizando un formato específico
                                if (DateTime.TryParseExact(datePart, new[] { "yyyyMMddHHmmss", "yyyyMMdd" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out archivoFecha))
                                {
                                    // La conversión fue exitosa
                                    dt.Rows.Add(fileNameWithExtension, archivoFecha);
                                }
                                else
                                {
                                    // Manejar el caso en el que la cadena no puede convertirse en una fecha
                                    stErrores = $"No se pudo convertir la fecha del archivo: {fileNameWithExtension}";
                                }
                            }
                            else
                            {
                                // Manejar el caso en el que `datePart` sea null o una cadena vacía
                                stErrores = $"No se pudo extraer la fecha del archivo: {fileNameWithExtension}";
                            }
                        }
                        fileName = reader.ReadLine();
                    }
                }

                // DefaultView.Sort orders only the view. dt.Rows stays in listing order, so a
                // caller that loops over Rows does not get the newest file first.
                dt.DefaultView.Sort = "Fecha_Imp DESC";
                return dt;
            }
            catch (Exception e)
            {
                stErrores = e.Message;
                return null;
            }
        }

        /// <summary>
        /// Returns the 8 characters right after the second '_' when at least eight characters
        /// follow it; those characters are not checked here, and TryParseExact rejects them if they
        /// are not a date. Otherwise it returns the first run of 14 digits in the name, or null.
        /// With no '_' in the name, the inner IndexOf gives -1, the search restarts at index 0, and
        /// it still finds none.
        /// </summary>
        private string ExtractDateFromFileName(string fileName)
        {
            // Encuentra el índice de la segunda aparición de '_'
            int secondUnderscoreIndex = fileName.IndexOf('_', fileName.IndexOf('_') + 1);
            if (secondUnderscoreIndex != -1 && secondUnderscoreIndex + 8 < fileName.Length)
            {
                string datePart = fileName.Substring(secondUnderscoreIndex + 1, 8); // yyyyMMdd

                return datePart;
            }
            else
            {
                // Buscar una secuencia de 14 dígitos en el nombre del archivo (fecha y hora completas)
                string pattern = @"\d{14}";
                Match match = Regex.Match(fileName, pattern);

                if (match.Success)
                {
                    return match.Value;
                }
                else
                {
                    return null; //Fecha inválida
                }
            }

        }

        /// <summary>
        /// Downloads each file named in the NombreArchivo column into LOCAL_PATH under the same
        /// name, replacing any existing file, and adds each finished path to dtArchivosAImp. The
        /// whole loop runs inside one try, so a failed download stops the rest, leaves
        /// dtArchivosAImp with the files completed before it, and puts that one message in
        /// stErrores.
        /// </summary>
        public void DescargarXMLsDesdeFTP(DataTable dt, string tipoImportacion)
        {
            stErrores = "";

            dtArchivosAImp = new DataTable();
            dtArchivosAImp.Columns.Add("NombreArchivo");

            try
            {
                var credenciales = ObtenerCredenciales();
                string ftpHost = credenciales.Item1; // Sitio FTP
                string username = credenciales.Item2; // Usuario
                string password = credenciales.Item3; // Contraseña
                string pathAPWCOM_TRF = credenciales.Item4; // Directorio en el servidor FTP
                string pathAPWCOM_IMP_XML_NODOS = credenciales.Item5; // Directorio en el servidor FTP

                string serverPath = "";

                // Unlike the listing, any import type other than APWCOM_TRF uses the node-import
                // folder.
                if (tipoImportacion == "APWCOM_TRF")
                {
                    serverPath = pathAPWCOM_TRF;
                }
                else
                {
                    serverPath = pathAPWCOM_IMP_XML_NODOS;
                }

                string localPath = FuncionesComunes.LOCAL_PATH; // Ruta local donde se guardarán los archivos descargados

                foreach (DataRow row in dt.Rows)
                {
                    string archivoNombre = row["NombreArchivo"].ToString();
                    // Builds the address as host, then the configured folder, then '/' and the
                    // file name.
                    string ftpFilePath = $"ftp://{ftpHost}{serverPath}/{archivoNombre}";

                    localFilePath = Path.Combine(localPath, archivoNombre);

                    // Crear la solicitud de descarga
                    FtpWebRequest request = (FtpWebRequest)WebRequest.Create(ftpFilePath);
                    request.Credentials = new NetworkCredential(username, password);
                    request.Method = WebRequestMethods.Ftp.DownloadFile;
                    request.EnableSsl = true;

                    using (FtpWebResponse response = (FtpWebResponse)request.GetResponse())
                    using (Stream responseStream = response.GetResponseStream())
                    using (FileStream fileStream = new FileStream(localFilePath, FileMode.Create))
                    {
                        byte[] buffer = new byte[1024];
                        int bytesRead;

                        // A read of 0 bytes marks the end of the stream. Writing those 0 bytes
                        // before the check adds nothing to the file.
                        do
                        {
                            bytesRead = responseStream.Read(buffer, 0, buffer.Length);
                            fileStream.Write(buffer, 0, bytesRead);
                        } while (bytesRead > 0);
                        // The path is added only after the copy loop has finished, so a download
                        // that fails partway never reaches the table.
                        dtArchivosAImp.Rows.Add(localFilePath);
                    }
                }
            }
            catch (Exception e)
            {
                stErrores = e.Message;
            }
        }


        /// <summary>
        /// tipoInforme 1 builds Rendiciones grouped by EQUIPO, tipoInforme 2 builds Recibos with
        /// one element per row, and any other value writes nothing. With exportarAFTP, the XML is
        /// saved under a fixed name in LOCAL_PATH, uploaded and deleted; otherwise it is saved to
        /// pathGuardado and CantidadOK becomes 1. Failures end in stErrores: for example, an empty
        /// table for type 1, or DBNull in a date column, which fails the DateTime cast.
        /// </summary>
        public void ExportarInforme(DataTable dtInforme, short tipoInforme, bool exportarAFTP, string pathGuardado = "")
        {

            CantidadOK = 0;
            stErrores = "";

            string localFilePath = "";

            try
            {
                string localPath = FuncionesComunes.LOCAL_PATH; // Ruta local donde se guardarán los archivos descargados


                XmlDocument xmlDoc = new XmlDocument();

                if (tipoInforme == 1)
                {

                    XmlElement rootElem = xmlDoc.CreateElement("Rendiciones");
                    xmlDoc.AppendChild(rootElem);

                    // The CONSOLIDADO date is taken from the first row only and written once under
                    // the root. The column must hold a DateTime.
                    string fechaFormateada = ((System.DateTime)dtInforme.Rows[0]["CONSOLIDADO"]).ToString("yyyy-MM-dd");
                    AgregarNodo(xmlDoc, rootElem, "CONSOLIDADO", fechaFormateada);


                    // Agrupar por equipo
                    var grupoPorEquipo = dtInforme.AsEnumerable().GroupBy(row => row.Field<string>("EQUIPO"));

                    // GroupBy keeps groups in the order each EQUIPO first appears and keeps table
                    // order inside each group, so each distinct EQUIPO gets one Rendicion. EQUIPO
                    // must be a string column for Field<string> to work.
                    foreach (var group in grupoPorEquipo)
                    {
                        XmlElement rendicionElem = xmlDoc.CreateElement("Rendicion");

                        rootElem.AppendChild(rendicionElem);

                        AgregarNodo(xmlDoc, rendicionElem, "EQUIPO", group.Key);

                        XmlElement resumenesElem = xmlDoc.CreateElement("Resumenes");

                        rendicionElem.AppendChild(resumenesElem);

                        foreach (var row in group)
                        {
                            XmlElement resumenElem = xmlDoc.CreateElement("Resumen");

                            resumenesElem.AppendChild(resumenElem);

                            AgregarNodo(xmlDoc, resumenElem, "CODIGO_SOCIO", row["CODIGO_SOCIO"].ToString());
                            AgregarNodo(xmlDoc, resumenElem, "APELLIDOS_H", row["APELLIDOS_H"].ToString());
                            AgregarNodo(xmlDoc, resumenElem, "PUNTOS", row["PUNTOS"].ToString());
                            AgregarNodo(xmlDoc, resumenElem, "MEMO", row["MEMO"].ToString());
                            AgregarNodo(xmlDoc, resumenElem, "APERTURA_RESUMEN", row["APERTURA_RESUMEN"].ToString());
                        }
                    }

                    // SubirInformeAFTP catches its own errors and resets the counters itself, so
                    // the local file is deleted whether or not the upload worked, and CantidadOK
                    // is 1 only if it did.
                    if (exportarAFTP)
                    {
                        string fileName = $"RendicionesSQuavivanZENRIVEX.xml";

                        localFilePath = Path.Combine(localPath, fileName);

                        xmlDoc.Save(localFilePath);

                        SubirInformeAFTP(tipoInforme, localFilePath);

                        File.Delete(localFilePath);

                    }
                    else
                    {
                        xmlDoc.Save(pathGuardado);

                        CantidadOK += 1;
                    }

                }
                else if (tipoInforme == 2)
                {
                    XmlElement rootElem = xmlDoc.CreateElement("Recibos");
                    xmlDoc.AppendChild(rootElem);

                    foreach (DataRow row in dtInforme.Rows)
                    {
                        XmlElement reciboElem = xmlDoc.CreateElement("Recibo");

                        rootElem.AppendChild(reciboElem);

                        AgregarNodo(xmlDoc, reciboElem, "CODIGO_SOCIO", row["CODIGO_SOCIO"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "APELLIDOS_H", row["APELLIDOS_H"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "MATRIC_DOM_H", row["MATRIC_DOM_H"].ToString());


                        // Each date column is cast directly to DateTime and written as yyyy-MM-dd,
                        // which drops the time of day, including for FCH_HORA_MOV_L.
                        string fechaVencimiento_h = ((DateTime)row["FCH_VENCIM_H"]).ToString("yyyy-MM-dd");
                        AgregarNodo(xmlDoc, reciboElem, "FCH_VENCIM_H", fechaVencimiento_h);

                        AgregarNodo(xmlDoc, reciboElem, "APE_NOM_H", row["APE_NOM_H"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "CALLE_H", row["CALLE_H"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "PUNTOS", row["PUNTOS"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "ORDEN", row["ORDEN"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "SALDO", row["SALDO"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "FORMAPAGO", row["FORMAPAGO"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "CODALTER", row["CODALTER"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "MONTO", row["MONTO"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "LEYENDA", row["LEYENDA"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "TTUL_BCO_DCTO", row["TTUL_BCO_DCTO"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "NRO_CHEQ_DCTO", row["NRO_CHEQ_DCTO"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "IMP_CHQ", row["IMP_CHQ"].ToString());
                        AgregarNodo(xmlDoc, reciboElem, "NROLOTE", row["NROLOTE"].ToString());

                        string fechaHoraMovimientoL = ((DateTime)row["FCH_HORA_MOV_L"]).ToString("yyyy-MM-dd");
                        AgregarNodo(xmlDoc, reciboElem, "FCH_HORA_MOV_L", fechaHoraMovimientoL);

                        AgregarNodo(xmlDoc, reciboElem, "USUARIOCIERRE_F", row["USUARIOCIERRE_F"].ToString());

                        string fechaBajaMovimiento = ((DateTime)row["FECHABAJA_M"]).ToString("yyyy-MM-dd");
                        AgregarNodo(xmlDoc, reciboElem, "FECHABAJA_M", fechaBajaMovimiento);
                    }

                    if (exportarAFTP)
                    {
                        string fileName = $"RecibosSQuavivanZENRIVEX.xml";

                        localFilePath = Path.Combine(localPath, fileName);

                        xmlDoc.Save(localFilePath);

                        SubirInformeAFTP(tipoInforme, localFilePath);

                        File.Delete(localFilePath);

                    }
                    else
                    {
                        xmlDoc.Save(pathGuardado);

                        CantidadOK += 1;
                    }
                }
            }
            catch (Exception e)
            {
                stErrores = e.Message;
            }
        }

        /// <summary>
        /// Appends one child element with the given text. InnerText stores markup characters such
        /// as '&lt;' as escaped text, not as elements.
        /// </summary>
        private static void AgregarNodo(XmlDocument xmlDoc, XmlElement parentNode, string nodeName, string nodeValue)
        {
            XmlElement nodeElem = xmlDoc.CreateElement(nodeName);
            nodeElem.InnerText = nodeValue;
            parentNode.AppendChild(nodeElem);
        }

        /// <summary>
        /// Uploads to the host root; the configured folders are not used here. The remote name is a
        /// fixed prefix plus the local time to the second, so uploads made in different seconds get
        /// different names. The content is copied from pathArchivo byte for byte, with no
        /// compression here. A tipoInforme other than 1 or 2 leaves the name empty.
        /// </summary>
        private void SubirInformeAFTP(short tipoInforme, string pathArchivo)
        {
            CantidadOK = 0;
            stErrores = "";

            var credenciales = ObtenerCredenciales();
            string nombreArchivo = "";
            // Always 14 digits, the same run ExtractDateFromFileName searches for when a name has
            // fewer than two underscores, as these upload names do.
            string fechaHoy = DateTime.Now.ToString("yyyyMMddHHmmss");

            try
            {
                if (tipoInforme == 1)
                {
                    //Rendiciones
                    nombreArchivo = "ResumenFDSDis0820_" + fechaHoy + ".zip";
                }
                else if (tipoInforme == 2)
                {
                    //Recibos
                    nombreArchivo = "RecibosFDSDis0820_" + fechaHoy + ".zip";
                }

                string ftpFilePath = $"ftp://{credenciales.Item1}{nombreArchivo}";

                FtpWebRequest request = (FtpWebRequest)WebRequest.Create(ftpFilePath);
                request.Method = WebRequestMethods.Ftp.UploadFile;

                // Configurar credenciales
                request.Credentials = new NetworkCredential(credenciales.Item2, credenciales.Item3);
                request.EnableSsl = true; // o false, dependiendo de su servidor

                // Abrir el archivo a enviar
                using (Stream fileStream = File.OpenRead(pathArchivo))
                using (Stream requestStream = request.GetRequestStream())
                {
                    fileStream.CopyTo(requestStream);
                    // Counts the upload as done once the local file has been copied into the
                    // request stream.
                    CantidadOK += 1;
                }
            }
            catch (Exception e)
            {
                stErrores = e.Message;
            }
        }

        /// <summary>
        /// Returns host, user, password, transfer folder and node-import folder as Item1 to Item5,
        /// in that order. When Setear returns false, all five are empty strings.
        /// </summary>
        public Tuple<string, string, string, string, string> ObtenerCredenciales()
        {
            string ftpHost = "";
            string username = "";
            string password = "";
            string pathAPWCOM_TRF = "";
            string pathAPWCOM_IMP_XML_NODOS = "";

            if (EN.PH.Setear("CREDENCIALES_FTP_APW"))
            {
                ftpHost = EN.PH.TEXTO1_;
                username = EN.PH.TEXTO2_;
                password = EN.PH.MEMO1_;
                pathAPWCOM_TRF = EN.PH.MEMO2_;
                pathAPWCOM_IMP_XML_NODOS = EN.PH.CONFIG_;
            }

            return Tuple.Create(ftpHost, username, password, pathAPWCOM_TRF, pathAPWCOM_IMP_XML_NODOS);
        }

        public DataTable ConsultarDatosStockyVenta(string fechaDesde, string fechaHasta)
        {

            stErrores = "";

            try
            {
                EN.Conectar();

                EN.Empresa.NUMERO_ = 1;

                EN.Empresa.Validar();

                EN.DB.ClearAllParameters();

                DataTable dtQuery = new DataTable();

                string sqlMain = @"SELECT TOP 1 SQLTXT FROM CONFIG WHERE NUMERO = -1103";

                EN.DB.Query(sqlMain, dtQuery);


                EN.AddParameter("@FECHAF1", FuncionesComunes.NNString(fechaDesde));
                EN.AddParameter("@FECHAF2", FuncionesComunes.NNString(fechaHasta));

                // CONFIG must have a row for this number; an empty result makes Rows[0] throw, and
                // the method then returns null with the message.
                string CadenaSQL = (string)dtQuery.Rows[0][0];

                DataTable dtResult = new DataTable();

                EN.DB.Query(CadenaSQL, dtResult);

                return dtResult;

            }
            catch (Exception e)
            {
                stErrores = e.Message;
                return null;
            }

        }

        /// <summary>
        /// Same steps as ConsultarDatosStockyVenta, but the SQL text comes from CONFIG row -1105.
        /// </summary>
        public DataTable ConsultarDatosTDTL(string fechaDesde, string fechaHasta)
        {

            stErrores = "";

            try
            {
                EN.Conectar();

                EN.Empresa.NUMERO_ = 1;

                EN.Empresa.Validar();

                EN.DB.ClearAllParameters();

                DataTable dtQuery = new DataTable();

                string sqlMain = @"SELECT TOP 1 SQLTXT FROM CONFIG WHERE NUMERO = -1105";

                EN.DB.Query(sqlMain, dtQuery);


                EN.AddParameter("@FECHAF1", FuncionesComunes.NNString(fechaDesde));
                EN.AddParameter("@FECHAF2", FuncionesComunes.NNString(fechaHasta));

                string CadenaSQL = (string)dtQuery.Rows[0][0];

                DataTable dtResult = new DataTable();

                EN.DB.Query(CadenaSQL, dtResult);

                return dtResult;

            }
            catch (Exception e)
            {
                stErrores = e.Message;
                return null;
            }

        }
    }
}
