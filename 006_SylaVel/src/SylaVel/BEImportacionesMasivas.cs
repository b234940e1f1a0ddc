using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Xml.Linq;
using Comunes;

namespace SylaVel
{
    /// <summary>
    /// Mass import of a predefined import (IMPORTACIONES with SISTEMA_ 1): reads a CSV, Excel, text
    /// or XML file into a temporary table, one row a record, with the record's number in the file
    /// (NUM_FILE) and its text (LINE_DESC) beside its fields. The import's closing SQL then takes
    /// the rows from there. Without a valid subscription no file of more than bloqueDemo records is
    /// taken: the table stays empty.
    /// </summary>
    public class BEImportacionesMasivas
    {
        public delegate void ImportOutputEventHandler(string msg);

        /// <summary>Progress of the import, to show to the user.</summary>
        public event ImportOutputEventHandler ImportOutput;

        public Entorno EN;

        /// <summary>Set by the caller to stop the import at the next record.</summary>
        public bool CancelarProceso { get; set; }

        /// <summary>Records that a file may hold when the subscription is not valid.</summary>
        public int bloqueDemo { get; } = 100;

        private DataTable Temp = NuevaTemp();

        public BEImportacionesMasivas(Entorno valEN)
        {
            EN = valEN;
        }

        /// <summary>The records of the last file read.</summary>
        public DataTable GetTemp()
        {
            return Temp;
        }

        /// <summary>Reads a delimited text file whose first line names the fields.</summary>
        public Task<int> ImportarCSVMasivoAsync(string archivo, string separador, int cantidad)
        {
            return Task.Run(() =>
            {
                string sep = string.IsNullOrEmpty(separador) ? ";" : separador;
                var lineas = File.ReadAllLines(archivo, Encoding.Default).Where(l => l.Trim().Length > 0).ToList();
                var registros = new List<KeyValuePair<string, string[]>>();
                string[] campos = lineas.Count > 0 ? lineas[0].Split(new[] { sep }, StringSplitOptions.None) : new string[0];
                foreach (string l in lineas.Skip(1))
                {
                    registros.Add(new KeyValuePair<string, string[]>(l, l.Split(new[] { sep }, StringSplitOptions.None)));
                }
                return Cargar(campos, registros, cantidad);
            });
        }

        /// <summary>Reads the first sheet of an Excel workbook (xlsx) whose first row names the fields.</summary>
        public Task<int> ImportarExcelMasivoAsync(string archivo, int cantidad)
        {
            return Task.Run(() =>
            {
                var filas = LeerHojaExcel(archivo);
                string[] campos = filas.Count > 0 ? filas[0] : new string[0];
                var registros = filas.Skip(1).Select(f => new KeyValuePair<string, string[]>(string.Join(";", f), f)).ToList();
                return Cargar(campos, registros, cantidad);
            });
        }

        /// <summary>Reads a text file: each line is a record, kept whole in LINE_DESC.</summary>
        public Task<int> ImportarTXTMasivoAsync(string archivo, int cantidad)
        {
            return Task.Run(() =>
            {
                var registros = File.ReadAllLines(archivo, Encoding.Default)
                    .Where(l => l.Trim().Length > 0)
                    .Select(l => new KeyValuePair<string, string[]>(l, new string[0])).ToList();
                return Cargar(new string[0], registros, cantidad);
            });
        }

        /// <summary>
        /// Reads an XML file: each element named nodo is a record, its attributes and simple child
        /// elements its fields. With nodoSecundario, each such child element of the record is a
        /// record of its own, holding the fields of both.
        /// </summary>
        public Task<int> ImportarXMLMasivoAsync(string archivo, string nodo, string nodoSecundario, int cantidad)
        {
            return Task.Run(() =>
            {
                XDocument doc = XDocument.Load(archivo);
                var filas = new List<Dictionary<string, string>>();
                foreach (XElement e in doc.Descendants().Where(x => string.Equals(x.Name.LocalName, nodo, StringComparison.OrdinalIgnoreCase)))
                {
                    var padre = Campos(e);
                    var hijos = string.IsNullOrEmpty(nodoSecundario) ? new List<XElement>()
                        : e.Descendants().Where(x => string.Equals(x.Name.LocalName, nodoSecundario, StringComparison.OrdinalIgnoreCase)).ToList();
                    if (hijos.Count == 0)
                    {
                        filas.Add(padre);
                    }
                    foreach (XElement h in hijos)
                    {
                        var fila = new Dictionary<string, string>(padre);
                        foreach (var c in Campos(h)) fila[c.Key] = c.Value;
                        filas.Add(fila);
                    }
                }
                string[] campos = filas.SelectMany(f => f.Keys).Distinct().ToArray();
                var registros = filas.Select(f => new KeyValuePair<string, string[]>(
                    string.Join(";", f.Select(c => c.Key + "=" + c.Value)),
                    campos.Select(c => f.ContainsKey(c) ? f[c] : "").ToArray())).ToList();
                return Cargar(campos, registros, cantidad);
            });
        }

