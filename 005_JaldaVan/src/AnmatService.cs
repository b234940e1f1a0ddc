using JaldaVan.WSAnmat;
using SylaVel;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Text;
using System.Text.RegularExpressions;

namespace JaldaVan
{
    /// <summary>
    /// Client for the regulator's traceability web service. Each public call opens a new channel,
    /// and most return "Error: " plus a message instead of throwing.
    /// </summary>
    public class AnmatService
    {
        private string WsUser = "<ANMAT_WS_USER>";
        private string WsPass = "<ANMAT_WS_PASSWORD>";
        private string EndPointAddr = "https://rnpdt-trg.servicioswww.anmat.gov.ar/rnpdt-ws/service.svc/w_tradicional_ws";
        private string User = "<ANMAT_USER_GLN>";
        private string Pass = "<ANMAT_PASSWORD>";

        public Entorno EN;
        public string stErrores;

        public class DatosCodigoDataMatrix
        {
            public string CodigoFormatoDataMatrix { get; set; }
            public string Gtin { get; set; }
            public string Serie { get; set; }
            public string Lote { get; set; }
            public string Vencimiento { get; set; }
            public string Elaboracion { get; set; }
            public string MejorAntesDe { get; set; }
        }

        /// <summary>
        /// Whitelist de prefijos GS1 de Application Identifier con tamaño de valor FIJO.
        /// Estos AIs tienen longitud determinada por el estándar y no requieren separador GS1.
        /// </summary>
        private static readonly Dictionary<string, int> AisLongitudFija = new Dictionary<string, int>
        {
            { "01", 14 },  // GTIN: 14 caracteres numéricos
            { "11", 6 },   // Fecha de producción: YYMMDD
            { "17", 6 },   // Fecha de vencimiento: YYMMDD
            { "15", 6 },   // Fecha de consumo preferente: YYMMDD
        };

        /// <summary>
        /// Whitelist de prefijos GS1 de Application Identifier con tamaño de valor VARIABLE.
        /// Estos AIs usan tamaño máximo y se terminan con un carácter separador (ASCII 29) o fin de cadena.
        /// </summary>
        private static readonly HashSet<string> AisLongitudVariable = new HashSet<string>
        {
            "10",  // Lote
            "21",  // Serie
        };

        /// <summary>
        /// The Entorno supplies the database access used to look up the point of sale and the
        /// separator settings read in NormalizarSeparadores.
        /// </summary>
        public AnmatService(Entorno en)
        {
            this.EN = en;
        }

        /// <summary>
        /// Returns an empty DatosCodigoDataMatrix, never null, for empty or unreadable input, with
        /// the reason in stErrores. It returns null only when an exception escapes. Callers must
        /// check both.
        /// </summary>
        public DatosCodigoDataMatrix AnalizarCodigoDataMatrix(string codigo)
        {
            try
            {
                // stErrores is reset here, so messages from an earlier call are lost.
                stErrores = "";
                DatosCodigoDataMatrix datos = new DatosCodigoDataMatrix();

                if (string.IsNullOrWhiteSpace(codigo))
                {
                    stErrores += "El código está vacío.\n";
                    return datos;
                }

                // 1) Formato con paréntesis: (01)GTIN(21)SERIE...
                if (codigo.Contains("(") && codigo.Contains(")"))
                {
                    // Values here stop at the first non-alphanumeric character and are not checked
                    // by ValorValido.
                    List<KeyValuePair<string, string>> paresParentesis = ExtraerParesConParentesis(codigo);
                    AsignarYFormatear(datos, paresParentesis);
                    return datos;
                }

                // 2) Formato GS1 sin paréntesis (concatenado con separadores GS1 / ASCII 29)
                string normalizado = NormalizarSeparadores(codigo);
                List<KeyValuePair<string, string>> paresGS1 = new List<KeyValuePair<string, string>>();
                // The parser must consume the whole string for any result to be kept. Leftover
                // characters make the entire code fail, not just the last field.
                if (ParsearGS1(normalizado, paresGS1))
                {
                    AsignarYFormatear(datos, paresGS1);
                    return datos;
                }

                stErrores += "No se pudo interpretar como GS1 DataMatrix válido: " + codigo;
                return datos;
            }
            catch (Exception ex)
            {
                stErrores += "Error al analizar el código: " + ex.Message;
                return null;
            }
        }

        /// <summary>Normaliza los separadores GS1: quita los caracteres espurios y reemplaza los separadores textuales por el carácter ASCII 29.</summary>
        private string NormalizarSeparadores(string codigo)
        {
            // Se quitan los caracteres que a veces aparecen en lugar del separador,
            // como \u241D.
            string normalizado = Regex.Replace(codigo, @"[\u241D\u0000]", "");

            // El separador textual "<GS>" (FNC1) y los que ponga en el EN
            string[] separadoresEn;
            // When the CODDATOM setting exists, its comma-separated TEXTO1_ list replaces the
            // defaults entirely. It is not added to them, so "<GS>" must be listed again if it is
            // still wanted.
            if (EN.PH.Setear("CODDATOM"))
                separadoresEn = EN.PH.TEXTO1_.Split(',');
            else
                separadoresEn = new string[] { "<GS>", "%FNC1%" };

            foreach (string sep in separadoresEn)
            {
                // Empty entries from a trailing comma are skipped, because string.Replace throws
                // on an empty search value.
                if (!string.IsNullOrEmpty(sep))
                    normalizado = normalizado.Replace(sep, "\u001D");
            }

            return normalizado;
        }

