using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Mail;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;

namespace Comunes
{
    /// <summary>
    /// Members of FuncionesComunes that its callers across the parts use: the text functions in
    /// the form the converted Visual Basic code calls them, paths, session values, the XML settings
    /// file and the shared enumerations.
    /// </summary>
    public partial class FuncionesComunes
    {
        #region Funciones de texto
        public static DateTime Now() => DateTime.Now;

        /// <summary>Both values are computed before the call; the condition only picks one.</summary>
        public static object IIf(bool Expression, object TruePart, object FalsePart) => Expression ? TruePart : FalsePart;

        /// <summary>The first nLargo characters; null gives "" and a short text is returned whole.</summary>
        public static string Left(string s, int nLargo)
        {
            if (nLargo < 0) throw new ArgumentException(nameof(nLargo));
            if (string.IsNullOrEmpty(s)) return "";
            return nLargo >= s.Length ? s : s.Substring(0, nLargo);
        }

        public static string Right(string s, int nLargo)
        {
            if (nLargo < 0) throw new ArgumentException(nameof(nLargo));
            if (string.IsNullOrEmpty(s)) return "";
            return nLargo >= s.Length ? s : s.Substring(s.Length - nLargo);
        }

        /// <summary>
        /// From the 1-based position nInicio, at most nLargo characters (all the rest without
        /// nLargo). A start past the end gives "".
        /// </summary>
        public static string Mid(string s, int nInicio, int nLargo)
        {
            if (nInicio < 1 || nLargo < 0) throw new ArgumentException(nameof(nInicio));
            if (string.IsNullOrEmpty(s) || nInicio > s.Length) return "";
            return s.Substring(nInicio - 1, Math.Min(nLargo, s.Length - nInicio + 1));
        }

        public static string Mid(string s, int nInicio) => Mid(s, nInicio, int.MaxValue);

        /// <summary>Length of the text; null counts as 0.</summary>
        public static int Len(string s) => s == null ? 0 : s.Length;

        public static string Trim(string s) => s == null ? "" : s.Trim();

        public static string Ucase(string s) => s == null ? "" : s.ToUpper();

        public static string Space(int n) => new string(' ', n);

        public static string sVbCrLf() => "\r\n";

        /// <summary>An empty text.</summary>
        public static string nnString_() => "";

        /// <summary>1-based position of sBuscar in s from nInicio, 0 when absent.</summary>
        public static int InStr(int nInicio, string s, string sBuscar)
        {
            if (string.IsNullOrEmpty(s) || nInicio > s.Length) return 0;
            if (string.IsNullOrEmpty(sBuscar)) return nInicio;
            return s.IndexOf(sBuscar, nInicio - 1, StringComparison.Ordinal) + 1;
        }

        public static int InStr(string s, string sBuscar) => InStr(1, s, sBuscar);

        public static string Replace(string s, string sBuscar, string sReemplazo) =>
            string.IsNullOrEmpty(s) ? "" : s.Replace(sBuscar, sReemplazo);

        /// <summary>Character code of the first character, in the ANSI code page as in Visual Basic.</summary>
        public static int Asc(string s)
        {
            if (string.IsNullOrEmpty(s)) throw new ArgumentException(nameof(s));
            return Asc(s[0]);
        }

        public static int Asc(char c) => c < 128 ? c : Encoding.GetEncoding("ISO-8859-1").GetBytes(new[] { c })[0];

        public static string Hex(long n) => n.ToString("X");

        /// <summary>
        /// The number at the start of the text, as Visual Basic's Val: blanks are skipped, a point
        /// is the decimal mark and reading stops at the first other character ("12.5kg" gives 12.5,
        /// "abc" gives 0).
        /// </summary>
        public static double Val(object valor)
        {
            string s = NNString(valor).Replace(" ", "").Replace("\t", "");
            Match m = Regex.Match(s, @"^[+-]?(\d+\.?\d*|\.\d+)([eE][+-]?\d+)?");
            return m.Success ? double.Parse(m.Value, CultureInfo.InvariantCulture) : 0;
        }

        public static short NNShort(object obj) => NNInt16(obj);