        /// <summary>
        /// Saves a predefined import: a new one (NUMERO_ 0) is added, an existing one changed.
        /// Answers "OK", or why it could not be saved.
        /// </summary>
        public string GrabarImportacionMasiva(IMPORTACIONES imp)
        {
            string strErr = "";
            try
            {
                imp.SISTEMA_ = 1;
                bool ok = imp.NUMERO_ == 0 ? imp.Agregar(false, ref strErr) : imp.Modificar("", ref strErr);
                return ok ? "OK" : strErr;
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        /// <summary>
        /// Fills the temporary table with the records, at most cantidad of them (0: all). Answers
        /// how many were taken.
        /// </summary>
        private int Cargar(string[] campos, List<KeyValuePair<string, string[]>> registros, int cantidad)
        {
            CancelarProceso = false;
            DataTable dt = NuevaTemp();
            var nombres = new List<string>();
            foreach (string c in campos)
            {
                string nombre = c.Trim().Trim('"');
                if (nombre.Length == 0 || dt.Columns.Contains(nombre)) nombre = "COL" + (nombres.Count + 1);
                dt.Columns.Add(nombre, typeof(string));
                nombres.Add(nombre);
            }

            if (registros.Count > bloqueDemo && !EN.Suscri.EstaOK)
            {
                Informar("El archivo tiene " + registros.Count + " registros: sin una suscripción válida se admiten hasta " + bloqueDemo + ".");
                Temp = dt;
                return 0;
            }

            int n = 0;
            foreach (var r in registros)
            {
                if (CancelarProceso || (cantidad > 0 && n >= cantidad)) break;
                n++;
                DataRow row = dt.NewRow();
                row["NUM_FILE"] = n;
                row["LINE_DESC"] = r.Key;
                for (int i = 0; i < nombres.Count && i < r.Value.Length; i++)
                {
                    row[nombres[i]] = r.Value[i].Trim().Trim('"');
                }
                dt.Rows.Add(row);
                if (n % 100 == 0) Informar("Leídos " + n + " de " + registros.Count + " registros");
            }
            Temp = dt;
            Informar("Leídos " + n + " registros");
            return n;
        }

        private static DataTable NuevaTemp()
        {
            DataTable dt = new DataTable("IMPORTACION");
            dt.Columns.Add("NUM_FILE", typeof(int));
            dt.Columns.Add("LINE_DESC", typeof(string));
            return dt;
        }

        private void Informar(string msg)
        {
            ImportOutput?.Invoke(msg);
        }

        private static Dictionary<string, string> Campos(XElement e)
        {
            var d = new Dictionary<string, string>();
            foreach (XAttribute a in e.Attributes()) d[a.Name.LocalName] = a.Value;
            foreach (XElement c in e.Elements().Where(x => !x.HasElements)) d[c.Name.LocalName] = c.Value;
            return d;
        }

        /// <summary>The rows of the first sheet of an xlsx workbook, each a list of cell texts.</summary>
        private static List<string[]> LeerHojaExcel(string archivo)
        {
            var filas = new List<string[]>();
            using (ZipArchive zip = ZipFile.OpenRead(archivo))
            {
                var compartidos = new List<string>();
                ZipArchiveEntry ss = zip.GetEntry("xl/sharedStrings.xml");
                if (ss != null)
                {
                    using (Stream s = ss.Open())
                    {
                        XDocument x = XDocument.Load(s);
                        foreach (XElement si in x.Root.Elements().Where(e => e.Name.LocalName == "si"))
                        {
                            compartidos.Add(string.Concat(si.Descendants().Where(e => e.Name.LocalName == "t").Select(e => e.Value)));
                        }
                    }
                }
                ZipArchiveEntry hoja = zip.GetEntry("xl/worksheets/sheet1.xml");
                if (hoja == null) return filas;
                using (Stream s = hoja.Open())
                {
                    XDocument x = XDocument.Load(s);
                    foreach (XElement row in x.Descendants().Where(e => e.Name.LocalName == "row"))
                    {
                        var celdas = new SortedDictionary<int, string>();
                        foreach (XElement c in row.Elements().Where(e => e.Name.LocalName == "c"))
                        {
                            string refCelda = (string)c.Attribute("r") ?? "";
                            int col = 0;
                            foreach (char ch in refCelda.TakeWhile(char.IsLetter)) col = col * 26 + (char.ToUpperInvariant(ch) - 'A' + 1);
                            string tipo = (string)c.Attribute("t") ?? "";
                            XElement v = c.Elements().FirstOrDefault(e => e.Name.LocalName == "v");
                            string valor = tipo == "inlineStr"
                                ? string.Concat(c.Descendants().Where(e => e.Name.LocalName == "t").Select(e => e.Value))
                                : v?.Value ?? "";
                            if (tipo == "s" && int.TryParse(valor, out int i) && i < compartidos.Count) valor = compartidos[i];
                            celdas[col == 0 ? celdas.Count + 1 : col] = valor;
                        }
                        int max = celdas.Count == 0 ? 0 : celdas.Keys.Max();
                        filas.Add(Enumerable.Range(1, max).Select(k => celdas.ContainsKey(k) ? celdas[k] : "").ToArray());
                    }
                }
            }
            return filas;
        }
    }
}