        /// <summary>
        /// Parsea un código GS1 DataMatrix sin paréntesis respetando la estructura: concatenación de
        /// campos &lt;AI&gt;&lt;Valor&gt; separados por ASCII 29 (GS) cuando el campo es de tamaño variable o cuando el
        /// siguiente AI no es predecible. Valida cada AI y su valor contra la whitelist
        /// <see cref="AisLongitudFija"/>/<see cref="AisLongitudVariable"/>.
        ///
        /// Devuelve true si encuentra al menos un parseo que recorre toda la cadena.
        /// </summary>
        private bool ParsearGS1(string s, List<KeyValuePair<string, string>> resultado)
        {
            // Buscamos todos los posibles parseos válidos y nos quedamos con el que tiene más AIs reconocidos,
            // luego con el que toma valores más largos.
            List<KeyValuePair<string, string>> mejorParseo = null;
            // actual and usados are shared across the recursion and restored after every branch. A
            // branch that returns early must not leave an entry behind.
            List<KeyValuePair<string, string>> actual = new List<KeyValuePair<string, string>>();
            HashSet<string> usados = new HashSet<string>();

            // Exhaustive backtracking. With two variable AIs and no separators it tries up to 20 ×
            // 20 splits, which stays small only because values are capped at 20.
            ExplorarGS1(s, 0, actual, usados, ref mejorParseo);

            if (mejorParseo == null)
                return false;

            resultado.AddRange(mejorParseo);
            return true;
        }

        /// <summary>
        /// Explora recursivamente todos los parseos posibles y registra el mejor (más AIs distintos y valores más largos).
        /// </summary>
        private void ExplorarGS1(string s, int i, List<KeyValuePair<string, string>> actual, HashSet<string> usados, ref List<KeyValuePair<string, string>> mejor)
        {
            // Only a path that reaches the end of the string is scored. A dead end such as an
            // unknown AI discards the whole branch silently.
            if (i >= s.Length)
            {
                if (EsMejorParseo(actual, mejor))
                    mejor = new List<KeyValuePair<string, string>>(actual);
                return;
            }

            // Saltar separador GS1
            if (s[i] == '\u001D')
            {
                // Separators may repeat or lead the string, and each one is simply skipped.
                ExplorarGS1(s, i + 1, actual, usados, ref mejor);
                return;
            }

            // A single trailing character cannot form an AI, so the branch dies there.
            if (i + 2 > s.Length)
                return;

            string ai = s.Substring(i, 2);
            int d = i + 2;

            // El GTIN (01) solo se acepta como primer AI del código.
            if (ai == "01" && actual.Count > 0)
                return;

            // Evitar AIs duplicados en el mismo código
            if (usados.Contains(ai))
                return;

            int lenFija;
            if (AisLongitudFija.TryGetValue(ai, out lenFija))
            {
                // A fixed-length field that runs past the end, for example "17" followed by only
                // four digits, ends the branch.
                if (d + lenFija > s.Length)
                    return;
                string valor = s.Substring(d, lenFija);
                if (!ValorValido(ai, valor))
                    return;
                actual.Add(new KeyValuePair<string, string>(ai, valor));
                usados.Add(ai);
                // Example: "0112345678901234" + "17261231" consumes 16 characters and then 8,
                // reaching the end with two AIs.
                ExplorarGS1(s, d + lenFija, actual, usados, ref mejor);
                usados.Remove(ai);
                actual.RemoveAt(actual.Count - 1);
                return;
            }

            if (AisLongitudVariable.Contains(ai))
            {
                // Only the first separator after the value counts. The value ends there and the
                // recursion resumes at the separator itself, which the skip rule then consumes.
                int fin = s.IndexOf('\u001D', d);
                if (fin >= 0)
                {
                    string valor = s.Substring(d, fin - d);
                    if (!ValorValido(ai, valor))
                        return;
                    actual.Add(new KeyValuePair<string, string>(ai, valor));
                    usados.Add(ai);
                    // Passing fin rather than fin + 1 relies on the separator-skip branch at the
                    // top.
                    ExplorarGS1(s, fin, actual, usados, ref mejor);
                    usados.Remove(ai);
                    actual.RemoveAt(actual.Count - 1);
                    return;
                }

                // Sin separador explícito (valor al final o seguido por otro AI): probamos todas las longitudes plausibles (1..20)
                // para cubrir el caso ambiguo. Lote max 20, serie max 20.
                for (int len = Math.Min(20, s.Length - d); len >= 1; len--)
                {
                    string valor = s.Substring(d, len);
                    if (!ValorValido(ai, valor))
                        continue;
                    actual.Add(new KeyValuePair<string, string>(ai, valor));
                    usados.Add(ai);
                    ExplorarGS1(s, d + len, actual, usados, ref mejor);
                    usados.Remove(ai);
                    actual.RemoveAt(actual.Count - 1);
                }
                // Any AI outside both whitelists falls through here, so the path produces no
                // result.
                return;
            }
        }

