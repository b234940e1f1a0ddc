/*
 * Collects static helpers shared across the program: file paths and logging, gzip file
 * compression, hashing, Spanish text for amounts, months and weekdays, building SQL literals,
 * null-tolerant conversion of database values, mail sending, and copying DataRow values into typed
 * objects. The path properties create their folders on demand, and WriteLog and WriteServiceLog
 * both write through AppendStrFile, which rotates a file once it grows past a size limit.
 * LastErrors and sAppendStr are process-wide static state that those logging calls update. The SQL
 * helpers turn values into literal text through the NN conversion functions, so database nulls
 * become NULL or a default value rather than exceptions. Most helpers swallow failures and return
 * a fallback value, such as an empty string, zero, "Error" or "Error.".
 */
using System;
using System.Net.Mail;
using System.Data;
using System.IO;
using System.Net.NetworkInformation;
using System.Security.Cryptography;
using System.Text;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Reflection;

namespace Comunes
{

    public partial class FuncionesComunes
    {
        /// <summary>
        /// Backing store for LastErrors; it stays null until that property is first read.
        /// </summary>
        private static Dictionary<string, Exception> LastErrors_;

        /// <summary>
        /// Returns the MD5 digest of the input as 32 lowercase hex characters, two per digest byte.
        /// A null input throws from the encoder.
        /// </summary>
        public static string GetMd5Hash(string input)
        {
            MD5 md5Hash = MD5.Create();

            // Encoding.Default is the ANSI code page on .NET Framework and UTF-8 on .NET Core, so
            // text with non-ASCII characters can hash differently between runtimes.
            byte[] data = md5Hash.ComputeHash(Encoding.Default.GetBytes(input));

            StringBuilder sBuilder = new StringBuilder();

            for (int i = 0; i <= data.Length - 1; i++)
            {
                sBuilder.Append(data[i].ToString("x2"));
            }

            return sBuilder.ToString();
        }

        /// <summary>
        /// Builds one line per interface whose status is Up, holding only its interface type name
        /// (for example "Ethernet\nLoopback\n"); it returns an empty string when no interface is
        /// up.
        /// </summary>
        public static string GetNetworkStatus()
        {
            string s = "";
            foreach (var f in NetworkInterface.GetAllNetworkInterfaces())
            {
                if (f.OperationalStatus == OperationalStatus.Up)
                {
                    s += f.NetworkInterfaceType.ToString() + "\n";
                }
            }

            return s;
        }

        /// <summary>
        /// Per-user local application-data folder plus a fixed subfolder. The folder is created on
        /// each read if it is missing, so callers can write into it at once.
        /// </summary>
        public static string LOCAL_PATH
        {
            get
            {
                string sRes = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
                // The trailing separator lets callers append a file name directly, as WriteLog
                // does with the log file name.
                sRes = sRes + PathSeparator + "MELVAZA" + PathSeparator;
                if (!Directory.Exists(sRes))
                    Directory.CreateDirectory(sRes);
                return sRes;
            }
        }
        /// <summary>
        /// Uses the process working directory, which can change at run time and need not be the
        /// folder of the executable.
        /// </summary>
        public static string APP_PATH
        {
            get
            {
                return System.Environment.CurrentDirectory + PathSeparator;
            }
        }
        /// <summary>
        /// Platforms whose OS version string starts with "Unix" get a forward slash; all others get
        /// a backslash.
        /// </summary>
        public static string PathSeparator
        {
            get
            {
                if (Environment.OSVersion.VersionString.StartsWith("Unix"))
                {
                    return "/";
                }
                else
                {
                    return @"\";
                }
            }
        }
        /// <summary>
        /// Same pattern as LOCAL_PATH but under the user's documents folder, again created on
        /// demand and returned with a trailing separator.
        /// </summary>
        public static string MYDOCS_PATH
        {
            get
            {
                string sRes = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);
                sRes = sRes + PathSeparator + "MelvaZa" + PathSeparator;
                if (!Directory.Exists(sRes))
                    Directory.CreateDirectory(sRes);
                return sRes;
            }
        }
        /// <summary>
        /// Lazily creates the shared dictionary on first access. Keys are the caller's info
        /// strings, so each key keeps only its most recent exception.
        /// </summary>
        public static Dictionary<string, Exception> LastErrors
        {
            get
            {
                if (LastErrors_ == null)
                    LastErrors_ = new Dictionary<string, Exception>();
                return LastErrors_;
            }
        }

        /// <summary>
        /// Records the exception under sinfo in LastErrors, replacing any earlier entry with the
        /// same key, and writes a separator plus a dated entry to MELVAZA.LOG in LOCAL_PATH. Every
        /// failure is swallowed, so this can be called from inside catch blocks.
        /// </summary>
        public static void WriteLog(Exception ex, string sinfo)
        {

            try
            {
                // The indexer overwrites any existing entry, so a repeated key does not throw as
                // Add would.
                LastErrors[sinfo] = ex;
                string ArchLog = LOCAL_PATH + "MELVAZA.LOG";

                // The separator and the entry are two separate appends, and each append checks the
                // size limit, so a rotation can fall between them and leave the separator in the
                // renamed file.
                AppendStrFile(ArchLog, new string('-', 50) + "\r\n", 512);
                string logEntry = @"Fecha: " + DateTime.Now.ToShortDateString() +
                    " | " + DateTime.Now.ToShortTimeString() + " | " + "\r\nFuente: " + ex.Source +
                    " | " + "\r\nMensaje: " + ex.Message + " | " + "\r\nTrace: " + ex.StackTrace + " | " + "\r\n";
                AppendStrFile(ArchLog, logEntry, 512);
            }
            catch (Exception)
            { }

        }