        /// <summary>True when the value lies between nDesde and nHasta, both included.</summary>
        public static bool ValEntre(double nValor, double nDesde, double nHasta) => nValor >= nDesde && nValor <= nHasta;

        /// <summary>The number padded with zeros on the left to nDigitos digits.</summary>
        public static string MaskNumber(object nro, int nDigitos) => NNString(nro).Trim().PadLeft(nDigitos, '0');

        /// <summary>Upper-cases the first letter of each word and lower-cases the rest.</summary>
        public static string CapitalizeInitials(string s) =>
            string.IsNullOrEmpty(s) ? "" : CultureInfo.CurrentCulture.TextInfo.ToTitleCase(s.ToLower());

        /// <summary>Slashes turned to the separator of this system.</summary>
        public static string Barras(string sPath) =>
            sPath == null ? "" : sPath.Replace('\\', PathSeparator[0]).Replace('/', PathSeparator[0]);

        /// <summary>False for null or for a table without rows.</summary>
        public static bool ValidarDataTable(DataTable dt) => dt != null && dt.Rows.Count > 0;

        /// <summary>Messages and stack traces of the exception and of each inner exception.</summary>
        public static string ObtenerStackExcepcion(Exception ex)
        {
            StringBuilder sb = new StringBuilder();
            for (Exception e = ex; e != null; e = e.InnerException)
                sb.Append("\r\n" + e.GetType().Name + ": " + e.Message + "\r\n" + e.StackTrace);
            return sb.ToString();
        }

        /// <summary>The value of the property or field named sNombre of the object.</summary>
        public static object CallByName(object obj, string sNombre)
        {
            Type t = obj.GetType();
            PropertyInfo p = t.GetProperty(sNombre);
            if (p != null) return p.GetValue(obj, null);
            FieldInfo f = t.GetField(sNombre);
            if (f != null) return f.GetValue(obj);
            throw new MissingMemberException(t.Name, sNombre);
        }

        /// <summary>Visual Basic's CallByName: gets, sets or calls the named member of the object.</summary>
        public static object CallByName(object obj, string sNombre, Microsoft.VisualBasic.CallType tipo, params object[] args) =>
            Microsoft.VisualBasic.Interaction.CallByName(obj, sNombre, tipo, args);

        /// <summary>The text without its accents (á -> a, ü -> u, ñ -> n).</summary>
        public static string EliminarAcentos(string texto)
        {
            StringBuilder sb = new StringBuilder();
            foreach (char c in (texto ?? "").Normalize(NormalizationForm.FormD))
                if (CharUnicodeInfo.GetUnicodeCategory(c) != UnicodeCategory.NonSpacingMark) sb.Append(c);
            return sb.ToString().Normalize(NormalizationForm.FormC);
        }

        /// <summary>
        /// The rows of the table as CSV text, one line a row, the values joined by sSeparador and
        /// each enclosed in sCalificador; with bCabecera the first line holds the column names.
        /// </summary>
        public static string DataTableACsv(DataTable dt, bool bCabecera, string sSeparador, string sCalificador)
        {
            StringBuilder sb = new StringBuilder();
            if (bCabecera)
                sb.AppendLine(string.Join(sSeparador, dt.Columns.Cast<DataColumn>().Select(c => sCalificador + c.ColumnName + sCalificador)));
            foreach (DataRow r in dt.Rows)
                sb.AppendLine(string.Join(sSeparador, r.ItemArray.Select(v => sCalificador + NNString(v) + sCalificador)));
            return sb.ToString();
        }

        public static string GetMd5HashNew(MD5 md5Hash, string input)
        {
            byte[] data = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(input));
            StringBuilder sBuilder = new StringBuilder();
            for (int i = 0; i < data.Length; i++)
                sBuilder.Append(data[i].ToString("x2"));
            return sBuilder.ToString();
        }