        /// <summary>
        /// Mejor = más AIs reconocidos. Si empata, gana el que tiene el primer valor más largo, comparando en orden.
        /// Esto evita quedarse con (21,"S") cuando (21,"SG12345") también es válido.
        /// </summary>
        private static bool EsMejorParseo(List<KeyValuePair<string, string>> candidato, List<KeyValuePair<string, string>> mejorActual)
        {
            // The first complete parse is always accepted.
            if (mejorActual == null)
                return true;

            // More AIs always wins. "21AB17261231" read as 21 + 17 (two AIs) beats "21AB17261231"
            // read as a single serial.
            if (candidato.Count != mejorActual.Count)
                return candidato.Count > mejorActual.Count;

            // On the same count, values are compared position by position, and the first longer
            // value wins.
            for (int i = 0; i < candidato.Count; i++)
            {
                int largoC = candidato[i].Value.Length;
                int largoM = mejorActual[i].Value.Length;
                if (largoC != largoM)
                    return largoC > largoM;
            }
            // A full tie keeps the earlier parse, which is the one with longer values explored
            // first.
            return false;
        }

        /// <summary>Formato tradicional con paréntesis: (01)XXXXXXXXXXXXXX(21)YYYYYYYY(10)ZZZZZ</summary>
        private static List<KeyValuePair<string, string>> ExtraerParesConParentesis(string codigo)
        {
            List<KeyValuePair<string, string>> pares = new List<KeyValuePair<string, string>>();
            // A space or symbol inside a value cuts it short, and the remainder is ignored up to
            // the next "(NN)".
            foreach (Match match in Regex.Matches(codigo, @"\((\d{2})\)([A-Za-z0-9]+)"))
                pares.Add(new KeyValuePair<string, string>(match.Groups[1].Value, match.Groups[2].Value.Trim()));
            return pares;
        }

        /// <summary>Mapea el resultado del parseo a la estructura pública <see cref="DatosCodigoDataMatrix"/>.</summary>
        private void AsignarYFormatear(DatosCodigoDataMatrix datos, List<KeyValuePair<string, string>> pares)
        {
            // Rebuilds the code in parenthesised form in parse order, so a concatenated scan comes
            // out as "(01)...(21)...".
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            foreach (KeyValuePair<string, string> kv in pares)
            {
                string ai = kv.Key;
                string valor = kv.Value;
                switch (ai)
                {
                    case "01": datos.Gtin = valor; break;
                    case "21": datos.Serie = valor; break;
                    case "17": datos.Vencimiento = valor; break;
                    case "10": datos.Lote = valor; break;
                    case "11": datos.Elaboracion = valor; break;
                    case "15": datos.MejorAntesDe = valor; break;
                    // An unknown AI is reported, and it is left out of the rebuilt string by the
                    // continue. Messages are appended with no separator between them.
                    default: stErrores += "Application Identifier no reconocido: " + ai; continue;
                }
                // A repeated AI in the parenthesised path overwrites the field but appears twice
                // in the rebuilt string.
                sb.Append("(" + ai + ")" + valor);
            }
            datos.CodigoFormatoDataMatrix = sb.ToString();
        }

        /// <summary>
        /// Reglas de validación por tipo de AI: GTIN debe tener 14 dígitos numéricos; las fechas en formato YYMMDD;
        /// longitud máxima 20 para lote/serie; no permite vacíos.
        /// </summary>
        private static bool ValorValido(string ai, string valor)
        {
            // An empty value is never accepted, which also stops a variable AI from taking zero
            // characters before a separator.
            if (string.IsNullOrEmpty(valor))
                return false;

            switch (ai)
            {
                case "01":
                    return valor.Length == 14 && valor.All(char.IsDigit);
                case "17":
                case "11":
                case "15":
                    return EsFechaGS1Valida(valor);
                case "10":
                case "21":
                    // Longitud máxima 20 y no incluye separadores.
                    return valor.Length <= 20 && valor.IndexOf('\u001D') < 0;
                default:
                    // Any other AI is rejected here as well, although the caller has already
                    // filtered them.
                    return false;
            }
        }

