/*
 * Requests authorization codes (CAE) from AFIP web services for two sources: accounting entries
 * listed in a DataTable, sent through the LSP liquidation service, and delimited text files, sent
 * through WSFEv1. Both methods first get a token and sign from a login ticket for the given
 * service id and certificate. A failure there is logged and rethrown before any record is touched.
 * The service call for each record runs in its own try block. The LSP path saves the CAE or error
 * text on MOVCONTABLES through Modificar. The file path writes one result line per input line to
 * an EXITO file.
 */
using System;
using System.Linq;
using System.Text;
using System.Net;
using System.Net.Sockets;
using System.IO;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Data;
using System.Linq.Expressions;
using Comunes;
using SylaVel;
using BE_Tesoreria;
using BE_Ventas;
using BE_Comprobantes;
using BE_Contabilidad;
using BE_Stock;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        /// <summary>
        /// Sends one LSP liquidation request per DataTable row and saves the returned CAE, or the
        /// joined error text, on that row's MOVCONTABLES entry. dt must hold an ASIENT_ column.
        /// sPath and Tarea tell LeerValorServicio where to read the per-task settings. Rows whose
        /// entry fails Validar are skipped without a log line.
        /// </summary>
        public void SendCAERequestLSP(System.Data.DataTable dt, string strUrlWsaaWsdl, string strIdServicioNegocio, string strRutaCertSigner, string strUrlWsdlWsfe, string strCuit, SylaVel.Entorno EN, bool blnVerboseMode = false, string sPath = "", string Tarea = "")
        {
            ServiciosEncriptados.LoginTicket ltc = null;
            string strTokenCert = ""; ;
            string strSignCert = ""; ;

            //Esta llamada crea el LoginTicket obteniendo por este medio el token y el signo que nos identificará ante la AFIP para utilizar los servicios
            try
            {
                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strIdServicioNegocio:" + strIdServicioNegocio + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strUrlWsaaWsdl:" + strUrlWsaaWsdl + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strRutaCertSigner:" + strRutaCertSigner + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "blnVerboseMode:" + blnVerboseMode.ToString() + "\n", false);
                }

                ltc = new ServiciosEncriptados.LoginTicket();

                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.ObtenerLoginTicketResponse", false);
                }

                // The ticket is requested once per call, so the same token and sign authenticate
                // every row below.
                ltc.ObtenerLoginTicketResponse(strIdServicioNegocio, strUrlWsaaWsdl, strRutaCertSigner, blnVerboseMode, strCuit, "");


                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.ObtenerLoginTicketResponse fin", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Token: " + ltc.Token + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Sign: " + ltc.Sign + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.GenerationTime: " + FuncionesComunes.NNString(ltc.GenerationTime) + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.ExpirationTime: " + FuncionesComunes.NNString(ltc.ExpirationTime) + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.Service: " + ltc.Service + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.UniqueId: " + ltc.UniqueId.ToString() + "\n", false);
                }
                strTokenCert = ltc.Token;
                strSignCert = ltc.Sign;
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(ArchLogCAE, "Error:" + ex.Message + "\n", false);
                // Rethrowing ends the method here: without a token and sign no request could be
                // authenticated, so no row is processed.
                throw;
            }

            //--LSP--
            JaldaVan.WSLSP.LspService wsLSP = new JaldaVan.WSLSP.LspService();
            // The endpoint comes from strUrlWsdlWsfe, the same parameter name the WSFEv1 method
            // uses for its own service.
            wsLSP.Url = strUrlWsdlWsfe;

            JaldaVan.WSLSP.Auth objAuthLSP = new JaldaVan.WSLSP.Auth();
            // long.Parse throws on a non-numeric or too-long CUIT. This line is outside every try,
            // so that exception reaches the caller before any row is sent.
            objAuthLSP.cuit = long.Parse(strCuit);
            objAuthLSP.token = strTokenCert;
            objAuthLSP.sign = strSignCert;

            // Each setting is read by key through LeerValorServicio, with the literal as fallback,
            // and converted by NNInt16. For example, a missing TipoComprobante yields 331. These
            // values are read once and shared by every row.
            Int16 intCodOperaciones = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "CodigoOperacion", "1"));
            Int16 intTipoComprobante = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "TipoComprobante", "331"));
            Int16 intTipoLiquidacion = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "TipoLiquidacion", "1"));
            Int16 intCodCaracter = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "CodigoCaracter", "5"));
            Int16 intCodCarcterCli = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "CodigoCaracterCliente", "2"));
            Int16 intMotivoOpe = FuncionesComunes.NNInt16(LeerValorServicio(sPath, Tarea, "MotivoOperacion", "1"));
            // NumeroPlanta is converted to Int32 because its fallback 555666777 is far above the
            // Int16 limit of 32767.
            Int32 intNumPlanta = FuncionesComunes.NNInt32(LeerValorServicio(sPath, Tarea, "NumeroPlanta", "555666777"));
            // These entity objects are created once and reused for every row. Each row sets their
            // key field before calling Validar on them.
            MOVCONTABLES maesmovi = new MOVCONTABLES(EN);
            COMPROBANTES maescomp = new COMPROBANTES(EN);
            CUENTAS maesclie = new CUENTAS(EN);
            TBL_COMPRO_IVA comprobantesiva = new TBL_COMPRO_IVA(EN);
            IDENTIFICADORES identificadormovi = new IDENTIFICADORES(EN);
            MONEDAS monedasiva = new MONEDAS(EN);
            DETMOVCONTABLES maesivamovi = new DETMOVCONTABLES(EN);
            // The request object is shared across rows too. Every section it carries (guide,
            // expense, liquidation data, emitter, receiver, items) is replaced on each row before
            // sending.
            JaldaVan.WSLSP.GenerarLiquidacionSolicitud solicitud = new JaldaVan.WSLSP.GenerarLiquidacionSolicitud();

            foreach (System.Data.DataRow dr in dt.Rows)
            {
                try
                {
                    maesmovi.ASIENT_ = FuncionesComunes.NNInt32(dr["ASIENT_"]);
                    // Only rows for which Validar returns true are sent. The others fall through
                    // with no log and no update.
                    if (maesmovi.Validar())
                    {
                        maescomp.CODIGO_ = maesmovi.COMPRO_;
                        maescomp.Validar();
                        maesclie.NUMINT_ = maesmovi.NUMTIT_;
                        maesclie.Validar();
                        //'Enviamos la solicitud  con parámetros

                        //'--cabecera--
                        solicitud.codOperacion = intCodOperaciones;
                        JaldaVan.WSLSP.GuiaSolicitud[] guiasol = null;
                        // Array.Resize on a null reference allocates a new one-element array, so
                        // the request carries exactly one guide.
                        Array.Resize<JaldaVan.WSLSP.GuiaSolicitud>(ref guiasol, 1);
                        guiasol[0] = new JaldaVan.WSLSP.GuiaSolicitud();
                        solicitud.guia = guiasol;
                        // The guide number is the accounting entry number as text; entry 4521
                        // becomes "4521".
                        guiasol[0].nroGuia = "" + maesmovi.ASIENT_;

                        //'--gasto--
                        JaldaVan.WSLSP.GastoSolicitud[] gasto = null;
                        Array.Resize<JaldaVan.WSLSP.GastoSolicitud>(ref gasto, 1);
                        gasto[0] = new JaldaVan.WSLSP.GastoSolicitud();
                        solicitud.gasto = gasto;
                        // A single expense is sent: the entry's DESCUE_ as amount, under the fixed
                        // expense code 16, at the entry's ALICU1_ rate. Each *Specified flag tells
                        // the SOAP serializer whether the matching optional value is emitted, so
                        // alicuota and baseImponible are left out.
                        gasto[0].alicuotaIVA = maesmovi.ALICU1_; // 'Double
                        gasto[0].alicuotaIVASpecified = true;
                        gasto[0].codGasto = 16; //'Int16	///FIJO 16
                        gasto[0].importe = maesmovi.DESCUE_; //  'Double
                        gasto[0].alicuotaSpecified = false;
                        gasto[0].baseImponibleSpecified = false;
                        gasto[0].importeSpecified = true;

                        //'--datos de la liquidación--
                        JaldaVan.WSLSP.DatosLiquidacionSolicitud datosLiq = new JaldaVan.WSLSP.DatosLiquidacionSolicitud();
                        solicitud.datosLiquidacion = datosLiq;
                        datosLiq.codMotivo = intMotivoOpe; // 'Int16
                        // Both dates are passed straight from the entry's FECHA_ and FECCAN_
                        // fields. Reception and slaughter dates are not sent.
                        datosLiq.fechaComprobante = maesmovi.FECHA_; // 'String
                        datosLiq.fechaOperacion = maesmovi.FECCAN_; // 'String
                        datosLiq.fechaRecepcionSpecified = false;
                        datosLiq.fechaFaenaSpecified = false;

                        //'--datos del frigorifico--
                        JaldaVan.WSLSP.FrigorificoSolicitud frigo = new JaldaVan.WSLSP.FrigorificoSolicitud();
                        // The CUIT has its dashes removed and is parsed with Val, so a dashed
                        // value becomes its digits joined. The client's CUIT is used as the
                        // frigorifico CUIT, with the configured plant number.
                        frigo.cuit = FuncionesComunes.NNInt64(FuncionesComunes.Val(maesclie.CUIT_.Replace("-", "")));
                        frigo.nroPlanta = intNumPlanta;
                        datosLiq.frigorifico = frigo;

                        //'--datos del emisor--
                        JaldaVan.WSLSP.EmisorSolicitud emisor = new JaldaVan.WSLSP.EmisorSolicitud();
                        solicitud.emisor = emisor;
                        emisor.codCaracter = intCodCaracter;
                        emisor.tipoComprobante = intTipoComprobante; // 'Int16
                        // NROCOM_ is split by position. Left takes the first four characters as
                        // the point of sale, and Mid, called with start 5 and length 8, takes the
                        // voucher number. Right, further down, takes the last character as the
                        // letter. A NROCOM_ laid out differently yields whatever NNInt16 and
                        // NNInt32 make of those fragments.
                        emisor.puntoVenta = FuncionesComunes.NNInt16(FuncionesComunes.Left(maesmovi.NROCOM_, 4));
                        emisor.nroComprobante = FuncionesComunes.NNInt32(FuncionesComunes.Mid(maesmovi.NROCOM_, 5, 8));
                        // The RUCA number 1011 is fixed here and again for the receiving operator
                        // below.
                        emisor.nroRUCA = 1011; // 'long
                        emisor.nroRUCASpecified = true;

                        //'--datos del receptor--
                        JaldaVan.WSLSP.ReceptorSolicitud receptor = new JaldaVan.WSLSP.ReceptorSolicitud();
                        solicitud.receptor = receptor;
                        // The receiver's character code comes from the CodigoCaracterCliente
                        // setting, default 2.
                        receptor.codCaracter = intCodCarcterCli; // 'Int16
                        receptor.operador = new JaldaVan.WSLSP.ReceptorOperadorSolicitud();
                        receptor.operador.cuit = FuncionesComunes.NNInt64(FuncionesComunes.Val(maesclie.CUIT_.Replace("-", "")));// 'Int64
                        receptor.operador.nroRUCA = 1011; // 'long
                        receptor.operador.nroRUCASpecified = true;
                        receptor.operador.cuit = 30160000011;

                        comprobantesiva.CODCOM_ = maescomp.CODIGO_;
                        // The letter is the last character of NROCOM_. Together with the voucher
                        // code it keys the TBL_COMPRO_IVA lookup.
                        comprobantesiva.LETRA_ = FuncionesComunes.Right(maesmovi.NROCOM_, 1);
                        comprobantesiva.Validar();

                        if (blnVerboseMode)
                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante:" + maesmovi.COMPRO_ + "-" + maesmovi.NROCOM_ + "\n", false);

                        JaldaVan.WSLSP.ItemDetalleLiquidacionSolicitud[] site = null;

                        // Parameters are cleared first so that only ASIENT_ is bound to the single
                        // positional ? placeholder in the query below.
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter<int>("ASIENT_", maesmovi.ASIENT_, null);
                        string lsSql1 = "SELECT maesivamovi.* FROM DETMOVCONTABLES AS maesivamovi WHERE maesivamovi.ASIENT_ = ?";
                        // Loads every detail line of this entry. Each one becomes one liquidation
                        // item.
                        maesivamovi.dt = EN.Query(lsSql1);

                        // i counts the items built so far and is the index of the next one.
                        Int32 i = 0;
                        foreach(DataRow drd in maesivamovi.dt.Rows)
                        {
                            // The array grows by one per detail row. With no detail rows, site
                            // stays null and the request goes out with no item list.
                            Array.Resize<WSLSP.ItemDetalleLiquidacionSolicitud>(ref site, i + 1);
                            site[i] = new JaldaVan.WSLSP.ItemDetalleLiquidacionSolicitud();
                            site[i].tipoLiquidacion = intTipoLiquidacion; // 'Int16
                            // Each detail row supplies the cut code (COD_USO_) and the quantity
                            // (CANTI_1_). The VAT rate comes from the header entry, so every item
                            // shares it.
                            site[i].codCorte = FuncionesComunes.NNInt16(drd["COD_USO_"]);
                            site[i].codCorteSpecified = true;
                            site[i].alicuotaIVA = maesmovi.ALICU1_; // 'Double
                            site[i].alicuotaIVASpecified = true;
                            site[i].cantidad = FuncionesComunes.NNInt32(drd["CANTI_1_"]); // 'Int32
                            // Optional fields whose Specified flag is false are left out of the
                            // request. Head count and live weight are set to 0 but not sent.
                            site[i].cuitClienteSpecified = false;
                            //'--cabeza de ganado (opcional)--
                            site[i].cantidadCabezas = 0;
                            site[i].cantidadCabezasSpecified = false;

                            //'--ganado vivo (opcional)--
                            site[i].cantidadKgVivo = 0;
                            site[i].cantidadKgVivoSpecified = false;

                            // The troop number is always sent as 1.
                            site[i].nroTropaSpecified = true;
                            site[i].nroTropa = 1; // 'ejemplo 1,2,3,4...
                            //'--corte especial de bovinos (opcional)--
                            site[i].precioRecuperoSpecified = false;

                            // The price is rounded to three decimals, so 123.45678 becomes
                            // 123.457. Math.Round on a decimal rounds a midpoint to even, so
                            // 1.0005 becomes 1.000.
                            site[i].precioUnitario = System.Math.Round(FuncionesComunes.NNDecimal(drd["PRECIO_"]), 3); // 'Double
                            // Category code 510101 and breed code 1 are fixed for every item.
                            site[i].codCategoria = 510101; // 'codigo lsfe ganado vacuno

                            site[i].raza = new JaldaVan.WSLSP.Raza();
                            site[i].raza.codRaza = 1;
                            // Assigning ++i back to i still leaves it exactly one higher after
                            // each pass.
                            i = ++i;
                        }

                        // Replaces the previous row's item list on the shared request.
                        solicitud.itemDetalleLiquidacion = site;
                        identificadormovi.NUMERO_ = maesclie.IDENTI_;
                        identificadormovi.Validar();

                        //'--consumir el servicio WSLSP--
                        ServicePointManager.ServerCertificateValidationCallback = new RemoteCertificateValidationCallback(ValidarCertificado);
                        // Setting the callback on ServicePointManager affects every HTTPS
                        // connection in the AppDomain, not only this client. The timeout is in
                        // milliseconds, so 300000 allows five minutes per call.
                        wsLSP.Timeout = 300000;

                        // The call is synchronous. A SOAP fault or timeout throws into the per-row
                        // catch, so that entry gets no CAE update and is not passed to Modificar.
                        WSLSP.LiquidacionDetalleRespuesta response = wsLSP.generarLiquidacion(objAuthLSP, solicitud);

                        // A CAE is taken as granted only when the header exists and caeSpecified
                        // is set. Anything else goes to the error branch.
                        if (response.cabecera != null && response.cabecera.caeSpecified)  //' si no tiene errores siempre tiene el CAE
                        {
                            maesmovi.NROCAE_ = response.cabecera.cae.ToString();
                            maesmovi.FECCAE_ = response.cabecera.fechaVencimientoCae;
                            // CAE_ID_ is filled from the barcode number converted by NNInt32. The
                            // expiry date is stored as returned.
                            maesmovi.CAE_ID_ = FuncionesComunes.NNInt32(response.cabecera.nroCodigoBarras);

                            if (blnVerboseMode)
                                FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante: " + maesmovi.COMPRO_ + maesmovi.NROCOM_ + " CAE OBTENIDO: " + maesmovi.NROCAE_ + "\n", false);

                        }
                        else
                        {
                            // On rejection, NROCAE_ holds "ERROR:" followed by one code and
                            // description line per returned error. The rejection reason is
                            // therefore saved in the CAE field itself.
                            maesmovi.NROCAE_ = "ERROR:";
                            if (response.errores[0].descripcion != null)
                            {
                                foreach (WSLSP.CodigoDescripcion codDesc in response.errores)
                                {
                                    maesmovi.NROCAE_ = maesmovi.NROCAE_ + "\r\nCodigo:" + codDesc.codigo + "\tDescriccion:" + codDesc.descripcion + "\n";
                                }
                            }

                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante: " + maesmovi.COMPRO_ + maesmovi.NROCOM_ + " ERRORES EN CAE:" + maesmovi.NROCAE_ + "\n", false);
                        }

                        // The value is cut to its first 512 characters before saving, so a long
                        // error list is truncated.
                        maesmovi.NROCAE_ = FuncionesComunes.Left(maesmovi.NROCAE_, 512);

                        // A failed Modificar is turned into an exception, so the catch below logs
                        // it for this row.
                        if (maesmovi.Modificar() == false)
                        {
                            throw new Exception("Error al actualizar CAE en base de datos");
                        }
                    }
                }
                catch (Exception ex)
                {
                    // The catch logs and moves on to the next row, so one failing entry does not
                    // stop the batch. Nothing is rethrown.
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante:" + maesmovi.COMPRO_ + maesmovi.NROCOM_ + "Error:" + ex.Message, false);

                }

            }



        }

        /// <summary>
        /// Reads every *ERROR.txt file in DirInput and requests a WSFEv1 CAE for each line not
        /// already authorized. It writes one result line per input line to a file of the same name,
        /// with EXITO in place of ERROR, under DirOutput. Both directories are joined to file names
        /// by plain concatenation, so each must end with a directory separator.
        /// </summary>
        public void SendCAERequestV1_CSV (string DirInput,string DirOutput, string strUrlWsaaWsdl, string strIdServicioNegocio, 
            string strRutaCertSigner, string strUrlWsdlWsfe, string strCuit, bool blnVerboseMode = false, string Delimitador = ";")
        {
            ServiciosEncriptados.LoginTicket ltc = null;
            string strTokenCert = "";
            string strSignCert = "";

            //Esta llamada crea el LoginTicket obteniendo por este medio el token y el signo que nos identificará ante la AFIP para utilizar los servicios
            try
            {
                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strIdServicioNegocio:" + strIdServicioNegocio + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strUrlWsaaWsdl:" + strUrlWsaaWsdl + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strRutaCertSigner:" + strRutaCertSigner + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "blnVerboseMode:" + blnVerboseMode.ToString() + "\n", false);
                }

                ltc = new ServiciosEncriptados.LoginTicket();

                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.ObtenerLoginTicketResponse", false);
                }

                // One ticket per call: the same token and sign are used for every file and line
                // below.
                ltc.ObtenerLoginTicketResponse(strIdServicioNegocio, strUrlWsaaWsdl, strRutaCertSigner, blnVerboseMode, strCuit, "");


                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.ObtenerLoginTicketResponse fin", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Token: " + ltc.Token + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Sign: " + ltc.Sign + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.GenerationTime: " + FuncionesComunes.NNString(ltc.GenerationTime) + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.ExpirationTime: " + FuncionesComunes.NNString(ltc.ExpirationTime) + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.Service: " + ltc.Service + "\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ltc.UniqueId: " + ltc.UniqueId.ToString() + "\n", false);
                }
                strTokenCert = ltc.Token;
                strSignCert = ltc.Sign;
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(ArchLogCAE, "Error:" + ex.Message + "\n", false);
                // Rethrowing here means no input file is opened or renamed.
                throw;
            }

            //--FEv1--
            JaldaVan.WSFEv1.Service wsSrv = new JaldaVan.WSFEv1.Service();
            wsSrv.Url = strUrlWsdlWsfe;

            JaldaVan.WSFEv1.FEAuthRequest objAuth = new JaldaVan.WSFEv1.FEAuthRequest();
            // long.Parse runs outside any try, so a non-numeric CUIT fails the call before any
            // file is read.
            objAuth.Cuit = long.Parse(strCuit);
            objAuth.Token = strTokenCert;
            objAuth.Sign = strSignCert;

            // req and cab are reused for every line, and only their assigned fields change. det is
            // replaced with a fresh object per line further down.
            JaldaVan.WSFEv1.FECAERequest req = new JaldaVan.WSFEv1.FECAERequest();
            JaldaVan.WSFEv1.FECAECabRequest cab = new JaldaVan.WSFEv1.FECAECabRequest();
            JaldaVan.WSFEv1.FECAEDetRequest det = new JaldaVan.WSFEv1.FECAEDetRequest();

            // The certificate callback is installed once, before any file, and applies
            // process-wide through ServicePointManager.
            ServicePointManager.ServerCertificateValidationCallback = new RemoteCertificateValidationCallback(ValidarCertificado);

            DirectoryInfo di = new DirectoryInfo(DirInput);
            // The pattern picks names ending in ERROR.txt. Each file is renamed after processing,
            // so it is not picked up again.
            foreach(FileInfo fi in di.GetFiles("*ERROR.txt"))
            {
                StreamWriter wr = new StreamWriter(DirOutput + fi.Name.Replace("ERROR","EXITO"));
                StringBuilder sb = new StringBuilder();
                // TextFieldParser splits each line on Delimitador, default ";", and handles quoted
                // fields.
                using (Microsoft.VisualBasic.FileIO.TextFieldParser parser = new Microsoft.VisualBasic.FileIO.TextFieldParser(fi.OpenText()))
                {
                    parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited;

                    //Definir el delimitador pueden ser varios
                    parser.SetDelimiters(Delimitador);
                    string[] regTemp = null;

                    while (!parser.EndOfData)
                    {
                        // Leemos los datos de fichero
                        regTemp = parser.ReadFields();
                        // Each record needs at least 17 fields. Field 0 is used as the voucher
                        // type (cab.CbteTipo), 1 as point of sale, 2 as number and 3 as date.
                        // Fields 8 and 9 are the receiver's document type and number, 10 the
                        // non-taxed amount, and 11–13 and 14–16 two VAT groups of id, base and
                        // amount. These conversions run before the per-line try, so an exception
                        // here ends the whole method.
                        short in_ImpTotal = FuncionesComunes.NNInt16(regTemp[0]),
                            in_Punto_Venta = FuncionesComunes.NNInt16(regTemp[1]);
                        int in_Numero_Comprobante = FuncionesComunes.NNInt32(regTemp[2]);
                        string in_Fecha_comprobante = regTemp[3];
                        Int32 in_Concepto = FuncionesComunes.NNInt16(regTemp[4]);
                        string in_Fecha_Vencimiento = regTemp[5], in_FechaServDesde = regTemp[6], in_FechaServHasta = regTemp[7];
                        Int32 in_Tipo_Doc_Receptor = FuncionesComunes.NNInt16(regTemp[8]);
                        Int64 in_Nro_Doc_Receptor = FuncionesComunes.NNInt64(regTemp[9]);
                        double in_Importe_No_Gravado = FuncionesComunes.NNDouble(regTemp[10]);
                        Int16 in_Id_IVA = FuncionesComunes.NNInt16(regTemp[11]);
                        double in_Base_Imponible = FuncionesComunes.NNDouble(regTemp[12]);
                        double in_Importe_IVA = FuncionesComunes.NNDouble(regTemp[13]);
                        Int16 in_Id_IVA3 = FuncionesComunes.NNInt16(regTemp[14]);
                        double in_Base_Imponible3 = FuncionesComunes.NNDouble(regTemp[15]);
                        double in_Importe_IVA3 = FuncionesComunes.NNDouble(regTemp[16]);

                        string LineaArchivo = "";
                        // Every output line starts by echoing type, point of sale and number; for
                        // type 6, point 2 and number 150 that is "6;2;150;".
                        LineaArchivo += in_ImpTotal.ToString() + Delimitador + in_Punto_Venta.ToString() + Delimitador + in_Numero_Comprobante.ToString() + Delimitador;

                        try
                        {
                            MOVCONTABLES cbte = new MOVCONTABLES(Ent);
                            // NROCOM_ joins point of sale and number with no padding, so point 2
                            // and number 150 give "2150".
                            cbte.NROCOM_ = in_Punto_Venta.ToString() + in_Numero_Comprobante.ToString();
                            cbte.IVA1_ = FuncionesComunes.NNDecimal(in_Importe_IVA);
                            cbte.IVA2_ = FuncionesComunes.NNDecimal(in_Importe_IVA3);

                            cab.CantReg = 1; // Cantidad de comprobantes en lote
                            cab.CbteTipo = in_ImpTotal; // Tipo de comprobante (ver tipos disponibles)
                            cab.PtoVta = in_Punto_Venta;  // Punto de venta

                            // YaTieneCAE_wsfev1 decides whether the voucher already has a CAE; if
                            // so, no new request is sent. The else branch reports NROCAE_ and
                            // FECCAE_ from cbte, so it relies on that call having filled them.
                            if (!YaTieneCAE_wsfev1(cbte, strUrlWsdlWsfe, strTokenCert, strSignCert, strCuit, in_Numero_Comprobante, in_ImpTotal, cab.PtoVta))
                            {
                                if (blnVerboseMode)
                                {
                                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "No Tiene CAE: " + in_ImpTotal.ToString() + "-" + in_Punto_Venta.ToString() + "-" + in_Numero_Comprobante.ToString() + "\n", false);
                                }

                                // Los importes se ajustan para reflejar 2 decimales
                                det = new JaldaVan.WSFEv1.FECAEDetRequest();
                                // Each voucher is sent alone: CbteDesde and CbteHasta hold the
                                // same number and CantReg is 1.
                                det.CbteDesde = in_Numero_Comprobante;  // Numero de comprobante o numero del primer comprobante en el lote
                                det.CbteHasta = in_Numero_Comprobante;  // Numero de comprobante o numero del ultimo comprobante en el lote
                                det.CbteFch = in_Fecha_comprobante; // (Opcional) Fecha del comprobante (yyyymmdd) o fecha actual si es nulo
                                det.Concepto = in_Concepto;// (Opcional) Concepto del Comprobante: (1)Productos, (2)Servicios, (3)Productos y Servicios
                                det.DocTipo = in_Tipo_Doc_Receptor;// (Opcional) Tipo de documento del receptor (ver tipos disponibles) 
                                det.DocNro = in_Nro_Doc_Receptor;  // (Opcional) Numero de documento del comprador
                                // Due date and service period are sent only when Concepto is above
                                // 1, that is for services or for products and services. For
                                // products they stay unset on the fresh det.
                                if (det.Concepto > 1)
                                {
                                    det.FchVtoPago = in_Fecha_Vencimiento; // (Opcional) Fecha de vencimiento del pago yyyymmdd
                                    det.FchServDesde = in_FechaServDesde; // (Opcional) Fecha de inicio del abono al que se hace referencia yyyymmdd o nulo
                                    det.FchServHasta = in_FechaServHasta; // (Opcional) Fecha de fin del abono yyyymmdd o nulo
                                }
                                // DecCoti is fixed at 1, so dividing by it leaves amounts
                                // unchanged and only the two-decimal rounding applies. The
                                // currency is sent as PES with a rate of 1.
                                decimal DecCoti = 1;

                                // VAT amounts of 21.00 and 10.50 give an ImpIVA of 31.50.
                                det.ImpIVA = Math.Round((in_Importe_IVA + in_Importe_IVA3) / (double)DecCoti, 2);// (Opcional) Suma total de los importes de IVA
                                det.ImpTotConc = Math.Round(in_Importe_No_Gravado / (double)DecCoti, 2);// (Opcional) Importe neto no gravado
                                det.MonId = "PES";			// (Opcional) Id del tipo de moneda operada (ver tipos disponibles) 
                                det.MonCotiz = FuncionesComunes.NNDouble(DecCoti);	// (Opcional) Cotización de la moneda informada (para monedas extranjeras) 
                                det.ImpNeto = 0; //Importe neto gravado
                                // When the two VAT amounts add up to zero, no Iva array is
                                // attached and ImpNeto stays 0. The total is then just the
                                // non-taxed amount.
                                if (det.ImpIVA != 0)
                                {
                                    // si existe importes de IVA se calcula base imponible
                                    WSFEv1.AlicIva[] Alicuotas = null;
                                    // Each nonzero VAT group adds an AlicIva entry and adds its
                                    // base to ImpNeto. With bases 100.00 and 50.00, ImpNeto
                                    // becomes 150.00.
                                    if (in_Importe_IVA != 0)
                                    {
                                        Array.Resize(ref Alicuotas, 1);
                                        Alicuotas[0] = new WSFEv1.AlicIva();
                                        Alicuotas[0].Id = in_Id_IVA; //Identificación del tipo de IVA 
                                        Alicuotas[0].Importe = Math.Round(in_Importe_IVA / (double)DecCoti, 2); //Importe
                                        Alicuotas[0].BaseImp = Math.Round(in_Base_Imponible / (double)DecCoti, 2); // Base imponible 
                                        det.ImpNeto = Math.Round(det.ImpNeto + Alicuotas[0].BaseImp, 2);
                                        if (blnVerboseMode)
                                        {
                                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "Alicuotas[0].Id:" + in_Id_IVA.ToString() + " Importe:" + Alicuotas[0].Importe.ToString() + " BaseImp:" + Alicuotas[0].BaseImp.ToString() + "\n", false);
                                        }
                                    }
                                    // The second group goes into index 1 of a two-element array.
                                    if (in_Importe_IVA3 != 0)
                                    {
                                        Array.Resize(ref Alicuotas, 2);
                                        Alicuotas[1] = new WSFEv1.AlicIva();
                                        Alicuotas[1].Id = in_Id_IVA3; //Identificación del tipo de IVA 
                                        Alicuotas[1].Importe = Math.Round(in_Importe_IVA3 / (double)DecCoti, 2); //Importe
                                        Alicuotas[1].BaseImp = Math.Round(in_Base_Imponible3 / (double)DecCoti, 2); // Base imponible 
                                        det.ImpNeto = Math.Round(det.ImpNeto + Alicuotas[1].BaseImp, 2);
                                        if (blnVerboseMode)
                                        {
                                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "Alicuotas[0].Id:" + in_Id_IVA3.ToString() + " Importe:" + Alicuotas[1].Importe.ToString() + " BaseImp:" + Alicuotas[1].BaseImp.ToString() + "\n", false);
                                        }

                                    }
                                    det.Iva = Alicuotas;
                                }

                                // The total is the sum of the three parts, rounded to two
                                // decimals. With ImpIVA 31.50, ImpNeto 150.00 and ImpTotConc 5.00,
                                // ImpTotal is 186.50.
                                det.ImpTotal = Math.Round(det.ImpIVA + det.ImpNeto + det.ImpTotConc, 2);
                                if (blnVerboseMode)
                                {
                                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Nro Comp:" + in_ImpTotal.ToString() + "-" + in_Punto_Venta.ToString() + "-" + in_Numero_Comprobante.ToString() + " IVA:" + det.ImpIVA.ToString() + " Neto:" + det.ImpNeto.ToString() + " ImpTotConc:" + det.ImpTotConc.ToString() + " ImpTotal:" + det.ImpTotal.ToString(), false);
                                }
                                // The shared header is attached again and the detail array is
                                // rebuilt, so each call carries only this line's voucher.
                                req.FeCabReq = cab;

                                JaldaVan.WSFEv1.FECAEDetRequest[] DetRequest = null;
                                Array.Resize(ref DetRequest, 1);
                                DetRequest[0] = det;
                                req.FeDetReq = DetRequest;

                                //Call a Metodo.
                                JaldaVan.WSFEv1.FECAEResponse response = wsSrv.FECAESolicitar(objAuth, req);

                                // Any result other than "R" is treated as granted, and only the
                                // first detail response is read.
                                if (response.FeCabResp.Resultado != "R")
                                {

                                    cbte.NROCAE_ = response.FeDetResp[0].CAE;
                                    // CAEFchVto arrives as yyyyMMdd text. Left 4, Mid 5,2 and
                                    // Right 2 give the year, month and day for the DateTime.
                                    cbte.FECCAE_ = new DateTime(FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Left(response.FeDetResp[0].CAEFchVto, 4))), FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Mid(response.FeDetResp[0].CAEFchVto, 5, 2))), FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Right(response.FeDetResp[0].CAEFchVto, 2))));//formatear "yyyyMMdd"
                                    // CAE_ID_ takes the first voucher number the service echoes
                                    // back.
                                    cbte.CAE_ID_ = FuncionesComunes.NNInt32(response.FeDetResp[0].CbteDesde);

                                    if (blnVerboseMode)
                                        FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante: " + cbte.COMPRO_ + cbte.NROCOM_ + " CAE OBTENIDO: " + cbte.NROCAE_ + "\n", false);

                                    // The success line appends the CAE and the expiry text, then
                                    // EXITO followed directly by the current time, with no
                                    // delimiter between them.
                                    LineaArchivo += cbte.NROCAE_ + Delimitador + response.FeDetResp[0].CAEFchVto + Delimitador + "EXITO" + FuncionesComunes.Now().ToString() + "\n";
                                }
                                else
                                {
                                    // On rejection the message gathers detail observations, then
                                    // request-level errors, then events, each as its own
                                    // CODIGO/Descripcion line.
                                    cbte.NROCAE_ = "ERROR:";
                                    if (response.FeDetResp[0].Observaciones != null)
                                    {
                                        foreach (JaldaVan.WSFEv1.Obs err in response.FeDetResp[0].Observaciones)
                                        {
                                            cbte.NROCAE_ = cbte.NROCAE_ + "\r\nCODIGO:" + err.Code.ToString() + "\tDescripcion:" + err.Msg + " " + "\r\n";
                                        }
                                    }
                                    if (response.Errors != null)
                                    {
                                        foreach (JaldaVan.WSFEv1.Err err in response.Errors)
                                        {
                                            cbte.NROCAE_ = cbte.NROCAE_ + "\r\nCODIGO:" + err.Code.ToString() + "\tDescripcion:" + err.Msg + " " + "\r\n";
                                        }
                                    }
                                    if (response.Events != null)
                                    {
                                        foreach (JaldaVan.WSFEv1.Evt err in response.Events)
                                        {
                                            cbte.NROCAE_ = cbte.NROCAE_ + "\r\nCODIGO:" + err.Code.ToString() + "\tDescripcion:" + err.Msg + " " + "\r\n";
                                        }
                                    }

                                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante: " + in_ImpTotal.ToString() + "-" + in_Punto_Venta.ToString() + "-" + in_Numero_Comprobante.ToString() + " ERRORES EN CAE:" + cbte.NROCAE_ + "\n", false);
                                    // Rejected lines get 0 and - in the CAE and expiry columns,
                                    // followed by the message and a timestamp.
                                    LineaArchivo += "0" + Delimitador + "-" + Delimitador + cbte.NROCAE_ + FuncionesComunes.Now().ToString() + "\n";
                                }
                            }
                            else
                            {
                                // Already-authorized vouchers are always logged, even when verbose
                                // mode is off.
                                FuncionesComunes.WriteServiceLog(ArchLogCAE, "YA Tiene CAE: " + in_ImpTotal.ToString() + "-" + in_Punto_Venta.ToString() + "-" + in_Numero_Comprobante.ToString() + "\n", false);
                                LineaArchivo += cbte.NROCAE_ + Delimitador + cbte.FECCAE_.ToString("yyyyMMdd") + Delimitador + "YA Tiene CAE: " + FuncionesComunes.Now().ToString() + "\n";
                            }
                        }
                        catch (Exception ex)
                        {
                            // A failure is logged with the file path and the raw fields rejoined
                            // by the delimiter. It is then written as a 0;- line with the
                            // exception message, so the output keeps one line per input line.
                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "Error al Procesar archivo:" + fi.FullName + "Linea:" + string.Join(Delimitador, regTemp) + "\n" + ex.Message + "\n", false);
                            LineaArchivo += "0" + Delimitador + "-" + Delimitador + ex.Message + " " + "\r\n" + FuncionesComunes.Now().ToString() + "\n";
                        }
                        sb.Append(LineaArchivo);
                    }
                }
                // The whole result is written at once after the last line. WriteLine adds one more
                // newline after the content.
                wr.WriteLine(sb.ToString());
                wr.Flush();
                wr.Dispose();
                // The input is renamed only after its output is written, so a file whose
                // processing throws keeps its ERROR name and is read again on a later run. Replace
                // swaps every occurrence of ERROR in the name, not only the suffix.
                fi.MoveTo(DirInput + fi.Name.Replace("ERROR", "IMPORTADO"));
            }
        }
    }

}