        // metodo para comprimir archivos
        public static void ComprimirArchivo(String archivoEntrada, String archivoSalida)
        {
            // Reads the whole input into memory and writes it through a GZipStream into a new
            // output file, which File.Create truncates if it already exists.
            using (System.IO.FileStream source = System.IO.File.OpenRead(archivoEntrada))
            {
                using (System.IO.FileStream destination = System.IO.File.Create(archivoSalida))
                {
                    // The GZipStream sits innermost so that it is disposed first and writes the
                    // gzip trailer into destination before destination is closed.
                    using (System.IO.Compression.GZipStream output = new System.IO.Compression.GZipStream(destination, System.IO.Compression.CompressionMode.Compress))
                    {
                        // The buffer is one byte larger than the file, and only the count that
                        // Read returns is written. The file length must fit in an Int32.
                        byte[] bytes = new byte[Convert.ToInt32(source.Length) + 1];
                        int read = source.Read(bytes, 0, bytes.Length);
                        output.Write(bytes, 0, read);
                    }
                }
            }
        }
        // metodo para descomprimir archivos
        public static void DescomprimirArchivo(String archivoEntrada, String archivoSalida)
        {
            // descomprimir el archivo
            using (System.IO.FileStream source = System.IO.File.OpenRead(archivoEntrada))
            {
                // File.Create truncates an existing output file, so a failure partway through
                // leaves a partial file.
                using (System.IO.FileStream destination = System.IO.File.Create(archivoSalida))
                {
                    // Decompression wraps the source stream, reading gzip data from archivoEntrada
                    // and writing raw bytes to destination.
                    using (System.IO.Compression.GZipStream input = new System.IO.Compression.GZipStream(source, System.IO.Compression.CompressionMode.Decompress))
                    {
                        // ReadByte returns -1 at end of stream and 0 to 255 otherwise, so the
                        // Convert.ToByte call always fits. Copying one byte at a time works for
                        // any size but is slow on large files.
                        int data = input.ReadByte();
                        while (data != -1)
                        {
                            destination.WriteByte(Convert.ToByte(data));
                            data = input.ReadByte();
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Static initializer that evaluates LOCAL_PATH during type initialization, which also
        /// creates the folder. WriteLog declares its own local variable with the same name, which
        /// hides this field inside that method.
        /// </summary>
        private static readonly string ArchLog = LOCAL_PATH + "IONES.LOG";
        /// <summary>
        /// Holds the last line handed to AppendStrFile, written in that method's finally block
        /// whether or not the append worked.
        /// </summary>
        public static string sAppendStr = "";



        /// <summary>
        /// Prefixes the line with the current date and time in the current culture's default format
        /// plus a dash, ends it with CRLF and appends it under the same 512 size limit.
        /// </summary>
        public static void WriteServiceLog(string sArch, string sLine)
        {
            AppendStrFile(sArch, DateTime.Now.ToString() + "-" + sLine + "\r\n", 512);
        }

        /// <summary>
        /// Appends text to sPath, first renaming the file if it has outgrown nKb. Errors from both
        /// the rotation and the write are swallowed, so a failed log write never reaches the
        /// caller.
        /// </summary>
        public static void AppendStrFile(string sPath, string sLine, int nKb = 512)
        {
            try
            {
                FileInfo fi = new FileInfo(sPath);
                lock (fi)
                {
                    // The size is divided by 1000, so the default 512 rotates once the file
                    // exceeds 512,000 bytes. A missing file skips rotation.
                    if (fi.Exists && fi.Length / 1000.0 > nKb)
                    {
                        // The new name appends year, two-digit month, day, hour and minute plus
                        // ".log", for example "app.log" becomes "app.log.<yyyyMMddHHmm>.log". If
                        // the rename fails, for instance because a file from the same minute
                        // already exists, the error is ignored and the text is appended to the
                        // oversized file.
                        fi.MoveTo(sPath + "." + DateTime.Now.Year.ToString() + DateTime.Now.Month.ToString("00") + DateTime.Now.Day.ToString("00") +
                            DateTime.Now.Hour.ToString("00") + DateTime.Now.Minute.ToString("00") + ".log");
                    }
                }
            }
            catch (Exception)
            {
            }
            try
            {
                // AppendAllText creates the file when it is absent, which covers both the first
                // write and the write just after a rotation.
                System.IO.File.AppendAllText(sPath, sLine);
                return;
            }
            catch (Exception)
            {
            }
            finally
            {
                // This finally block also runs after the return above, so the latest line is kept in
                // sAppendStr whether or not the write worked. Earlier lines are not kept.
                sAppendStr = sLine;
            }
        }

        /// <summary>
        /// Distinguishes adding a record (1) from modifying one (2).
        /// </summary>
        public enum Accion
        {
            Agregar = 1,
            Modificar = 2
        }

        /// <summary>
        /// Values 1 to 4, stored as short.
        /// </summary>
        public enum EAplica : short
        {
            apNormal = 1,
            apNoAplicar = 2,
            apTodos = 3,
            apEntMercaderia = 4
        }

        /// <summary>
        /// Detail modes 1 to 4, stored as short.
        /// </summary>
        public enum EDetall : short
        {
            deConDetalle = 1,
            deOpcional = 2,
            deSinDetalle = 3,
            deCargaComp = 4
        }

        /// <summary>
        /// Cheque states 1 to 8. The extra names below reuse those values, so converting a value
        /// back to a name with ToString or Enum.GetName may return any of the names that share it;
        /// compare by value, not by name. Default (0) is the only value outside 1 to 8.
        /// </summary>
        public enum EEstadosCheques : short
        {
            ecEn_Cartera = 1,
            ecDepositado = 2,
            ecEntregado = 3,
            ecCanjeado = 4,
            ecPropio_Emitido = 5,
            ecRechazado = 6,
            ecAnulado = 7,
            ecCancelado = 8
            ,
            // Spellings the callers use.
            Default = 0, EnCartera = 1, Cartera = 1, CARTERA_ = 1, Stock = 1, State1CobroSinConf = 1,
            Entregado = 3, State3EmisDadoBaja = 3, Emitido = 5, Anulado = 7, ANULADAS = 7
        }

        /// <summary>
        /// Payment forms 1 to 4. Contado and Efectivo both equal fpContado, and Cta_Cte equals
        /// fpCtaCte.
        /// </summary>
        public enum EForPag : short
        {
            fpContado = 1,
            fpCtaCte = 2,
            fpTodas = 3,
            fpNinguna = 4
            ,
            Contado = 1, Efectivo = 1, Cta_Cte = 2
        }

        /// <summary>
        /// Values 1 to 3 carry the meanings in their summaries, which differ between collections
        /// and payments. Values 4 and 5 split cash payment into cash-only and non-cash.
        /// </summary>
        public enum EForPagos : short
        {
            /// <summary>
            /// COBRANZAS: Contado | PAGOS: Contado
            /// </summary>
            fpContado = 1,
            /// <summary>
            /// COBRANZAS: Cuenta Corriente | PAGOS: Cuenta Corriente
            /// </summary>
            fpCtaCte = 2,
            /// <summary>
            /// COBRANZAS: Financiacion Propia | PAGOS: Anticipo Prov.
            /// </summary>
            fpFinanciacionPropia = 3
            ,
            ContadoSoloEfectivo = 4,
            ContadoSinEfectivo = 5
        }

        /// <summary>
        /// Identity document types, numbered 1 to 5.
        /// </summary>
        public enum EIdentificadores
        {
            idCUIT = 1,
            idCUIL = 2,
            idDNI = 3,
            idLC = 4,
            idLE = 5
        }

        /// <summary>
        /// Accounting imputation codes 1 to 34. The later short names reuse those numbers (for
        /// example Neto2 and Ventas are both 4). RetencionesMunicipales maps to the payments code
        /// 29 and RetencionesOtras to 31, and RetencionesSuss = 35 is the only code with no
        /// i-prefixed counterpart.
        /// </summary>
        public enum EImputaciones
        {
            iCompras = 1,
            iIVA_Credito_Fiscal = 2,
            iProveedores = 3,
            iVentas = 4,
            iIVA_Debito_Fiscal = 5,
            iDeudores = 6,
            iPercepciones_IVA = 7,
            iDescuentos_Ventas = 8,
            iCajas = 9,
            iCheques_Cartera = 10,
            iBancos = 11,
            iPercepciones_IngBrutos = 12,
            iRetenciones_IVA_Cobranza = 13,
            iRetenciones_IngBrutos_Cobranza = 14,
            iRetenciones_Ganancias_Cobranza = 15,
            iRetenciones_IVA_Pagos = 16,
            iRetenciones_IngBrutos_Pagos = 17,
            iRetenciones_Ganancias_Pagos = 18,
            iIngresos_Deducciones = 19,
            iEgresos_Deducciones = 20,
            iAnticipos_Proveedores = 21,
            iAnticipos_Deudores = 22,
            iIngresos_Deducciones2 = 23,
            iEgresos_Deducciones2 = 24,
            iDescuentos_Cobranzas = 25,
            // Nuevos
            iTarjetas = 26,
            iPresentacionTarjetas = 27,
            iRetenciones_Municipal_Cobranza = 28,
            iRetenciones_Municipal_Pagos = 29,
            iRetenciones_Varias_Cobranza = 30,
            iRetenciones_Varias_Pagos = 31,
            iPercepciones_Ganancias = 32,
            iPercepciones_Varias = 33,
            iImpuestosInternos = 34
            ,
            // Spellings the callers use.
            Compras = 1, Neto1 = 1, Iva1 = 2, Proveedores = 3, Ventas = 4, Neto2 = 4, Iva2 = 5, Clientes = 6,
            PercepcionesIva = 7, Percepciones = 7, Descuentos = 8, Efectivo = 9, ChequesTerceros = 10, Transferencias = 11,
            PercepcionesIIBB = 12, RetIva = 13, RetDgr = 14, RetGanancias = 15, RetencionesIva = 16, RetencionesIIBB = 17,
            RetencionesGanancias = 18, Tarjetas = 26, CuponesALiquidar = 27, RetencionesMunicipales = 29,
            RetencionesOtras = 31, PercepcionesGanancias = 32, PercepcionesOtras = 33, ImpuestosInternos = 34,
            RetencionesSuss = 35
        }

        /// <summary>
        /// VAT book selector, values 1 to 4.
        /// </summary>
        public enum ELibIVA : short
        {
            liVentas = 1,
            liCompras = 2,
            liNinguno = 3,
            liTodos = 4
        }

        public enum EPerfiles
        {
            tpVentas = 1,
            tpCompras = 2,
            tpNinguno = 3,
            tpAmbos = 4
            ,
            TODOS = 4
        }

        /// <summary>
        /// Account types. Positive values are single kinds, and the negative values are used for
        /// groupings such as all, debtors and creditors.
        /// </summary>
        public enum ETipCue : short
        {
            ctClientes = 1,
            ctProveedores = 2,
            ctTitulares = 3,
            ctEgresos_Varios = 4,
            ctIngresos_Varios = 5,
            ctTodos = -1,
            ctDeudores = -2,
            ctAcreedores = -3
        }

        /// <summary>
        /// Numbering mode: 1 for a number typed in and 2 for one produced by a generator.
        /// </summary>
        public enum ETipNum : short
        {
            tnIngresado = 1,
            tnGenerador = 2
        }

        /// <summary>
        /// Module codes 1 to 8 plus alternative names that reuse them. Egreso shares 5 with Pagos,
        /// and Modulo and Varios share 6 with tcInternos.
        /// </summary>
        public enum ETipo : short
        {
            //Comprobantes
            tcVentas = 1,
            tcCompras = 2,
            tcStock = 3,
            //Recibos y Pagos
            tcCobros = 4,
            tcPagos = 5,
            tcInternos = 6,
            tcRetencionesPagos = 7,
            tcRetencionesCobros = 8
            ,
            // Spellings the callers use.
            Ventas = 1, Etvcliente = 1, Compras = 2, Stock = 3, Cobros = 4, Pagos = 5, Egreso = 5,
            Modulo = 6, Varios = 6, RetPago = 7, RetCobro = 8,
            // Kinds of sale the sales form asks about (no module type has these values).
            Factura = 101, NotaCredito = 102, Credito = 103
        }

        /// <summary>
        /// Entry types 1 to 4. Of the alias names, Presupuestario (5) and AJUSTE (6) add new
        /// values, while Auxiliar, Manual and Cierre_de_cuentas_de_resultados reuse 1, 2 and 4.
        /// </summary>
        public enum ETipoAsientos
        {
            taDiariosAutomaticos = 1,
            taDiariosManuales = 2,
            taInicioEjercicio = 3,
            taCierreEjercicio = 4
            ,
            Auxiliar = 1, Manual = 2, Cierre_de_cuentas_de_resultados = 4, Presupuestario = 5, AJUSTE = 6
        }

        /// <summary>
        /// Response codes. The values are not contiguous: 0, 1, 101 and 999.
        /// </summary>
        public enum ETipoRespuesta
        {
            SuscripcionValida = 0,
            SuscripcionNoValida = 1,
            ServicioInexistente = 101,
            ErrorInterno = 999
        }

        /// <summary>
        /// Chequebook kinds: manual (1) or preprinted (2).
        /// </summary>
        public enum ETiposChequeras
        {
            tchManual = 1,
            tchPreimpresa = 2
        }

        /// <summary>
        /// Print layout codes. Values 13, 17 and 18 have no name, so a cast from those numbers
        /// gives an unnamed value.
        /// </summary>
        public enum EnEstiloImpresion
        {
            eiSJ = 1,
            eiCRS = 2,
            eiEnter = 3,
            eiGallara = 4,
            eiPotrerillo = 5,
            eiACity = 6,
            eiDobleA4 = 7,
            eiFacuraA = 8,
            eiFacturaB = 9,
            eiBasalto = 10,
            eiPsenda = 11,
            eiHuella = 12,
            eiStandard14 = 14,
            eiAtlas = 15,
            eiAtlas2 = 16,
            eiArtComp = 19,
            eiHasar615 = 20,
            eiVital = 21,
            eiCompumed = 22,
            eiEpsonFiscal = 23,
            eiEpsonTicket = 24
        }

        /// <summary>
        /// Image categories, values 1 to 3.
        /// </summary>
        public enum EnTipoImagenes
        {
            tiIconos_16 = 1,
            tiIconos_32 = 2,
            tiFotos = 3
        }

        /// <summary>
        /// Printing back ends, values 1 to 3.
        /// </summary>
        public enum EnTipoImpresion
        {
            tiFis_Hasar = 1,
            tiMat_Escp2 = 2,
            tiWindows = 3
        }

        /// <summary>
        /// Card voucher states 1 to 4. Recibida, Liquidada and Entregada reuse 1, 3 and 4, and
        /// state 2 has only its et name.
        /// </summary>
        public enum EstadosTarjeta : int
        {
            etCartera = 1,
            etPresentado = 2,
            etLiquidado = 3,
            etEntregado = 4
            ,
            Recibida = 1, Liquidada = 3, Entregada = 4
        }

        /// <summary>
        /// Report identifiers in steps of ten from 10 to 110.
        /// </summary>
        public enum ReportesSistema : int
        {
            eAsientos = 10,
            ePercepciones = 20,
            eRetenciones = 30,
            eBalance = 40,
            eLibroDiario = 50,
            eCuentas = 60,
            eResumenIVA = 70,
            eDetallePicking = 80,
            eDetalleSerialesPicking = 90,
            eCierreIVA = 100,
            eTraspasoCajas = 110
        }
        /// <summary>
        /// Returns the latest date, at midnight, that is on or before today and falls on dow; today
        /// counts. Example: today Wednesday (3) and dow Friday (5) gives diff -2, then 5, so the
        /// result is the Friday five days earlier.
        /// </summary>
        public static DateTime UltimoDia(DayOfWeek dow)
        {
            DateTime date = DateTime.Today;
            int diff = (int)date.DayOfWeek - (int)dow;
            if (diff < 0)
                diff += 7;

            return date.AddDays(-diff);
        }

        /// <summary>
        /// Any number a Double holds counts, as in Visual Basic (an 11-digit CUIT, "1.5"); a null
        /// argument throws.
        /// </summary>
        public static bool IsNumeric(object valor)
        {
            double score;

            return Double.TryParse(valor.ToString(), out score);
        }

        /// <summary>
        /// Parses with the current culture, so the decimal separator must be the culture's. A null
        /// argument throws.
        /// </summary>
        public static bool IsDecimal(object valor)
        {
            decimal score;
            return Decimal.TryParse(valor.ToString(), out score);
        }

        /// <summary>
        /// Writes the absolute value of an amount as Spanish words followed by the cents as
        /// "NN/100.-". Any exception gives "Error.". Example: 1234.5 gives "un mil doscientos
        /// treinta y cuatro con 50/100.-".
        /// </summary>
        public static string ImporteEnLetras(double nImporte)
        {

            string sRes = "";

            string num;
            // Index 0 of every table is left null, since a zero digit is always skipped before a
            // lookup.
            string[] unidades = new string[10];
            string[] dieces = new string[6];
            string[] decenas = new string[10];
            string[] centenas = new string[10];

            try
            {
                unidades[1] = "uno";
                unidades[2] = "dos";
                unidades[3] = "tres";
                unidades[4] = "cuatro";
                unidades[5] = "cinco";
                unidades[6] = "seis";
                unidades[7] = "siete";
                unidades[8] = "ocho";
                unidades[9] = "nueve";
                dieces[1] = "once";
                dieces[2] = "doce";
                dieces[3] = "trece";
                dieces[4] = "catorce";
                dieces[5] = "quince";
                decenas[1] = "diez";
                decenas[2] = "veinte";
                decenas[3] = "treinta";
                decenas[4] = "cuarenta";
                decenas[5] = "cincuenta";
                decenas[6] = "sesenta";
                decenas[7] = "setenta";
                decenas[8] = "ochenta";
                decenas[9] = "noventa";
                centenas[1] = "cien";
                centenas[2] = "doscientos";
                centenas[3] = "trescientos";
                centenas[4] = "cuatrocientos";
                centenas[5] = "quinientos";
                centenas[6] = "seiscientos";
                centenas[7] = "setecientos";
                centenas[8] = "ochocientos";
                centenas[9] = "novecientos";

                // The sign is dropped, so -5 and 5 give the same words.
                nImporte = Math.Abs(nImporte);
                // The pattern pads to ten integer digits plus a point and two decimals, 13
                // characters in all, so every Substring index below points at a fixed digit
                // position; index 0 is only padding. For example, 1234.5 becomes
                // "0000001234.50". Amounts of a billion or more are not written out correctly.
                num = nImporte.ToString("0000000000.00");
                sRes = "";

                bool flagMillones = false;
                bool flagMiles = false;

                short d;
                short u;

                // Digits 1 to 3 are the millions group, 4 to 6 the thousands and 7 to 9 the units,
                // each read as hundreds, tens and units. This block handles the hundreds digit of
                // the millions.
                d = Convert.ToInt16(num.Substring(1, 1));
                if (d > 0)
                {
                    flagMillones = true;
                    u = Convert.ToInt16(num.Substring(2, 1));
                    sRes = sRes + centenas[d];
                    // centenas[1] is "cien", which becomes "ciento" when either following digit in
                    // the group is non-zero: 100 stays "cien" but 105 becomes "ciento cinco".
                    if (d == 1 & (u != 0 | num.Substring(3, 1) != "0"))
                        sRes = sRes + "to";
                    sRes = sRes + " ";
                }
                // Tens digit: a zero unit or a tens digit of 3 or more uses the decenas word; 11
                // to 15 use dieces, 16 to 19 join "dieci" with the unit, and 21 to 29 join
                // "veinti" with the unit.
                d = Convert.ToInt16(num.Substring(2, 1));
                if (d > 0)
                {
                    flagMillones = true;
                    u = Convert.ToInt16(num.Substring(3, 1));
                    if (d >= 3 | u == 0)
                    {
                        sRes = sRes + decenas[d];
                    }
                    else if (d == 1)
                    {
                        if (u <= 5)
                        {
                            sRes = sRes + dieces[u];
                        }
                        else
                        {
                            sRes = sRes + "dieci" + unidades[u];
                        }
                    }
                    else if (d == 2)
                    {
                        sRes = sRes + "veinti" + unidades[u];
                    }
                    // Only tens from 30 upward with a non-zero unit get " y ", as in "treinta y
                    // cuatro". The joined forms for 11 to 29 just get a space.
                    if (d >= 3 & u > 0)
                    {
                        sRes = sRes + " y ";
                    }
                    else
                    {
                        sRes = sRes + " ";
                    }
                }
                // Unit digit of the group. It is written only when the tens digit is neither 1 nor
                // 2, because those cases were already written as one word.
                d = Convert.ToInt16(num.Substring(3, 1));
                if (d > 0)
                {
                    flagMillones = true;
                    u = Convert.ToInt16(num.Substring(2, 1));
                    if (u < 1 | u > 2)
                        sRes = sRes + unidades[d];
                    // A lone 1 in the group loses its last letter, turning "uno" into "un" before
                    // "millón" or "mil".
                    if (d == 1 & u == 0)
                        sRes = sRes.Substring(0, sRes.Length - 1);
                    if (u < 1 | u > 2)
                        sRes = sRes + " ";
                }
                if (flagMillones)
                {
                    if (num.Substring(1, 3) == "1")
                    {
                        sRes = sRes + "millón ";
                    }
                    else { sRes = sRes + "millones "; }
                }

                // The thousands group (digits 4 to 6) repeats the same hundreds, tens and units
                // steps as the millions group.
                flagMiles = false;
                d = Convert.ToInt16(num.Substring(4, 1));
                if (d > 0)
                {
                    flagMiles = true;
                    u = Convert.ToInt16(num.Substring(5, 1));
                    sRes = sRes + centenas[d];
                    if (d == 1 & (u != 0 | num.Substring(6, 1) != "0"))
                        sRes = sRes + "to";
                    sRes = sRes + " ";
                }
                d = Convert.ToInt16(num.Substring(5, 1));
                if (d > 0)
                {
                    flagMiles = true;
                    u = Convert.ToInt16(num.Substring(6, 1));
                    if (d >= 3 | u == 0)
                    {
                        sRes = sRes + decenas[d];
                    }
                    else if (d == 1)
                    {
                        if (u <= 5)
                        {
                            sRes = sRes + dieces[u];
                        }
                        else
                        {
                            sRes = sRes + "dieci" + unidades[u];
                        }
                    }
                    else if (d == 2)
                    {
                        sRes = sRes + "veinti" + unidades[u];
                    }
                    if (d >= 3 & u > 0)
                    {
                        sRes = sRes + " y ";
                    }
                    else
                    {
                        sRes = sRes + " ";
                    }
                }
                d = Convert.ToInt16(num.Substring(6, 1));
                if (d > 0)
                {
                    flagMiles = true;
                    u = Convert.ToInt16(num.Substring(5, 1));
                    if (u < 1 | u > 2)
                        sRes = sRes + unidades[d];
                    if (d == 1 & u == 0)
                        sRes = sRes.Substring(0, sRes.Length - 1);
                    if (u < 1 | u > 2)
                        sRes = sRes + " ";
                }
                // "mil " follows only when some thousands digit was non-zero, so 5000 gives "cinco
                // mil " and 1000 gives "un mil ".
                if (flagMiles) sRes = sRes + "mil ";

                // The last group (digits 7 to 9) uses the same rules, but no scale word follows
                // it.
                d = Convert.ToInt16(num.Substring(7, 1));
                if (d > 0)
                {
                    flagMiles = true;
                    u = Convert.ToInt16(num.Substring(8, 1));
                    sRes = sRes + centenas[d];
                    if (d == 1 & (u != 0 | num.Substring(9, 1) != "0"))
                        sRes = sRes + "to";
                    sRes = sRes + " ";
                }
                d = Convert.ToInt16(num.Substring(8, 1));
                if (d > 0)
                {
                    flagMiles = true;
                    u = Convert.ToInt16(num.Substring(9, 1));
                    if (d >= 3 | u == 0)
                    {
                        sRes = sRes + decenas[d];
                    }
                    else if (d == 1)
                    {
                        if (u <= 5)
                        {
                            sRes = sRes + dieces[u];
                        }
                        else
                        {
                            sRes = sRes + "dieci" + unidades[u];
                        }
                    }
                    else if (d == 2)
                    {
                        sRes = sRes + "veinti" + unidades[u];
                    }
                    if (d >= 3 & u > 0)
                    {
                        sRes = sRes + " y ";
                    }
                    else
                    {
                        sRes = sRes + " ";
                    }
                }
                // Here "uno" keeps its final letter, so 21 ends in "veintiuno" and 1 in "uno".
                d = Convert.ToInt16(num.Substring(9, 1));
                if (d > 0)
                {
                    flagMiles = true;
                    u = Convert.ToInt16(num.Substring(8, 1));
                    if (u < 1 | u > 2)
                        sRes = sRes + unidades[d] + " ";
                }

                if (num.Substring(1, 9) == "0")
                {
                    sRes = "cero ";
                }

                // The last two characters of the formatted amount are the cents, always printed
                // with two digits, so 3.07 ends in "con 07/100.-".
                sRes = sRes + "con " + Convert.ToInt16(num.Substring(num.Length - 2)).ToString("00") + "/100.-";
            }
            catch (Exception)
            {
                sRes = "Error.";
            }

            return sRes;

        }

        /// <summary>
        /// Maps 1 to 12 to Spanish month names and any other number to "Error".
        /// </summary>
        public static string NombreMes(int mes)
        {
            string sRes = "";
            switch (mes)
            {
                case 1:
                    {
                        sRes = "Enero";
                        break;
                    }
                case 2:
                    {
                        sRes = "Febrero";
                        break;
                    }
                case 3:
                    {
                        sRes = "Marzo";
                        break;
                    }
                case 4:
                    {
                        sRes = "Abril";
                        break;
                    }
                case 5:
                    {
                        sRes = "Mayo";
                        break;
                    }
                case 6:
                    {
                        sRes = "Junio";
                        break;
                    }
                case 7:
                    {
                        sRes = "Julio";
                        break;
                    }
                case 8:
                    {
                        sRes = "Agosto";
                        break;
                    }
                case 9:
                    {
                        sRes = "Septiembre";
                        break;
                    }
                case 10:
                    {
                        sRes = "Octubre";
                        break;
                    }
                case 11:
                    {
                        sRes = "Noviembre";
                        break;
                    }
                case 12:
                    {
                        sRes = "Diciembre";
                        break;
                    }
                default:
                    {
                        sRes = "Error";
                        break;
                    }
            }
            return sRes;
        }

        /// <summary>
        /// Normalizes the name with Proper before matching, so "ENERO" and "enero" both give 1;
        /// Trim runs afterwards, so surrounding spaces are allowed. Unknown names give 0, and a
        /// null name throws inside Proper.
        /// </summary>
        public static int NumeroMes(string NombreMes)
        {
            switch (Proper(NombreMes).Trim())
            {
                case "Enero":
                    return 1;
                case "Febrero":
                    return 2;
                case "Marzo":
                    return 3;
                case "Abril":
                    return 4;
                case "Mayo":
                    return 5;
                case "Junio":
                    return 6;
                case "Julio":
                    return 7;
                case "Agosto":
                    return 8;
                case "Septiembre":
                    return 9;
                case "Octubre":
                    return 10;
                case "Noviembre":
                    return 11;
                case "Diciembre":
                    return 12;
                default:
                    return 0;
            }
        }

        /// <summary>
        /// Numbers days from 1 for Sunday to 7 for Saturday; the names carry no accents. A
        /// DayOfWeek value needs 1 added, because DayOfWeek counts Sunday as 0. Other numbers give
        /// "Error".
        /// </summary>
        public static string NombreDias(int ndia)
        {
            string sRes = "";
            switch (ndia)
            {
                case 1:
                    {
                        sRes = "Domingo";
                        break;
                    }
                case 2:
                    {
                        sRes = "Lunes";
                        break;
                    }
                case 3:
                    {
                        sRes = "Martes";
                        break;
                    }
                case 4:
                    {
                        sRes = "Miercoles";
                        break;
                    }
                case 5:
                    {
                        sRes = "Jueves";
                        break;
                    }
                case 6:
                    {
                        sRes = "Viernes";
                        break;
                    }
                case 7:
                    {
                        sRes = "Sabado";
                        break;
                    }
                default:
                    {
                        sRes = "Error";
                        break;
                    }
            }
            return sRes;
        }

        /// <summary>
        /// Upper-cases the first character and each character that follows a space, and lower-cases
        /// the rest, using the current culture. Only a space counts as a word break, so "ana-MARÍA
        /// lópez" becomes "Ana-maría López". A null argument throws.
        /// </summary>
        public static string Proper(string s)
        {
            int i;
            string sPrior, sCh;
            string sRes = "";
            sPrior = " ";
            sCh = "";
            for (i = 1; i <= s.Length; i++)
            {
                sCh = s.Substring(i - 1, 1);
                if (sPrior == " ")
                {
                    sCh = sCh.ToUpper();
                }
                else sCh = sCh.ToLower();
                sRes = sRes + sCh;
                sPrior = sCh;
            }
            return sRes;
        }

        /// <summary>
        /// True only for a non-null table with at least one row. The ref parameter is only read.
        /// </summary>
        public static bool DtOK(ref DataTable dt)
        {

            if (dt == null)
                return false;
            else
                return (dt.Rows.Count > 0);

        }

        /// <summary>
        /// Blank or whitespace-only text becomes the bare word NULL. Otherwise single quotes are
        /// doubled and the text is trimmed and quoted, so " O'Hara " becomes 'O''Hara'. A null
        /// argument throws.
        /// </summary>
        public static string SQLTexto(string Texto)
        {

            string sRes = "";
            if (Texto.Trim() != "")
            {
                Texto = Texto.Replace("'", "''");
                Texto = Texto.Trim();

                sRes = "'" + Texto + "'";

            }
            else
            {
                sRes = "NULL";
            }

            return sRes;

        }

        /// <summary>
        /// Convert.ToString uses the current culture; replacing a comma with a period gives a
        /// period decimal separator, so 1234,5 becomes 1234.5.
        /// </summary>
        public static string SQLNumero(double numero)
        {

            return Convert.ToString(numero).Replace(",", ".");

        }

        /// <summary>
        /// DateTime.MinValue means no date and becomes NULL; any other value becomes a quoted
        /// yyyy-MM-dd literal, and its time of day is dropped.
        /// </summary>
        public static string SQLFecha(DateTime Fecha)
        {

            string sRes = "";
            if (Fecha != DateTime.MinValue)
            {
                sRes = "'" + Fecha.ToString("yyyy-MM-dd").Trim() + "'";
            }
            else
            {
                sRes = "NULL";
            }
            return sRes;

        }

        /// <summary>
        /// DateTime.MinValue becomes NULL; any other value becomes a quoted 24-hour HH:mm:ss
        /// literal, and its date is dropped.
        /// </summary>
        public static string SQLHora(DateTime Hora)
        {

            string sRes = "";
            if (Hora != DateTime.MinValue)
            {
                sRes = "'" + Hora.ToString("HH:mm:ss").Trim() + "'";
            }
            else
            {
                sRes = "NULL";
            }
            return sRes;

        }

        /// <summary>
        /// Chooses the literal by the type's full name. Every type other than String and DateTime,
        /// including bool, goes through NNDouble and SQLNumero, so true is written as 1.
        /// </summary>
        public static string SQLValor(object valor, Type tipo)
        {

            string sRes = "";
            switch (tipo.ToString())
            {
                case "System.String":
                    sRes = SQLTexto(NNString(valor));
                    break;
                case "System.DateTime":
                    // NNDateTime turns DBNull into midnight of the current day, so a null date is
                    // written as today's date rather than NULL.
                    sRes = SQLFecha(NNDateTime(valor));
                    break;
                default:
                    sRes = SQLNumero(NNDouble(valor));
                    break;
            }
            return sRes;

        }



        /// <summary>
        /// Writes the DataSet to pszRuta as XML. Any existing file is deleted first, and exceptions
        /// reach the caller.
        /// </summary>
        public static void GrabarDataSet(string pszRuta, DataSet poDs)
        {

            try
            {
                System.IO.FileInfo f = new System.IO.FileInfo(pszRuta);
                if (f.Exists)
                    f.Delete();
                poDs.WriteXmlSchema(pszRuta);
                // WriteSchema embeds the schema inline with the data, which is the layout
                // ObtenerDataSet expects to read back.
                poDs.WriteXml(pszRuta, XmlWriteMode.WriteSchema);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                poDs = null;
            }

        }

        /// <summary>
        /// Reads a DataSet from a file that holds both schema and data, such as one written by
        /// GrabarDataSet; errors propagate.
        /// </summary>
        public static DataSet ObtenerDataSet(string pszRuta)
        {

            try
            {
                DataSet poDs = new DataSet();
                poDs.ReadXmlSchema(pszRuta);
                // The schema read first fixes the tables and column types, and IgnoreSchema then
                // loads only the rows into them, so data for columns outside that schema is not
                // added.
                poDs.ReadXml(pszRuta, XmlReadMode.IgnoreSchema);
                return poDs;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
            }

        }

        /// <summary>
        /// Round-trips the text through UTF-8; unpaired surrogate characters come back as the
        /// replacement character. A null argument gives an empty string.
        /// </summary>
        public static string GetStringUTF8(string Text)
        {
            string sRes = "";
            try
            {
                byte[] temp = Encoding.UTF8.GetBytes(Text);
                sRes = Encoding.UTF8.GetString(temp);
            }
            catch (Exception)
            {
                sRes = "";
            }
            return sRes;
        }

        /// <summary>
        /// Devuelve un valor a partir de la String de configuracion o el parametro.
        /// </summary>
        /// <param name="sText"></param>
        /// <param name="sClave"></param>
        /// <param name="sDefault">Valor Default de la clave</param>
        /// <param name="sSeparator">Separador da datos</param>
        /// <param name="sIgual">caractr: para Asignacion del valor a Clave</param>
        /// <returns></returns>
        public static string ExtractTexto(ref string sText, string sClave, string sDefault = "", string sSeparator = ";", string sIgual = "=")
        {
            // sDefault is returned when no item matches the key. sText is passed by ref but never
            // changed.
            string sRes = sDefault;
            try
            {
                string s = sText;
                string sItem = s;
                int nItem = 1;
                // Walks the items one separator at a time. After the last item IndexOf returns -1,
                // which ends the loop after that item has been checked.
                while (nItem >= 0)
                {
                    nItem = s.IndexOf(sSeparator);
                    if (nItem >= 0)
                        sItem = s.Substring(0, nItem).Trim();
                    else
                        sItem = s.Trim();
                    // The key may appear anywhere in the item, ignoring case, and the first such
                    // item wins. With "Server=abc; Debug; Port=10", the key "port" returns "10".
                    // An empty key matches the first item.
                    if (sItem.ToUpper().IndexOf(sClave.ToUpper()) >= 0)
                    {
                        int ni = sItem.IndexOf(sIgual);
                        if (ni >= 0)
                            sRes = sItem.Substring(ni + sIgual.Length).Trim();
                        else
                            sRes = "SI";
                        break;
                    }
                    else
                        s = s.Substring(nItem + 1);
                }
            }
            catch (Exception)
            {
                // Any exception, such as a null sText or sClave, gives this marker string instead
                // of the default.
                sRes = "___Error___";
            }
            return sRes;
        }

        /// <summary>
        /// Removes the first item from sText and returns it. "a;b;c" returns "a" and leaves "b;c";
        /// the last item returns the whole text and leaves an empty string.
        /// </summary>
        public static string ExtractValor(ref string sText, string sSeparator = ";")
        {
            string sRes = "";
            try
            {
                // The search starts at index 1, so a separator in the first position is not
                // treated as one: ";a;b" returns ";a". An empty sText makes IndexOf throw, which
                // is caught and gives "".
                int nItem = sText.IndexOf(sSeparator, 1);
                if (nItem > 0)
                {
                    sRes = sText.Substring(0, nItem);
                    sText = sText.Substring(nItem + sSeparator.Length);
                }
                else
                {
                    sRes = sText;
                    sText = "";
                }
            }
            catch (Exception)
            {
                sRes = "";
            }
            return sRes;
        }

        /// <summary>
        /// Sends a plain-text mail from a fixed account and returns "Ok" or an error text. Only
        /// failures of Send itself become that text; invalid addresses and other setup errors throw
        /// to the caller.
        /// </summary>
        public static string SendMailSoporte(
            string cuerpo = "",
            string para = "",
            string sCC = "",
            string bCC = "",
            string subject = "",
            string pathAttach = "",
            Stream fileAttach = null,
            string fileAttachName = "")
        {
            string sFROM = "servicios@melvaza.example";
            string SMTPHost = "smtp.gmail.com";
            int SMTPPort = 587;

            string SMTPUser = "servicios@melvaza.example";
            // Only the password is read from the application settings through CONFIGS; the sender,
            // host and port are fixed in code.
            string SMTPPass = CONFIGS.GetConfigValue(EGruposConfigFile.AplicationSettings, "#SMTP_PASSWORD");
            bool SMTPEnableSsl = true;

            using (MailMessage mailMessage = new MailMessage())
            {
                // crea el msg
                mailMessage.From = new MailAddress(sFROM);
                // MailAddressCollection.Add accepts several comma-separated addresses, and an
                // empty para throws before any sending happens.
                mailMessage.To.Add(para);
                if (sCC != "")
                    mailMessage.CC.Add(sCC);
                if (bCC != "")
                    mailMessage.Bcc.Add(bCC);
                mailMessage.Subject = subject;
                mailMessage.Body = cuerpo;
                mailMessage.IsBodyHtml = false;

                // File.Exists returns false for an empty or missing path, so the path attachment
                // is optional. The stream attachment needs both the stream and a name.
                if (File.Exists(pathAttach))
                    mailMessage.Attachments.Add(new Attachment(pathAttach));
                if (fileAttach != null && fileAttachName != "")
                    mailMessage.Attachments.Add(new Attachment(fileAttach, fileAttachName));

                // Priority
                mailMessage.Priority = MailPriority.Normal;

                // Instantiate a new instance of SmtpClient
                using (SmtpClient smtpClient = new SmtpClient())
                {
                    // send email with the attachment
                    smtpClient.Host = SMTPHost;
                    smtpClient.Port = SMTPPort;
                    smtpClient.Credentials = new System.Net.NetworkCredential(SMTPUser, SMTPPass);
                    smtpClient.EnableSsl = SMTPEnableSsl;
                    // Timeout is in milliseconds, so Send gives up after two minutes.
                    smtpClient.Timeout = 120000;

                    try
                    {
                        smtpClient.Send(mailMessage);
                        return "Ok";
                    }
                    catch (System.Exception ex)
                    {
                        return "Error al enviar mail: " + ex.Message;
                    }
                }
            }
        }

        /// <summary>
        /// Sends a mail using SMTP settings from the configs dictionary. Each key read below must
        /// be present, or the indexer throws KeyNotFoundException before anything is sent.
        /// </summary>
        public static string SendMailEmpresa(
            Dictionary<string, object> configs,
            string replyAddress = "",
            string cuerpo = "",
            string para = "",
            string sCC = "",
            string bCC = "",
            string subject = "",
            bool bodyHTML = false,
            string pathAttach = "",
            Stream fileAttach = null,
            string fileAttachName = "")
        {
            string sFROM = NNString(configs["EMAIL"]);
            NNString(configs["EMPRESA"]);
            string SMTPHost = NNString(configs["SMTPHO"]);
            // A missing or non-numeric port becomes 0 through NNInt32, and SmtpClient rejects a
            // port of 0 or less when it is assigned.
            int SMTPPort = NNInt32(configs["SMTPPO"]);

            string SMTPUser = NNString(configs["SMTPUS"]);
            string SMTPPass = NNString(configs["SMTPPW"]);
            bool SMTPEnableSsl = true;

            using (MailMessage mailMessage = new MailMessage())
            {
                // crea el msg
                mailMessage.From = new MailAddress(sFROM);
                mailMessage.To.Add(para);
                if (sCC != "")
                    mailMessage.CC.Add(sCC);
                if (bCC != "")
                    mailMessage.Bcc.Add(bCC);
                mailMessage.Subject = subject;
                mailMessage.Body = cuerpo;
                mailMessage.IsBodyHtml = bodyHTML;
                if (!string.IsNullOrEmpty(replyAddress))
                    mailMessage.ReplyToList.Add(replyAddress);
                else
                    mailMessage.ReplyToList.Add("noreply" + sFROM.Substring(sFROM.LastIndexOf("@")));

                if (File.Exists(pathAttach))
                    mailMessage.Attachments.Add(new Attachment(pathAttach));
                if (fileAttach != null && fileAttachName != "")
                    mailMessage.Attachments.Add(new Attachment(fileAttach, fileAttachName));

                // Priority
                mailMessage.Priority = MailPriority.Normal;

                // Instantiate a new instance of SmtpClient
                using (SmtpClient smtpClient = new SmtpClient())
                {
                    // send email with the attachment
                    smtpClient.Host = SMTPHost;
                    smtpClient.Port = SMTPPort;
                    smtpClient.Credentials = new System.Net.NetworkCredential(SMTPUser, SMTPPass);
                    smtpClient.EnableSsl = SMTPEnableSsl;
                    smtpClient.Timeout = 120000;
                    
                    // As in SendMailSoporte, only exceptions from Send become the returned error
                    // text.
                    try
                    {
                        smtpClient.Send(mailMessage);
                        return "Ok";
                    }
                    catch (System.Exception ex)
                    {
                        return "Error al enviar mail: " + ex.Message;
                    }
                }
            }
        }

        /// <summary>
        /// Hashes the UTF-8 bytes with SHA-1 and returns 40 uppercase hex characters.
        /// </summary>
        public static string Sha1StringEncrypt(string valor)
        {
            byte[] hash = SHA1.Create().ComputeHash(Encoding.UTF8.GetBytes(valor));
            string s = "";

            for (int i = 0; i < hash.Length; i++)
                s += hash[i].ToString("x2").ToUpperInvariant();

            return s;
        }

        public static string Sha512StringEncrypt(string valor)
        {
            SHA512 sha512 = SHA512.Create();
            // ASCIIEncoding turns each non-ASCII character into '?', so "ñ" and "?" give the same
            // hash. The result is 128 lowercase hex characters.
            ASCIIEncoding encoder = new ASCIIEncoding();
            byte[] combined = null;
            StringBuilder sb = new StringBuilder();
            combined = encoder.GetBytes(valor);
            byte[] hashBytes = sha512.ComputeHash(combined);

            for (int i = 0; i < hashBytes.Length; i++)
                sb.AppendFormat("{0:x2}", hashBytes[i]);

            return sb.ToString();
        }

        /// <summary>
        /// Returns true when any file directly in path has the same byte length as file. Contents
        /// are not compared, and subdirectories are not searched. A missing directory throws to the
        /// caller.
        /// </summary>
        public static bool ExisteArchivo(byte[] file, string path)
        {
            try
            {
                string[] filePaths = Directory.GetFiles(path);

                foreach (string filePath in filePaths)
                {
                    using (Stream sourceNegocio = File.OpenRead(filePath))
                    {
                        if (sourceNegocio.Length == file.Length)
                            return true;
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
            return false;
        }

        /// <summary>
        /// Joins pairs as "key: value" separated by commas, for example "a: 1, b: 2". The trailing
        /// separator is cut at its last occurrence, and an empty collection gives "".
        /// </summary>
        public static string ParamsToString(System.Collections.Specialized.NameValueCollection nameValueParams)
        {
            string sRes = "";
            foreach (string key in nameValueParams.Keys)
            {
                sRes += key + ": " + nameValueParams[key] + ", ";
            }
            if (sRes.Length > 0)
                sRes = sRes.Substring(0, sRes.LastIndexOf(", "));
            return sRes;
        }
        #region Conversion NUll

        /// <summary>
        /// Null and DBNull both become "", and other values use Convert.ToString with the current
        /// culture.
        /// </summary>
        public static string NNString(object obj)
        {
            try
            {
                if (DBNull.Value.Equals(obj) || obj == null)
                    obj = "";
                return Convert.ToString(obj);
            }
            catch (Exception)
            {
                return "";
            }
        }

        /// <summary>
        /// DBNull and null give false. Strings must read "true" or "false"; other text throws
        /// inside the try and gives false.
        /// </summary>
        public static bool NNBoolean(object obj)
        {
            try
            {
                if (DBNull.Value.Equals(obj))
                    obj = false;
                return Convert.ToBoolean(obj);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Parses the value's text instead of converting it, so 12.7 or "12.0" give 0 rather than a
        /// rounded number. Null throws inside the try and gives 0.
        /// </summary>
        public static int NNInt32(object obj)
        {
            int sRes = 0;
            try
            {
                if (DBNull.Value.Equals(obj))
                    obj = 0;
                if (Int32.TryParse(obj.ToString(), out sRes))
                    return sRes;
                else
                    return 0;
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// Null, DBNull, empty text and DataRowView objects give 0. Numeric values are rounded by
        /// Convert.ToInt16, and out-of-range or non-numeric values give 0.
        /// </summary>
        public static Int16 NNInt16(object obj)
        {

            try
            {
                if (obj == null || DBNull.Value.Equals(obj) || obj.ToString() == "" || obj.GetType().Name.Contains("DataRowView"))
                    obj = 0;
                return Convert.ToInt16(obj);
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// Convert.ToInt64 rounds fractional values to the nearest even integer on a tie, so 2.5
        /// gives 2. Overflow and bad text give 0.
        /// </summary>
        public static Int64 NNInt64(object obj)
        {

            try
            {
                if (DBNull.Value.Equals(obj))
                    obj = 0;
                return Convert.ToInt64(obj);
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// DBNull, null and unconvertible values give 0; other values use Convert.ToSingle with the
        /// current culture.
        /// </summary>
        public static float NNSingle(object obj)
        {

            try
            {
                if (DBNull.Value.Equals(obj))
                    obj = 0;
                return Convert.ToSingle(obj);
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// Text that IsDecimal rejects, and DBNull, become 0 before conversion. Null makes
        /// IsDecimal throw, which is caught and also gives 0.
        /// </summary>
        public static decimal NNDecimal(object obj)
        {

            try
            {
                if (DBNull.Value.Equals(obj) | !IsDecimal(obj))
                    obj = 0;
                return Convert.ToDecimal(obj);
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// DBNull and unconvertible values give 0. Text is parsed with the current culture's
        /// decimal separator.
        /// </summary>
        public static double NNDouble(object obj)
        {

            try
            {
                if (DBNull.Value.Equals(obj))
                    obj = 0;
                return Convert.ToDouble(obj);
            }
            catch (Exception)
            {
                return 0;
            }

        }

        /// <summary>
        /// Strips the time by formatting the date as short date text and parsing it back, so any
        /// time of day comes back as midnight of the same day.
        /// </summary>
        public static DateTime NNDate(object obj)
        {
            return NNDateTime(NNDateTime(obj).ToShortDateString());
        }

        /// <summary>
        /// The value goes through its text form, so a DateTime argument loses its milliseconds.
        /// DBNull and unparsable values give midnight of the current day, because a time parsed
        /// with no date is placed on today.
        /// </summary>
        public static DateTime NNDateTime(object obj)
        {
            try
            {
                if (DBNull.Value.Equals(obj))
                    obj = Convert.ToDateTime("12:00:00 AM");
                return Convert.ToDateTime(obj.ToString());
            }
            catch (Exception)
            {
                return Convert.ToDateTime("12:00:00 AM");
            }
        }

        /// <summary>
        /// Only a boxed TimeSpan passes the cast. DBNull and every other value give a zero
        /// TimeSpan.
        /// </summary>
        public static TimeSpan NNTimeSpan(object obj)
        {
            try
            {
                if (DBNull.Value.Equals(obj))
                    obj = (Convert.ToDateTime("12:00:00 AM") - Convert.ToDateTime("12:00:00 AM"));
                return (TimeSpan)obj;
            }
            catch (Exception)
            {
                return (Convert.ToDateTime("12:00:00 AM") - Convert.ToDateTime("12:00:00 AM"));
            }
        }

        /// <summary>
        /// Only a byte[] is returned as is. DBNull is replaced by a boxed 0, which fails the cast,
        /// so it gives null like any other non-array value.
        /// </summary>
        public static byte[] NNByte(object obj)
        {
            try
            {
                if (DBNull.Value.Equals(obj))
                    obj = 0;
                return (byte[])obj;
            }
            catch (Exception)
            {
                return null;
            }
        }
        #endregion
        #region Async
        /// <summary>
        /// Returns null for a missing file. Otherwise it reads into a buffer sized to the file
        /// length, and any exception is rethrown.
        /// </summary>
        public static async Task<byte[]> ReadImgFile(string path)
        {

            try
            {
                if (!File.Exists(path))
                    return null;
                using (var sourceStream = File.OpenRead(path))
                {
                    var buffer = new Byte[sourceStream.Length];
                    await sourceStream.ReadAsync(buffer, 0, buffer.Length);
                    
                    return buffer;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }

        }
        #endregion

        #region Mapper
        /// <summary>
        /// Asigna un DataRow a un Objeto de clase T - Comparar Nombres atributos con las columnas del DataRow
        /// </summary>
        /// <typeparam name="T">Objeto para asignación de datos</typeparam>
        /// <param name="dr">DataRow con datos</param>
        /// <returns>T</returns>
        public static T EnlazarDatos<T>(DataRow dr)
        {
            // Column names are collected in upper case so that a property can be matched to a
            // column regardless of case.
            List<string> oList = new List<string>();
            foreach (DataColumn oDc in dr.Table.Columns)
            {
                oList.Add(oDc.ColumnName.ToUpper());
            }
            T oRes = Activator.CreateInstance<T>();
            foreach (PropertyInfo item in typeof(T).GetProperties())
            {
                string ss = item.Name;
                // The column name comes from the property's first custom attribute, read as
                // DbColumnAttribute, and falls back to the property name when the property has no
                // attributes.
                var attr = item.GetCustomAttributes(false);
                if (attr.Length > 0)
                {
                    var a = attr[0];
                    if (a != null)
                        ss = (a as DbColumnAttribute).Name;
                }
                // A property is set only when its column exists and is not DBNull, so null columns
                // leave the value given by the default constructor. Convert.ChangeType must be
                // able to turn the column value into the property type.
                if (oList.Contains(ss.ToUpper()) && dr[ss] != DBNull.Value)
                {
                    item.SetValue(oRes, Convert.ChangeType(dr[ss], item.PropertyType));
                }
                else
                {
                    // When the attribute's column is missing or null, the property's own name is
                    // tried as the column name.
                    if (oList.Contains(item.Name.ToUpper()) && dr[item.Name] != DBNull.Value)
                        item.SetValue(oRes, Convert.ChangeType(dr[item.Name], item.PropertyType));
                }
            }
            return oRes;
        }

        /// <summary>
        /// Asigna un DataTable (datos de una BD) a una lista para cargar un list (es el 1° valor de la lista, el 2° viene de la cabecera)
        /// </summary>
        /// <typeparam name="T">Objeto para asignación de datos</typeparam>
        /// <param name="dt">DataTable con datos</param>
        /// <returns>T[]</returns>
        public static List<T> EnlazarDatos<T>(DataTable dt)
        {
            // Builds one new T per row in row order, so an empty table gives an empty list. Unlike
            // the DataRow overload, this one never falls back to the property name when the mapped
            // column is missing or null.
            List<string> oList = new List<string>();
            foreach (DataColumn oDc in dt.Columns)
            {
                oList.Add(oDc.ColumnName.ToUpper());
            }
            var classType = typeof(T).GetFields();
            PropertyInfo[] myPropertyInfo;
            myPropertyInfo = typeof(T).GetProperties();
            List<T> oResList = new List<T>();
            foreach (DataRow row in dt.Rows)
            {
                T oRes = Activator.CreateInstance<T>();
                foreach (PropertyInfo item in myPropertyInfo)
                {
                    string ss = item.Name;
                    var attr = item.GetCustomAttributes(false);
                    if (attr.Length > 0)
                    {
                        var a = attr[0];
                        if (a != null)
                            ss = (a as DbColumnAttribute).Name;
                    }
                    // The upper-cased name is used only for the existence check; the DataRow
                    // indexer looks up the column by name itself.
                    if (oList.Contains(ss.ToUpper()) && row[ss] != DBNull.Value)
                    {
                        item.SetValue(oRes, Convert.ChangeType(row[ss], item.PropertyType));
                    }
                }
                oResList.Add(oRes);
            }
            return oResList;
        }
        #endregion
    }

}