        /// <summary>Fecha GS1 YYMMDD: 6 dígitos, mes en 1..12, día en 0..31.</summary>
        private static bool EsFechaGS1Valida(string fecha)
        {
            // Only the shape is checked. 310231 passes although February has no 31st, and day 00
            // is accepted.
            if (fecha.Length != 6 || !fecha.All(char.IsDigit))
                return false;
            int mes = int.Parse(fecha.Substring(2, 2));
            int dia = int.Parse(fecha.Substring(4, 2));
            return mes >= 1 && mes <= 12 && dia >= 0 && dia <= 31;
        }
       /// <summary>
/// Consulta el stock de medicamentos mediante el servicio web de ANMAT.
/// Retorna una Tupla conteniendo el DataTable y la cantidad de páginas.
/// </summary>
/// <returns>Tupla con un DataTable (resultado) y la cantidad de páginas (cantPaginas), o (null, 0) en caso de error.</returns>
public (DataTable Resultado, long CantPaginas) GetConsultaStock(int nroPagina, int offset)
{
    // Returns (null, 0) on both service errors and exceptions, with details in stErrores.
    try
    {
        // A successful call leaves stErrores empty.
        stErrores = "";

        // Obtiene el cliente para interactuar con el servicio web
        IWebServicePortType objClientWS = GetClient();

        // Configura los parámetros de la solicitud
        getConsultaStock getConsultaStockReQ = new getConsultaStock
        {
            arg0 = User,
            arg1 = Pass,
            arg5 = -1,
            arg9 = nroPagina, // Página a consultar
            arg10 = offset // Offset para paginación
        };

        // Realiza la consulta al servicio web
        getConsultaStockResponse getConsultaStockReS = objClientWS.getConsultaStock(getConsultaStockReQ);

        // Crea el DataTable para almacenar los resultados
        DataTable resultado = new DataTable();
        // Column names and types are the contract with callers. p_unidades is long, so the service
        // value must fit.
        resultado.Columns.Add("forma", typeof(string));
        resultado.Columns.Add("gln", typeof(string));
        resultado.Columns.Add("gtin", typeof(string));
        resultado.Columns.Add("nombre", typeof(string));
        resultado.Columns.Add("p_unidades", typeof(long));
        resultado.Columns.Add("presentacion", typeof(string));
        resultado.Columns.Add("serie", typeof(string));

        // Verifica si hay errores y valida la existencia de resultados
        if (getConsultaStockReS.@return.errores == null)
        {
            consultaStockMedicamentoWS[] lstAgentes = getConsultaStockReS.@return.list;

            // The page count is returned even when the list is null, so an empty table with pages
            // greater than zero is possible.
            long cantPaginas = getConsultaStockReS.@return.cantPaginas;

            if (lstAgentes != null)
            {
                // Procesa los resultados y los agrega al DataTable
                foreach (var item in lstAgentes)
                {
                    DataRow row = resultado.NewRow();
                    row["forma"] = item.forma;
                    row["gln"] = item.gln;
                    row["gtin"] = item.gtin;
                    row["nombre"] = item.nombre;
                    row["p_unidades"] = item.p_unidades;
                    row["presentacion"] = item.presentacion;
                    row["serie"] = item.serie;

                    resultado.Rows.Add(row);
                }
            }

            // Se retorna la tupla con ambos valores
            return (resultado, cantPaginas);
        }
        else
        {
            // Si hay errores en la respuesta, los procesa y retorna null
            foreach (var item in getConsultaStockReS.@return.errores)
            {
                stErrores += item._d_error + "\n";
            }
            // Partial results are discarded whenever the service reports errors.
            return (null, 0);
        }
    }
    catch (Exception ex)
    {
        stErrores = "Error: " + ex.Message;
        return (null, 0);
    }
}
        /// <summary>
        /// Envía un mensaje con información de medicamentos al servicio web de ANMAT para ingreso.
        /// </summary>
        /// <returns></returns>
        public string SendMedicamentosIngreso(DataTable dtSeriales, string nroFac)
        {
            // The result is a transaction code, "" when no row qualified, or "Error: ..." on any
            // failure. Callers tell them apart by content.
            try
            {
                IWebServicePortType objClientWS = GetClient();
                sendMedicamentos objMedicamentos = new sendMedicamentos();

                // Parameters are cleared first, because the shared Entorno may still hold
                // parameters from an earlier query.
                EN.DB.ClearAllParameters();
                // The first row decides the point of sale for the whole batch. An empty table
                // throws and is returned as "Error: ...".
                EN.AddParameter("@NPVENDEDOR", dtSeriales.Rows[0]["CBTE_PROV"]);
                DataTable glnSolicitante = EN.Query("SELECT TOP 1 PVGLN, PVIDJUR FROM VTAPTOVENTA WHERE PVNUMERO = @NPVENDEDOR");

                string gln = (glnSolicitante.Rows[0]["PVGLN"].ToString());

                string idEvento = "";
                string PVIDJUR = glnSolicitante.Rows[0]["PVIDJUR"].ToString();

                // An unmatched PVIDJUR leaves idEvento empty and is still sent, unlike the
                // dispatch path, which throws.
                switch (PVIDJUR)
                {
                    case "CM": // COBERTURA MATERIAL
                        idEvento = "F"; // RECEPCION DE TRANSFERENCIA DE TIT.COMERCIAL
                        break;
                    case "CV": // CONTRA VALOR
                        idEvento = "E"; // Recepcion de medicamentos de muestra medica
                        break;
                    case "CC": // CANGE DE CLASES
                        idEvento = "I"; // RECEPCION DE OPER CAMBIO CLASE
                        break;
                    case "PA": // PRESTAMO
                        idEvento = "R"; // Recepcion de medicamentos por devolucion comodato
                        break;
                }

                List<medicamentosDTO> lstMedicamentos = new List<medicamentosDTO>();
                foreach (DataRow row in dtSeriales.Rows)
                {
                    // Only rows with a VS_ID and class IV or IC are reported, and any other row is
                    // silently skipped.
                    if (!string.IsNullOrEmpty(row["VS_ID"].ToString()) && (new[] { "IV", "IC" }.Contains(row["CBTE_CLASE"].ToString())))
                    {
                        var datos = new DatosCodigoDataMatrix
                        {
                            Gtin = row["GTIN"].ToString(),
                            Lote = row["LOTE"].ToString(),
                            Serie = row["SERIE"].ToString(),
                            Vencimiento = row["VENCIMIENTO"].ToString(),
                        };

                        // For receipt, the sender is the point of sale's GLN and the receiver is
                        // this account.
                        medicamentosDTO objMedicamentosDTO = new medicamentosDTO
                        {
                            id_evento = idEvento,
                            f_evento = DateTime.Now.ToString("yyyy-MM-dd"),
                            h_evento = DateTime.Now.ToString("HH:mm:ss"),
                            gln_origen = gln,
                            gln_destino = User,
                            n_factura = nroFac,
                            gtin = datos.Gtin,
                            numero_serial = datos.Serie,
                            lote = datos.Lote,
                            vencimiento = DateTime.Parse(datos.Vencimiento).ToString("yyyy-MM-dd")
                        };
                        lstMedicamentos.Add(objMedicamentosDTO);
                    }
                }

                // Nothing is sent when no row qualified.
                if (lstMedicamentos.Count > 0)
                {
                    objMedicamentos.arg0 = lstMedicamentos.ToArray();
                    objMedicamentos.arg1 = User;
                    objMedicamentos.arg2 = Pass;

                    sendMedicamentosResponse objMedicamentosResponse = objClientWS.sendMedicamentos(objMedicamentos);

                    if (!objMedicamentosResponse.@return.resultado)
                    {
                        string mensajeError = "";
                        foreach (var item in objMedicamentosResponse.@return.errores)
                        {
                            mensajeError += item._d_error + "\n";
                        }
                        // Service errors are turned into an exception so they leave through the
                        // same "Error: " return as transport failures.
                        throw new Exception(mensajeError);
                    }

                    return objMedicamentosResponse.@return.codigoTransaccion;
                }
                else
                {
                    return "";
                }
            }
            catch (Exception ex)
            {
                return "Error: " + ex.Message;
            }
        }