        /// <summary>
        /// Checks a list of mail addresses separated by ";" or ","; on the first bad one it
        /// returns false with the reason in sError.
        /// </summary>
        public static bool SonMailsValidos(string sMails, ref string sError)
        {
            foreach (string m in (sMails ?? "").Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries))
            {
                try
                {
                    new MailAddress(m.Trim());
                }
                catch (Exception)
                {
                    sError = "Dirección de mail inválida: " + m.Trim();
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Sends a mail through the given SMTP server; tos, ccs and bccs take addresses separated
        /// by ";" or ",", and sArchivo an attachment path ("" for none). Returns
        /// mensaje_genericEnvOK or the error text.
        /// </summary>
        public static string SendMail(MailAddress from, string tos, string sAsunto, string sCuerpo, string sServidor, int nPuerto,
            string sUsuario, string sPass, string ccs = "", string bccs = "", string sArchivo = "")
        {
            try
            {
                using (MailMessage msg = new MailMessage())
                {
                    msg.From = from;
                    foreach (string s in (tos ?? "").Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries)) msg.To.Add(s.Trim());
                    foreach (string s in (ccs ?? "").Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries)) msg.CC.Add(s.Trim());
                    foreach (string s in (bccs ?? "").Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries)) msg.Bcc.Add(s.Trim());
                    msg.Subject = sAsunto;
                    msg.Body = sCuerpo;
                    msg.IsBodyHtml = true;
                    if (!string.IsNullOrEmpty(sArchivo) && File.Exists(sArchivo))
                        msg.Attachments.Add(new Attachment(sArchivo));
                    using (SmtpClient smtp = new SmtpClient(sServidor, nPuerto))
                    {
                        smtp.Credentials = new NetworkCredential(sUsuario, sPass);
                        smtp.EnableSsl = true;
                        smtp.Timeout = 120000;
                        smtp.Send(msg);
                    }
                }
                return mensaje_genericEnvOK;
            }
            catch (Exception ex)
            {
                return "Error al enviar mail: " + ex.Message;
            }
        }

        /// <summary>The same send with the addresses as collections (null for none).</summary>
        public static string SendMail(MailAddress from, MailAddressCollection tos, string sAsunto, string sCuerpo, string sServidor, int nPuerto,
            string sUsuario, string sPass, MailAddressCollection ccs, MailAddressCollection bccs, string sArchivo = "")
        {
            return SendMail(from, tos?.ToString() ?? "", sAsunto, sCuerpo, sServidor, nPuerto, sUsuario, sPass,
                ccs?.ToString() ?? "", bccs?.ToString() ?? "", sArchivo);
        }

        /// <summary>
        /// Sends with the company's account, the parameter row "Ent.AdminMails" of PH (server
        /// TEXTO2_, user TEXTO1_, password MEMO1_, sender MEMO2_ when it holds an "@", port NUMER1_),
        /// the rule the preview's own senders follow; with no PH or no such account, with the
        /// support account.
        /// </summary>
        public static string SendMail(IParametrosHelper PH, string cuerpo = "", string para = "", string sCC = "", string bCC = "",
            string subject = "", string pathAttach = "", Stream fileAttach = null, string fileAttachName = "")
        {
            if (PH == null || !PH.Setear("Ent.AdminMails") || PH.TEXTO2_ == "" || PH.TEXTO1_ == "" || PH.MEMO1_ == "")
                return SendMailSoporte(cuerpo, para, sCC, bCC, subject, pathAttach, fileAttach, fileAttachName);
            var configs = new Dictionary<string, object>
            {
                ["EMAIL"] = PH.MEMO2_.Contains("@") ? PH.MEMO2_ : PH.TEXTO1_, ["EMPRESA"] = PH.DESCRI_,
                ["SMTPHO"] = PH.TEXTO2_, ["SMTPPO"] = PH.NUMER1_, ["SMTPUS"] = PH.TEXTO1_, ["SMTPPW"] = PH.MEMO1_
            };
            return SendMailEmpresa(configs, "", cuerpo, para, sCC, bCC, subject, false, pathAttach, fileAttach, fileAttachName);
        }
        #endregion

        #region Valores de la sesión y del sistema
        public const string mensaje_genericEnvOK = "Ok";
        public const string NombreDeProducto = "MelvaZa";
        public const string gc_titulo = NombreDeProducto;

        /// <summary>Separator of folders of this system, as PathSeparator.</summary>
        public static string SB => PathSeparator;

        public static string Version { get; set; } = "";
        public static string StreamActivo { get; set; } = "";
        public static string EmpresaActiva { get; set; } = "";
        public static string UsuarioActivo { get; set; } = "";
        public static string BaseDeDatosActiva { get; set; } = "";

        /// <summary>
        /// Folder shared by every user of the machine, created when missing, ending in the separator.
        /// </summary>
        public static string PUBLIC_PATH
        {
            get
            {
                string sRes = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
                if (string.IsNullOrEmpty(sRes)) sRes = Path.GetTempPath();
                sRes = sRes.TrimEnd('/', '\\') + PathSeparator + "MELVAZA" + PathSeparator;
                try
                {
                    if (!Directory.Exists(sRes)) Directory.CreateDirectory(sRes);
                }
                catch (Exception)
                {
                    sRes = LOCAL_PATH;
                }
                return sRes;
            }
        }

        /// <summary>
        /// Identifies this machine: a GUID made from the MD5 of the machine name and the first
        /// network card address, the same on every call.
        /// </summary>
        public static string HardwareID
        {
            get
            {
                string mac = NetworkInterface.GetAllNetworkInterfaces()
                    .Where(n => n.NetworkInterfaceType != NetworkInterfaceType.Loopback)
                    .Select(n => n.GetPhysicalAddress().ToString())
                    .Where(a => a != "").OrderBy(a => a).FirstOrDefault() ?? "";
                using (MD5 md5 = MD5.Create())
                    return new Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName + "|" + mac))).ToString().ToUpper();
            }
        }

        /// <summary>Operating system, runtime, machine, user and processors, in one line; the web programs set their own.</summary>
        public static string SysInfo { get; set; } =
            Environment.OSVersion.VersionString + " | " + System.Runtime.InteropServices.RuntimeInformation.FrameworkDescription +
            " | " + Environment.MachineName + " | " + Environment.UserName + " | " + Environment.ProcessorCount + " CPU" +
            " | " + (Environment.Is64BitProcess ? "64" : "32") + " bits";

        /// <summary>The first IPv4 address of this machine that is not the loopback one ("" without network).</summary>
        public static string GetIPExterna()
        {
            try
            {
                return Dns.GetHostAddresses(Dns.GetHostName())
                    .FirstOrDefault(a => a.AddressFamily == AddressFamily.InterNetwork && !IPAddress.IsLoopback(a))?.ToString() ?? "";
            }
            catch (Exception)
            {
                return "";
            }
        }

        /// <summary>The remote-desktop id that AnyDesk keeps in its system.conf, "" when it is not installed.</summary>
        public static string GetAnyDeskID()
        {
            try
            {
                foreach (string f in new[] {
                    Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AnyDesk", "system.conf"),
                    "/etc/anydesk/system.conf" })
                {
                    if (!File.Exists(f)) continue;
                    foreach (string l in File.ReadAllLines(f))
                        if (l.StartsWith("ad.anynet.id=")) return l.Substring("ad.anynet.id=".Length).Trim();
                }
            }
            catch (Exception)
            {
            }
            return "";
        }

        /// <summary>
        /// Appends a dated line to a service log. With bSiempre false the line is written as well;
        /// the flag tells the caller's verbose lines from the ones that must always be kept.
        /// </summary>
        public static void WriteServiceLog(string sArch, string sLine, bool bSiempre)
        {
            WriteServiceLog(sArch, sLine);
        }
        #endregion

        #region Archivo XML de configuración
        /// <summary>
        /// Reads the text of /*/sSeccion/sClave in the XML settings file. A missing file, section
        /// or key, or a file that does not load, gives sDefault.
        /// </summary>
        public static string LeerValor(string sArchivo, string sSeccion, string sClave, string sDefault = "")
        {
            try
            {
                if (!File.Exists(sArchivo)) return sDefault;
                XmlDocument doc = new XmlDocument();
                doc.Load(sArchivo);
                XmlNode node = doc.DocumentElement?.SelectSingleNode(sSeccion + "/" + sClave);
                return node == null ? sDefault : node.InnerText;
            }
            catch (Exception)
            {
                return sDefault;
            }
        }

        /// <summary>
        /// Writes sValor as /*/sSeccion/sClave in the XML settings file, creating the file (root
        /// "Configuracion"), the section and the key when missing.
        /// </summary>
        public static void GrabarValor(string sArchivo, string sSeccion, string sClave, string sValor)
        {
            XmlDocument doc = new XmlDocument();
            if (File.Exists(sArchivo))
                doc.Load(sArchivo);
            else
                doc.AppendChild(doc.CreateElement("Configuracion"));
            XmlNode sec = doc.DocumentElement.SelectSingleNode(sSeccion) ?? doc.DocumentElement.AppendChild(doc.CreateElement(sSeccion));
            XmlNode key = sec.SelectSingleNode(sClave) ?? sec.AppendChild(doc.CreateElement(sClave));
            key.InnerText = sValor ?? "";
            doc.Save(sArchivo);
        }

        /// <summary>
        /// The sections of the XML settings file whose name starts with sPrefijo, one row each:
        /// column sColumna and "Clave" hold the section name, "Descripcion" its "nombre" value (the
        /// name without the prefix when it has none). A missing file gives an empty table.
        /// </summary>
        public static DataTable LeerSeccionesDT(string sArchivo, string sPrefijo, string sColumna)
        {
            DataTable dt = new DataTable(sColumna);
            dt.Columns.Add(sColumna, typeof(string));
            dt.Columns.Add("Descripcion", typeof(string));
            if (!dt.Columns.Contains("Clave")) dt.Columns.Add("Clave", typeof(string));
            try
            {
                if (!File.Exists(sArchivo)) return dt;
                XmlDocument doc = new XmlDocument();
                doc.Load(sArchivo);
                foreach (XmlNode n in doc.DocumentElement.ChildNodes)
                {
                    if (n.NodeType != XmlNodeType.Element || !n.Name.StartsWith(sPrefijo ?? "")) continue;
                    DataRow r = dt.NewRow();
                    r[sColumna] = n.Name;
                    r["Clave"] = n.Name;
                    r["Descripcion"] = n.SelectSingleNode("nombre")?.InnerText ?? n.Name.Substring((sPrefijo ?? "").Length);
                    dt.Rows.Add(r);
                }
            }
            catch (Exception)
            {
            }
            return dt;
        }

        /// <summary>
        /// Name of the key of a consultation setting: sPrefijo, the setting's name (without its
        /// "ecConsulta_" mark) and sSufijo.
        /// </summary>
        public static string sConstruyeSeccionIni(string sPrefijo, string sSufijo, ecConsultaCAE e) =>
            sPrefijo + e.ToString().Replace("ecConsulta_", "") + sSufijo;

        /// <summary>Value a consultation setting takes when the settings file lacks it.</summary>
        public static string sValorInicialIni(ecConsultaCAE e)
        {
            switch (e)
            {
                case ecConsultaCAE.ecConsulta_Server: return "localhost";
                case ecConsultaCAE.ecConsulta_Port: return "3050";
                case ecConsultaCAE.ecConsulta_User: return "SYSDBA";
                case ecConsultaCAE.ecConsulta_TestMode: return "0";
                default: return "";
            }
        }

        /// <summary>
        /// Settings of the running program's .config file, by group; see ConfigFile.
        /// </summary>
        public static ConfigFile CONFIGS { get; } = new ConfigFile();

        public class ConfigFile
        {
            /// <summary>
            /// The value of the "add" element with the given key in the group's section of the
            /// program's .config file (appSettings for AplicationSettings); "" when absent.
            /// </summary>
            public string GetConfigValue(EGruposConfigFile grupo, string sClave)
            {
                try
                {
                    string f = (Assembly.GetEntryAssembly()?.Location ?? "") + ".config";
                    if (!File.Exists(f)) return "";
                    XmlDocument doc = new XmlDocument();
                    doc.Load(f);
                    string sec = grupo == EGruposConfigFile.AplicationSettings ? "appSettings" : grupo.ToString();
                    XmlNode n = doc.DocumentElement.SelectSingleNode(sec + "/add[@key='" + sClave.Replace("'", "") + "']");
                    return n?.Attributes["value"]?.Value ?? "";
                }
                catch (Exception)
                {
                    return "";
                }
            }
        }
        #endregion

        #region Constantes de columnas
        public const string cDEBE = "D";
        public const string cHABER = "H";
        public const string cSTRING = "System.String";
        public const string cINT16 = "System.Int16";
        public const string cINT32 = "System.Int32";
        public const string cDECIMAL2 = "System.Decimal";
        public const string cDATETIME = "System.DateTime";
        public const string cTIMESPAN = "System.TimeSpan";
        public const string cCADENAVACIA = "";
        public const string cAUTOINCREMENTAL = "AUTOINCREMENTAL";
        public const string cBUSCARDOBLE = "BUSCARDOBLE";
        public const string cSOLOCONSULTA = "SOLOCONSULTA";
        public const string cCOD = "CODIGO_";
        public const string cDESCCODESTADO = "DESCRI_";
        // Related table of a column (extended property key) and, as value, its key column.
        public const string cCLASSASIENT = "ASIENTOS";
        public const string cCLASSCOMPRO = "COMPROBANTES";
        public const string cCLASSDEPOSI = "DEPOSITOS";
        public const string cCLASSDESCRIPCION = "DESCRIPCION";
        public const string cCLASSDOMICI = "DOMICILIOS";
        public const string cCLASSESTADO = "ESTADOS";
        public const string cCLASSESTADODES = "ESTADOSDES";
        public const string cCLASSFORPAG = "FORPAGOS";
        public const string cCLASSLISPRE = "LISTAPRECIOS";
        public const string cCLASSNOCON = "MOVNOCONTABLES";
        public const string cCLASSNUMOBR = "OBRAS";
        public const string cCLASSPROYEC = "PROYECTOS";
        public const string cCLASSRESPON = "RESPONSABLES";
        public const string cCLASSVENDED = "VENDEDORES";
        // Captions of columns.
        public const string cANULADO = "Anulado";
        public const string cASIENTO = "Asiento";
        public const string cATENCION = "Atención";
        public const string cCALIFICACION = "Calificación";
        public const string cCANTIDAD1 = "Cantidad 1";
        public const string cCANTIDAD2 = "Cantidad 2";
        public const string cCODIGODOMICILIO = "Código de domicilio";
        public const string cCTACTE = "Cuenta corriente";
        public const string cDEPOSITO = "Depósito";
        public const string cDEPOSITOORIGEN = "Depósito origen";
        public const string cDESCUENTOAPLICADO = "Descuento aplicado";
        public const string cDESCUENTOTRANSACCION = "Descuento de la transacción";
        public const string cESTADO = "Estado";
        public const string cFACTOR = "Factor";
        public const string cFECHA = "Fecha";
        public const string cFECHAINGRESO = "Fecha de ingreso";
        public const string cFORMAPAGO = "Forma de pago";
        public const string cHORA = "Hora";
        public const string cIDNOCONT = "Id. no contable";
        public const string cIMPORTEDESCUENTO = "Importe de descuento";
        public const string cIMPORTEINTERNO2 = "Impuesto interno 2";
        public const string cIMPORTETOTAL = "Importe total";
        public const string cIVA1 = "IVA 1";
        public const string cIVA1Rate = "Alícuota IVA 1";
        public const string cIVA2 = "IVA 2";
        public const string cIVA2RATE = "Alícuota IVA 2";
        public const string cLISTAPRECIO = "Lista de precios";
        public const string cMONEDA = "Moneda";
        public const string cMOVIMIENTO = "Movimiento";
        public const string cMOVIMIENTONOCONTABLE = "Movimiento no contable";
        public const string cNETO1 = "Neto 1";
        public const string cNETO2 = "Neto 2";
        public const string cNONTAXEDIMPORTS = "No gravado";
        public const string cNUMERO = "Número";
        public const string cNUMERODESDE = "Número desde";
        public const string cNUMEROORIGINAL = "Número original";
        public const string cOBRA = "Obra";
        public const string cOBSERVACIONES = "Observaciones";
        public const string cOBSERVACIONES1 = "Observaciones 1";
        public const string cOBSERVACIONES2 = "Observaciones 2";
        public const string cORIGEN = "Origen";
        public const string cPROYECTO = "Proyecto";
        public const string cRESPONSABLE = "Responsable";
        public const string cTASACAMBIO = "Tasa de cambio";
        public const string cTIPODOC = "Tipo de documento";
        public const string cTTULO = "Título";
        public const string cUNIDADNEGOCIO = "Unidad de negocio";
        public const string cVENCIMIENTO = "Vencimiento";
        public const string cVENDEDOR = "Vendedor";
        #endregion

        #region Enumeraciones
        /// <summary>Database engines. Members of one engine share its value.</summary>
        public enum EMotores
        {
            NONE = 0,
            Firebird = 1, FireBird = 1, firbird = 1, eSqlfb = 1,
            SQLServer = 2, SqlServer = 2, Sqlserver = 2, tSQLServer = 2, E_SQL = 2,
            SQL2000 = 3,
            PostgreSQL = 4, PostgreSql = 4,
            MariaDB = 5, MARIA = 5,
            MySql = 6,
            Pervasive = 7
        }

        /// <summary>Kinds of user of the web programs. Members of one kind share its value.</summary>
        public enum ETiposDeUsuarios
        {
            Usuario = 1, INTERNO = 1, eInterno = 1,
            Cliente = 2, CLIENTE = 2, eCliente = 2,
            Vendedor = 3, eVendedor = 3,
            AGENTE = 4
        }

        public enum EReportesSistema
        {
            ASIENTOS = 1, BALANCE_CONTABLE, BALANCE_CUENTAS, CTA_CTE_ACREEDOR_MOVIMIENTOS,
            CTA_CTE_ACREEDOR_MOVIMIENTOS_CON_FORMAS_PAGO, CTA_CTE_DEUDOR_MOVIMIENTOS,
            CTA_CTE_DEUDOR_MOVIMIENTOS_CON_FORMAS_PAGO, CUENTAS_CORRIENTES, ChequesTerceroResumen,
            ComprobanteEntrega, ComprobanteRemito, ComprobanteVenta_GENERAL, ComprobantesCompra,
            DevolucionEnPicking, EXPORTACION_ARCHIVOS_POR_FACTURA, EXPORTACION_ARCHIVOS_POR_PEDIDO,
            EXPORTACION_ASIGNACION_PALLETS, EXPORTACION_COMPROBANTE_INVOICE, EXPORTACION_COMPROBANTE_PACKING,
            EXPORTACION_ENTRADAS_POR_ARRIBO, EXPORTACION_PRECARGA, Formato_de_Libros_Diario,
            GRILLA_DE_COMPROBANTES, GRILLA_DE_FACTURAS_PROVEEDOR, IVA, LIBRO_BANCO, LIBRO_DIARIO_CONTABLE,
            LISTADO_EXPORTACIONES, ListadoArticulos, ListadoCuentas, MAYOR_CONTABLE, Mayores,
            OrdenesCompraPendientes, PERCEPCIONES_IVA, PLANILLA_IVA, PedidosPreventista, Percepciones,
            PickingEnCurso, PlanillasCargaCuentas, REMITO_ORDEN_TRASPASO, RETENCIONES_IVA, TraspasoDinero
        }

        /// <summary>Kinds of file exchanged with other systems. Members of one kind share its value.</summary>
        public enum ETiposArchivoTransac
        {
            NONE = 0,
            PRODUCTOS = 1, Productos = 1,
            ARTICUL_STOCK = 2, Stocks = 2,
            PRECIOS_ARCHIV = 3, ListaPrecios = 3,
            REMVAL_ARCHIV = 4, RemitosValorizados = 4,
            LIQUIDACIONES = 5,
            PEDIDOS = 6,
            PreviaVenta = 7,
            RespuestaVenta = 8,
            Notificacion = 9
        }

        public enum EEstadosArchivoTransac
        {
            Pend = 1,
            Realizado = 2,
            Error = 3
        }

        public enum EGruposConfigFile
        {
            AplicationSettings = 1
        }

        /// <summary>How an article's sale and cost are made up of its components.</summary>
        public enum ETipoComp : short
        {
            VentaConComp = 1,
            VentaLibrementeComp = 2,
            CompraConComp = 3,
            CompraLibrementeComp = 4,
            VentaPropiaCostoPropio = 5,
            VentaSumaCostoPropio = 6,
            VentaPropiaCostoSuma = 7,
            VentaSumaCostoSuma = 8
        }

        public enum ETipoLib : short
        {
            Ventas = 1,
            Compras = 2
        }

        /// <summary>Sign of a voucher on the balance and on the stock (SIGNO_, SIGSTK_).</summary>
        public static class ESignosComprobantes
        {
            public const string Aumentan = "+";
            public const string Disminuyen = "-";
        }

        public enum EstadoABM
        {
            Ninguno = 0,
            Agregando = 1,
            Modificando = 2
        }

        /// <summary>Settings of the invoice-authorization consultation task.</summary>
        public enum ecConsultaCAE
        {
            ecConsulta_Server = 1,
            ecConsulta_DB,
            ecConsulta_Port,
            ecConsulta_User,
            ecConsulta_Pass,
            ecConsulta_CertAlias,
            ecConsulta_CertKeyfile,
            ecConsulta_CertPath,
            ecConsulta_URLFile,
            ecConsulta_EmpCUIT,
            ecConsulta_TestMode
        }

        /// <summary>Commands exchanged with the card terminal.</summary>
        public enum ComandosPosNet
        {
            IniciarCompra = 1,
            RespuestaRegistraTransaccion,
            RespuestaRegistraDevolucion,
            RespuestaConsultaTransaccionPosNet,
            RespuestaSolicitudCierreLote
        }

        /// <summary>Outcome of a card terminal request.</summary>
        public enum CodigosRespuestaPosNet
        {
            SinRespuesta = 0,
            AutorizacionAceptada = 1,
            RespuestaAprobada = 1,
            Rechazada = 2
        }

        public enum TipoTransaccionPosNet
        {
            SIN_TRANSAC = 0,
            VENTA = 1,
            DEVOLUCION_VENTA = 2,
            ANULACION_VENTA = 3,
            CIERRE_LOTE = 4
        }

        /// <summary>Response codes of the card host.</summary>
        public enum CodigoRespuestaHostPosNet
        {
            APROBADO = 0, CodigoAceptado = 0, Host_Aprobada = 0,
            LLAMAR_CENTRO_AUTORIZACIONES = 1,
            LLAME_A_CENTRO_AUTORIZACIONES = 2,
            RECHAZADA = 3,
            RETENER_TARJETA = 4,
            RECHAZADA_2 = 5,
            TARJETA_COMPROMETIDA = 7,
            APROBADO_2 = 8,
            APROBADO_CON_IDENTIFICACION = 10,
            APROBADO_3 = 12,
            IMPORTE_INVALIDO = 13,
            TARJETA_INVALIDA = 14,
            APROBADO_4 = 15,
            APROBADO_5 = 16,
            APROBADO_6 = 17,
            APROBADO_7 = 18,
            ERROR_EN_TERMINAL = 19,
            CODIGO_RESPUESTA_ESPERADA = 20,
            RETENER_TARJETA_2 = 43,
            EXCEDE_LIMITE = 51,
            FECHA_VENCIMIENTO_INVALIDA = 54,
            CLAVE_INCORRECTA = 55,
            TARJETA_INVALIDA_PARA_CODIGO_SERVICIO = 57,
            ANULACION_NO_PERMITIDA = 58,
            CODIGO_SERVICIO_INVALIDO = 62,
            RECHAZADA_3 = 65,
            SOLICITA_AUTORIZACION = 70,
            OPERACION_APROBADA = 71,
            RECHAZADA_DE_ACUERDO_A_LAS_REGLAS_DE_NEGOCIO = 72,
            MONEDA_INVALIDA = 73,
            FUERA_DE_CONTROL = 74,
            ERROR_HOST = 75,
            OPERACION_OFFLINE_APROBADA = 78,
            ERROR_TARJETA_BIN = 79,
            DIFERENCIA_CIERRE = 80,
            IMPORTE_MAYOR_AL_PERMITIDO = 81,
            IMPORTE_MENOR_AL_PERMITIDO = 82,
            RECHAZO_POSIBLE_OPERACION_SIMILAR_REALIZADA = 83,
            TRANSACCION_CONFIRMADA = 84,
            ACK = 97,
            NACK = 98
        }
        #endregion
    }
}