        /// <summary>
        /// Envía un mensaje con información de medicamentos al servicio web de ANMAT para egreso.
        /// </summary>
        /// <returns></returns>
        public string SendMedicamentosEgreso(DataTable dtSeriales, string nroFac, int numInt)
        {
            // Same result contract as SendMedicamentosIngreso, except that an empty batch is still
            // sent to the service.
            try
            {
                IWebServicePortType objClientWS = GetClient();
                sendMedicamentos objMedicamentos = new sendMedicamentos();

                EN.DB.ClearAllParameters();
                // Here the point of sale comes from numInt, not from the rows.
                EN.AddParameter("@NPVENDEDOR", numInt);
                DataTable glnSolicitante = EN.Query("SELECT TOP 1 PVGLN, PVIDJUR FROM VTAPTOVENTA WHERE PVNUMERO = @NPVENDEDOR");

                string gln = (glnSolicitante.Rows[0]["PVGLN"].ToString());

                string idEvento = "";
                string PVIDJUR = glnSolicitante.Rows[0]["PVIDJUR"].ToString();
                switch (PVIDJUR)
                {
                    case "CV": // CONTRA VALOR
                        idEvento = "D"; // Envio de medicamentos de muestra medica
                        break;
                    case "CC": // CANGE DE CLASES
                        idEvento = "H"; // ENVÍO DE OPERACIÓN DE CAMBIO DE CLASE
                        break;
                    case "CM": // COBERTURA MATERIAL
                        idEvento = "T"; // ENVÍO CESIÓN NO COMERCIAL
                        break;
                    case "PA": // PRESTAMO
                        idEvento = "Q"; // Envio de medicamentos por devolucion comodato
                        break;
                    default:
                        // Unlike the receipt path, an unknown PVIDJUR stops the dispatch before
                        // anything is sent.
                        throw new Exception("No se pudo determinar el tipo de evento para el egreso de medicamentos.");
                }

                List<medicamentosDTO> lstMedicamentos = new List<medicamentosDTO>();
                sendMedicamentosResponse objMedicamentosResponse;
                foreach (DataRow row in dtSeriales.Rows)
                {
                    // Rows without a GTIN are skipped, and no class filter applies here.
                    if (!string.IsNullOrEmpty(row["GTIN"].ToString()))
                    {
                        var datos = new DatosCodigoDataMatrix
                        {
                            Gtin = row["GTIN"].ToString(),
                            Lote = row["LOTE"].ToString(),
                            Serie = row["SERIE"].ToString(),
                            Vencimiento = row["VENCIMIENTO"].ToString(),
                        };
                        // For dispatch, origin and destination are swapped relative to receipt:
                        // this account sends to the point of sale.
                        medicamentosDTO objMedicamentosDTO = new medicamentosDTO
                        {
                            id_evento = idEvento,
                            f_evento = DateTime.Now.ToString("yyyy-MM-dd"),
                            h_evento = DateTime.Now.ToString("HH:mm:ss"),
                            gln_origen = User,
                            gln_destino = gln,
                            n_factura = nroFac,
                            gtin = datos.Gtin,
                            numero_serial = datos.Serie,
                            lote = datos.Lote,
                            vencimiento = DateTime.Parse(datos.Vencimiento).ToString("yyyy-MM-dd")
                        };
                        lstMedicamentos.Add(objMedicamentosDTO);
                    }
                }
                objMedicamentos.arg0 = lstMedicamentos.ToArray();
                objMedicamentos.arg1 = User;
                objMedicamentos.arg2 = Pass;
                objMedicamentosResponse = objClientWS.sendMedicamentos(objMedicamentos);
                _ = objMedicamentosResponse.@return;
                if (!objMedicamentosResponse.@return.resultado)
                {
                    string mensajeError = "";
                    foreach (var item in objMedicamentosResponse.@return.errores)
                    {
                        mensajeError += item._d_error + "\n";
                    }
                    throw new Exception(mensajeError);
                }
                return objMedicamentosResponse.@return.codigoTransaccion;
            }
            catch (Exception ex)
            {
                return "Error: " + ex.Message;
            }
        }

        /// <summary>
        /// Cancela una transacción en el servicio web de ANMAT.
        /// </summary>
        /// <param name="IDTransaccion"></param>
        /// <returns></returns>
        public string CancelarTransaccion(long IDTransaccion)
        {
            // There is no try block, so transport and service errors reach the caller as
            // exceptions rather than "Error: " strings.
            IWebServicePortType objClientWS = GetClient();

            sendCancelacTransacc objCancelar = new sendCancelacTransacc();

            objCancelar.arg0 = IDTransaccion; // Código de transacción a cancelar
            objCancelar.arg1 = User; 
            objCancelar.arg2 = Pass; 

            sendCancelacTransaccResponse objCancelarResponse = objClientWS.sendCancelacTransacc(objCancelar);

            _ = objCancelarResponse.@return;

            if (!objCancelarResponse.@return.resultado)
            {
                string mensajeError = "";
                foreach (var item in objCancelarResponse.@return.errores)
                {
                    // Each message is prefixed with a newline, so the text starts with an empty
                    // line.
                    mensajeError += "\n" + item._d_error;
                }
                throw new Exception(mensajeError);
            }
            return objCancelarResponse.@return.codigoTransaccion;
        }

        /// <summary>
        /// Obtiene transacciones no confirmadas desde el servicio web de ANMAT.
        /// </summary>
        /// <returns></returns>
        public string GetNoConfirmadas(string gln, string fac, string remit)
        {
            // On success this always returns "", and the response content is not read.
            try
            {
                IWebServicePortType objClientWS = GetClient();
                getTransaccionesNoConfirmadas objTransacciones = new getTransaccionesNoConfirmadas();

                objTransacciones.arg0 = User;
                objTransacciones.arg1 = Pass;
                objTransacciones.arg2 = -1; // Código de transacción para buscar
                objTransacciones.arg3 = null; // Numero de GLN informador
                objTransacciones.arg4 = ""; // Numero de GLN origen
                objTransacciones.arg5 = null; // Numero de GLN destino
                objTransacciones.arg6 = null; // GTIN del producto
                objTransacciones.arg7 = -1; // ID del evento
                objTransacciones.arg8 = null; // Fecha de operación desde
                objTransacciones.arg9 = null; // Fecha de operación hasta
                objTransacciones.arg10 = null; // Fecha de transacción desde
                objTransacciones.arg11 = null; // Fecha de transacción hasta
                objTransacciones.arg12 = null; // Fecha de vencimiento desde
                objTransacciones.arg13 = null; // Fecha de vencimiento hasta
                objTransacciones.arg14 = ""; // Numero de remito
                objTransacciones.arg15 = "-1"; // Numero de factura
                objTransacciones.arg16 = -1; // Estado de la transacción
                objTransacciones.arg17 = null; // Lote del producto
                objTransacciones.arg18 = null; // Número de serie del producto
                // Fixed to page 1 with an offset of 10.
                objTransacciones.arg19 = 1; // Pagina a consultar
                objTransacciones.arg20 = 10; // Offset de paginación

                getTransaccionesNoConfirmadasResponse objTransacciones2 = objClientWS.getTransaccionesNoConfirmadas(objTransacciones);
                _ = objTransacciones2.@return;

                return "";
            }
            catch (Exception ERR)
            {
                return "Error: " + ERR.Message;
            }
        }

        /// <summary>
        /// Obtiene el GLN del proveedor a partir de su CUIT.
        /// </summary>
        public string GetGLNPorCuit(string cuit)
        {
            // The first listed GLN for the CUIT is returned. An empty list throws inside First()
            // and comes back as "Error: ...".
            try
            {
                IWebServicePortType objClientWS = GetClient();
                getCatalogoElectronicoByGLN objGLN = new getCatalogoElectronicoByGLN();

                objGLN.arg0 = User;
                objGLN.arg1 = Pass;
                objGLN.arg2 = null; // GLN específico, null para todos
                objGLN.arg3 = cuit; // CUIT del proveedor
                objGLN.arg4 = null; // Razón social, null para todos
                objGLN.arg5 = -1; // Provincia ID, -1 para todos
                objGLN.arg6 = -1; // Provincia local ID, -1 para todos
                objGLN.arg7 = -1; // Estado del GLN, -1 para todos
                objGLN.arg8 = -1; // Tipo de GLN, -1 para todos
                objGLN.arg9 = null; // Pagina, null para primera página             

                getCatalogoElectronicoByGLNResponse objGLNResponse = objClientWS.getCatalogoElectronicoByGLN(objGLN);
                _ = objGLNResponse.@return;
                return objGLNResponse.@return.list.First().gln;
            }
            catch (Exception ex)
            {
                return "Error: " + ex.Message;
            }
        }

        /// <summary>
        /// Confirma transacciones en el servicio web de ANMAT.
        /// </summary>
        /// <param name="idtran"></param>
        /// <returns></returns>
        private string ConfirmarTransacciones(long idtran)
        {
            try
            {
                confirmacionTransaccionDTO[] confTransArr = new confirmacionTransaccionDTO[1];
                confirmacionTransaccionDTO confTrans = new confirmacionTransaccionDTO
                {
                    p_ids_transacSpecified = true,
                    p_ids_transac = idtran,
                    f_operacion = string.Format("{0:00}/{1:00}/{2}", DateTime.Now.Day, DateTime.Now.Month, DateTime.Now.Year)
                };
                confTransArr[0] = confTrans;

                sendConfirmaTransacc objConfirmaTransacc = new sendConfirmaTransacc
                {
                    arg0 = User,
                    arg1 = Pass,
                    arg2 = confTransArr
                };
                IWebServicePortType objClientWS = GetClient();
                sendConfirmaTransaccResponse objConfirmaTransaccResponse = objClientWS.sendConfirmaTransacc(objConfirmaTransacc);

                if (!objConfirmaTransaccResponse.@return.resultado)
                {
                    string mensajeError = "";
                    foreach (var item in objConfirmaTransaccResponse.@return.errores)
                    {
                        mensajeError += "\n" + item._d_error;
                    }
                    throw new Exception(mensajeError);
                }
                // Returns the associated transaction id, or "Error: ..." on failure.
                return objConfirmaTransaccResponse.@return.id_transac_asociada;
            }
            catch (Exception ex)
            {
                return "Error: " + ex.Message;
            }
        }

        /// <summary>
        /// Obtiene transacciones no confirmadas desde el servicio web de ANMAT.
        /// </summary>
        /// <param name="idTransaccion"></param>
        /// <param name="usr"></param>
        /// <param name="pass"></param>
        /// <param name="GLNInformador"></param>
        /// <param name="GLNOrigen"></param>
        /// <param name="GLNDestino"></param>
        /// <param name="GTIN"></param>
        /// <param name="idEvento"></param>
        /// <param name="fechaOpeDesde"></param>
        /// <param name="fechaOpeHasta"></param>
        /// <param name="fechaTranDesde"></param>
        /// <param name="fechaTranHasta"></param>
        /// <param name="fechaVencimientoDesde"></param>
        /// <param name="fechaVencimientoHasta"></param>
        /// <param name="nroRemito"></param>
        /// <param name="nroFactura"></param>
        /// <param name="estadoTransaccion"></param>
        /// <param name="lote"></param>
        /// <param name="serie"></param>
        /// <returns></returns>
        private string getTransaccionesNoConfirmadas(long idTransaccion, string usr, string pass, string GLNInformador, string GLNOrigen, string GLNDestino, string GTIN, long idEvento,
                string fechaOpeDesde, string fechaOpeHasta, string fechaTranDesde, string fechaTranHasta, string fechaVencimientoDesde, string fechaVencimientoHasta, string nroRemito, string nroFactura,
                long estadoTransaccion, string lote, string serie)
        {
            IWebServicePortType objClientWS = GetClient();
            try
            {
                getTransaccionesNoConfirmadas objTransacciones = new getTransaccionesNoConfirmadas(
                    usr, pass, idTransaccion, GLNInformador, GLNOrigen, GLNDestino, GTIN, idEvento, fechaOpeDesde, fechaOpeHasta, fechaTranDesde, fechaTranHasta, fechaVencimientoDesde, fechaVencimientoHasta,
                    nroRemito, nroFactura, estadoTransaccion, lote, serie, 1, 50 // Paginación
                );

                getTransaccionesNoConfirmadasResponse objTransacciones2 = objClientWS.getTransaccionesNoConfirmadas(objTransacciones);
                if (objTransacciones2.@return.hay_error)
                {
                    string mensajeError = "";
                    foreach (var item in objTransacciones2.@return.errores)
                    {
                        mensajeError += "\n" + item._d_error;
                    }
                    throw new Exception(mensajeError);
                }

                // Only the first transaction is returned, and an empty list is returned as an
                // error string.
                return objTransacciones2.@return.list.First()._id_transaccion;
            }
            catch (Exception ERR)
            {
                return "Error: " + ERR.Message;
            }
        }

        /// <summary>
        /// Obtiene el cliente para interactuar con el servicio web.
        /// </summary>
        /// <returns></returns>
        private IWebServicePortType GetClient()
        {
            // A new ChannelFactory is built on every call, so each operation pays the setup cost
            // again.
            try
            {
                var binding = (CustomBinding)CreateMultiFactorAuthenticationBinding();
                // The 30-minute send timeout allows large stock or batch calls to finish.
                binding.SendTimeout = TimeSpan.FromMinutes(30);
                var endpoint = new EndpointAddress(EndPointAddr);

                var factory = new ChannelFactory<IWebServicePortType>(binding, endpoint);
                factory.Credentials.UserName.UserName = WsUser;
                factory.Credentials.UserName.Password = WsPass;

                IWebServicePortType objClientWS = factory.CreateChannel();
                // Expect100Continue is a process-wide setting. It affects every HttpWebRequest in
                // the application, not just this channel.
                ServicePointManager.Expect100Continue = false;

                return objClientWS;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Error: " + ex.Message);
                // On failure the method returns null, and the caller's first service call then
                // throws, which becomes that caller's error result.
                return null;
            }
        }

        /// <summary>
        /// Valida certificados SSL/TLS para conexiones seguras.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="cert"></param>
        /// <param name="chain"></param>
        /// <param name="error"></param>
        /// <returns></returns>
        private bool customXertificateValidation(object sender, X509Certificate cert, X509Chain chain, SslPolicyErrors error)
        {
            return error == SslPolicyErrors.None;
        }

        /// <summary>
        /// Configura un enlace de autenticación multifactor para servicios web.
        /// </summary>
        /// <returns></returns>
        private Binding CreateMultiFactorAuthenticationBinding()
        {
            // The transport element must stay last in a CustomBinding, and the encoder must come
            // before it, so the order of the Add calls matters.
            HttpsTransportBindingElement httpsBindingElement = new HttpsTransportBindingElement();

            CustomBinding customBinding = new CustomBinding
            {
                Name = "CustomWSHttpBinding"
            };
            TransportSecurityBindingElement securityBindingElement =
                SecurityBindingElement.CreateUserNameOverTransportBindingElement();
            // No timestamp and no derived keys: the header carries only plain UsernameToken
            // credentials over HTTPS.
            securityBindingElement.IncludeTimestamp = false;
            securityBindingElement.MessageSecurityVersion = MessageSecurityVersion.WSSecurity11WSTrust13WSSecureConversation13WSSecurityPolicy12;
            securityBindingElement.SecurityHeaderLayout = SecurityHeaderLayout.Strict;
            securityBindingElement.SetKeyDerivation(false);

            // SOAP 1.1 text encoding. The string quota is set to int.MaxValue so long responses
            // are not rejected, while arrays stay capped at 16384.
            TextMessageEncodingBindingElement textBindingElement = new TextMessageEncodingBindingElement(MessageVersion.Soap11, Encoding.UTF8)
            {
                ReaderQuotas =
            {
                MaxDepth = 32,
                MaxStringContentLength = 2147483647,
                MaxArrayLength = 16384,
                MaxBytesPerRead = 4096,
                MaxNameTableCharCount = 16384
            }
            };

            customBinding.Elements.Add(textBindingElement);
            customBinding.Elements.Add(securityBindingElement);
            customBinding.Elements.Add(httpsBindingElement);

            return customBinding;
        }
    }
}
