/*
 * Shows a customer account's movements and balance in a Wisej panel, and exports the selected
 * entry's data to combined text or CSV files. On load the panel builds a filter panel (DPFiltros),
 * a grid (DG) and a footer panel (DP), then wires their events. Searching reads the filters,
 * queries the account movements and shows the last row's balance as the total. Each export button
 * in DP runs every detail of one export definition: GetTxt or GetCsv render each detail as one
 * string in the shared archivos list. DownloadTxt or DownloadCsv then concatenate those strings
 * into a single file, and the list is reset afterwards.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using Wisej.Web;

using Comunes;
using SylaVel;
using BE_Comprobantes;
using BE_Cuentas;
using BaseControls;

namespace B2B.Panels
{
    public class ConsultaSaldosPanel : BasePanel
    {
        #region Atributos
        /// <summary>
        /// Voucher helper built once in the constructor; SetCliente writes the current account
        /// number into it, and DPFiltros_NecesitoValorPorDefecto reads it back.
        /// </summary>
        private readonly BE_Comprobantes.BEComproNoCon ComproNoConHelper;
        private Sistema Sis;
        /// <summary>
        /// Field initializers run before the constructor body, so the helper's Codigo is set from
        /// this default and not from any later assignment.
        /// </summary>
        public string Compro = "XXX";
        /// <summary>
        /// Account type id; SetTipoCuenta overwrites it, and the Load handler applies whatever
        /// value it holds at that moment.
        /// </summary>
        public short Tipo;
        /// <summary>
        /// Holds only the result of the most recent GetTxt or GetCsv call inside DP_HizoClick.
        /// </summary>
        private bool Export;
        #endregion

        #region Controles
        private System.ComponentModel.IContainer components;
        private BaseControls.DataFlowPanel DPFiltros;
        private Wisej.Web.FlowLayoutPanel MainFlow;
        private BaseControls.DataFlowPanel DP;
        private BaseControls.DataGrid DG;
        #endregion

        #region Constructor
        /// <summary>
        /// Sets the helper's defaults: list 1, today's date, currency 1 and rate 1. The Load
        /// handler is attached only after InitializeComponent has created the child panels it uses.
        /// </summary>
        public ConsultaSaldosPanel()
        {
            ComproNoConHelper = new BEComproNoCon(EnvironmentHelper.Ent)
            {
                Codigo = Compro
            };
            ComproNoConHelper.LisPre.NUMERO_ = 1;
            ComproNoConHelper.Cab.FECHA_ = DateTime.Now;
            ComproNoConHelper.Cab.MONEDA_ = 1;
            ComproNoConHelper.Cab.TASA_ = 1;
            ComproNoConHelper.UseCase = UseCase;
            InitializeComponent();
            this.Load += ConsultaSaldosPanel_Load;
        }

        /// <summary>
        /// Runs once the panel loads. It creates the business helpers, hooks the events, applies
        /// the account type and builds the filter, grid and footer items. Defaults are then applied
        /// before the combo-change and footer button handlers are attached.
        /// </summary>
        private void ConsultaSaldosPanel_Load(object? sender, EventArgs e)
        {
            Sis = new Sistema(EnvironmentHelper.Ent);
            CtaCteHelper = new BECuentas(EnvironmentHelper.Ent);
            ExportacionesHelper = new BEExportaciones(EnvironmentHelper.Ent);
            DPFiltros.btnClicked += DPFiltros_HizoClick;
            DPFiltros.ToolClick += DPFiltros_ToolClick;
            DPFiltros.ToolClicked += DPFiltros_ToolClicked;
            DPFiltros.NecesitoValorPorDefecto += DPFiltros_NecesitoValorPorDefecto;
            DPFiltros.NecesitoComboBox += DPFiltros_NecesitoComboBox;
            DG.CellFormatting += DG_CellFormatting;
            DG.BotonClick += DataGrid_BotonClick;
            // SetTipoCuenta loads TipCta only when Tipo is greater than zero; a zero type leaves
            // TipCta unset.
            SetTipoCuenta(Tipo);
            ConfigurarControles();
            // Defaults must come after ConfigurarControles, because the CUENTA and FECDSD items
            // exist only once that method has added them.
            DPFiltros.SetearValoresPorDefecto();
            // Attached after the defaults are applied, so any ComboChange raised while defaults
            // are set is not handled by this panel.
            DPFiltros.ComboChange += DPFiltros_ComboChange;
            DP.btnClicked += DP_HizoClick;
        }

        /// <summary>
        /// Handles a footer export button whose name is an export number, as set up in
        /// ConfigurarControles. Each detail of that export is filtered by the selected grid row's
        /// ASIENT and rendered into archivos. If every rendered detail shares one file type, they
        /// are combined into a single download.
        /// </summary>
        private void DP_HizoClick(string btnName)
        {
            // The button name is parsed as an int, which works because ConfigurarControles names
            // each export button after its number.
            DataTable datos = ExportacionesHelper.ConsultarArchivosExportacion(int.Parse(btnName));
            EXPORTACIONES expo = new EXPORTACIONES(EnvironmentHelper.Ent);
            expo.NUMERO_ = int.Parse(btnName);
            // Details are combined only when the export exists and its COMBEXP_ flag is set;
            // otherwise the click does nothing.
            if (expo.Validar() && expo.COMBEXP_)
            {
                List<string> txtExportados = new List<string>();
                int? tipoBase = null;
                string rutaSalida;
                // Each row in datos names one detail export; rows whose detail fails Validar are
                // skipped without a message.
                foreach (DataRow item in datos.Rows)
                {
                    DETEXPORTACIONES det = new DETEXPORTACIONES(EnvironmentHelper.Ent);
                    det.NUMERO_ = FuncionesComunes.NNInt32(item["NUMERO"]);
                    if (det.Validar())
                    {
                        // With no selected grid row the handler returns at once, before any
                        // download and before archivos is reset.
                        var selectedRow = DG.FilaSeleccionada;
                        if (selectedRow == null)
                        {
                            return;
                        }

                        // The selected entry's ASIENT is the only filter passed to the detail
                        // query.
                        int asiento = FuncionesComunes.NNInt32(selectedRow["ASIENT"]);

                        Dictionary<string, object> xFiltros = new Dictionary<string, object>();
                        xFiltros.Add("ASIENT", asiento);



                        // Runs the detail's own query with the ASIENT filter. The next call reads
                        // its output layout: one row per output field, with CAMPO, NOMBRE and, for
                        // the renderers, FORMAT, DESDE and HASTA.
                        DataTable datosParaExportar = ExportacionesHelper.ConsultarQueryExportacion(xFiltros, det.NUMERO_);
                        DataTable salidas = ExportacionesHelper.ConsultarSalidaExportacion(det.NUMERO_);
                        // field_names keeps the source columns in layout order, and column_names
                        // keeps the header text at the same positions.
                        string[] field_names = new string[salidas.Rows.Count];
                        string[] column_names = new string[salidas.Rows.Count];
                        int x = 0;
                        foreach (DataRow row in salidas.Rows)
                        {
                            field_names.SetValue(row["CAMPO"], x);
                            column_names.SetValue(row["NOMBRE"], x);
                            x++;
                        }
                        DataView viewDatosParaExportar = new DataView(datosParaExportar);
                        // Projects the query result down to the layout's columns in layout order,
                        // so column i of this table matches field_names[i]. GetCsv relies on that
                        // when it reads column types by position.
                        DataTable tableDatosParaExportar = viewDatosParaExportar.ToTable(false, field_names);

                        // The first valid detail fixes the file type. Later details of a different
                        // type are reported and skipped rather than mixed into the same file.
                        if (!tipoBase.HasValue)
                        {
                            tipoBase = det.TIPO_;
                        }
                        // The continue statements inside this switch skip to the next detail row,
                        // so the failed detail adds nothing to archivos.
                        switch ((TiposDeArchivo)det.TIPO_)
                        {
                            case TiposDeArchivo.TxtAnchoFijo:
                                if (tipoBase != (int)TiposDeArchivo.TxtAnchoFijo)
                                {
                                    MessageBox.Show("Todos los archivos deben ser del mismo tipo para ser combinados.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                    // A detail whose type differs from tipoBase is reported and
                                    // left out of the combined file.
                                    continue;
                                }
                                rutaSalida = det.ARCHIV_.ToString();
                                Export = GetTxt(FuncionesComunes.LOCAL_PATH, rutaSalida, tableDatosParaExportar, salidas, field_names);
                                if (!Export)
                                {
                                    MessageBox.Show("Hubo un error al exportar los archivos. No se pudo exportar.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                    continue;
                                }
                                txtExportados.Add(System.IO.Path.Combine(FuncionesComunes.LOCAL_PATH, rutaSalida));
                                break;
                            case TiposDeArchivo.Csv:
                                if (tipoBase != (int)TiposDeArchivo.Csv)
                                {
                                    MessageBox.Show("Todos los archivos deben ser del mismo tipo para ser combinados.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                    continue;
                                }
                                rutaSalida = det.ARCHIV_.ToString();
                                // Appends ".csv" unless the name already contains it anywhere. For
                                // example "saldos" becomes "saldos.csv", while "saldos.csv.bak" is
                                // kept as it is.
                                if (!rutaSalida.Contains(".csv"))
                                {
                                    rutaSalida += ".csv";
                                }
                                Export = GetCsv(FuncionesComunes.LOCAL_PATH, rutaSalida, tableDatosParaExportar, field_names, column_names, det.SEPARA_, !det.SINCAB_, salidas);
                                if (!Export)
                                {
                                    MessageBox.Show("Hubo un error al exportar el archivo " + rutaSalida + ". No se pudo exportar.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                    continue;
                                }
                                txtExportados.Add(System.IO.Path.Combine(FuncionesComunes.LOCAL_PATH, rutaSalida));
                                break;
                            default:
                                MessageBox.Show("Hubo un error al exportar los archivos. Los mismos deben ser de tipo texto o CSV para poder ser combinados.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                continue;
                        }
                    }
                }

                // Combina los archivos exportados
                string PathOutputFile = System.IO.Path.GetTempPath();
                // The combined file takes the export's NOMBRE_ plus the matching extension. If no
                // detail was valid, tipoBase stays null and nothing is downloaded.
                if (tipoBase == (int)TiposDeArchivo.Csv)
                {
                    string filename = expo.NOMBRE_ + (!expo.NOMBRE_.Contains(".csv") ? ".csv" : "");
                    DownloadCsv(PathOutputFile, filename);
                }
                else if (tipoBase == (int)TiposDeArchivo.TxtAnchoFijo)
                {
                    string filename = expo.NOMBRE_ + (!expo.NOMBRE_.Contains(".txt") ? ".txt" : "");
                    DownloadTxt(PathOutputFile, filename);
                }

                // Resetting the list keeps the next export from re-sending this export's files.
                archivos = new List<string>(); // CLEAR
            }
        }

        /// <summary>
        /// Shared buffer of rendered file contents, one string per detail. GetTxt and GetCsv append
        /// to it, the Download methods concatenate it, and DP_HizoClick resets it.
        /// </summary>
        public List<string> archivos = new List<string>();

        /// <summary>
        /// Concatenates every string in archivos as UTF-8 bytes, writes the result to tempPath plus
        /// a backslash plus filename, and then sends the same bytes to the browser. DownloadCsv
        /// follows identical steps.
        /// </summary>
        public void DownloadTxt(string tempPath, string filename)
        {
            // Each entry is written with no separator. Every entry already ends with a line break
            // from AppendLine, so the concatenated files follow each other line by line.
            MemoryStream ms = new MemoryStream();
            foreach (var item in archivos)
            {
                using (MemoryStream a = new MemoryStream(Encoding.UTF8.GetBytes(item)))
                {
                    ms.Write(a.ToArray(), 0, a.ToArray().Length);
                }
            }
            // Disposes ms once the temporary file is written. The later ms.ToArray call still
            // works, because MemoryStream.ToArray returns the buffer even after the stream is
            // closed.
            using (MemoryStream stream = ms)
            {
                var path = tempPath + "\\" + filename;
                using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
                {
                    var buffer = new byte[stream.Length];
                    stream.Position = 0;
                    stream.Read(buffer, 0, (int)stream.Length);
                    fs.Write(buffer, 0, buffer.Length);
                }

            }

            // A fresh stream over the same bytes is handed to Application.Download with the final
            // file name.
            using (MemoryStream stream = new MemoryStream(ms.ToArray()))
            {
                Application.Download(stream, filename);
            }
        }

        /// <summary>
        /// Same steps as DownloadTxt: concatenate archivos as UTF-8, save under tempPath, then send
        /// it to the browser as filename.
        /// </summary>
        public void DownloadCsv(string tempPath, string filename)
        {
            MemoryStream ms = new MemoryStream();
            foreach (var item in archivos)
            {
                using (MemoryStream a = new MemoryStream(Encoding.UTF8.GetBytes(item)))
                {
                    ms.Write(a.ToArray(), 0, a.ToArray().Length);
                }
            }
            using (MemoryStream stream = ms)
            {
                var path = tempPath + "\\" + filename;
                using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
                {
                    var buffer = new byte[stream.Length];
                    stream.Position = 0;
                    stream.Read(buffer, 0, (int)stream.Length);
                    fs.Write(buffer, 0, buffer.Length);
                }

            }

            using (MemoryStream stream = new MemoryStream(ms.ToArray()))
            {
                Application.Download(stream, filename);
            }
        }

        /// <summary>
        /// Renders a table as separated text and appends it to archivos, returning false after
        /// logging if anything throws. Empty output is possible only when there is no header and no
        /// rows. A null field_names throws at once and returns false.
        /// </summary>
        public bool GetCsv(string path, string filename, DataTable values, string[] field_names = null, string[] column_names = null, string separator = ",", bool useHeadColumn = true, DataTable salidas = null)
        {
            bool resultado = false;
            try
            {
                Dictionary<string, string> head = null;
                StringBuilder sb = new StringBuilder();
                // One buffer reused for every row; each position is overwritten before the row is
                // joined, so no value leaks from one row into the next.
                string[] camposFila = new string[field_names.Length];
                // The header comes from column_names when given. Otherwise it joins the string
                // values of the public properties and fields of the first row object, which throws
                // and yields false when the table has no rows.
                if (useHeadColumn)
                {
                    if (column_names == null)
                    {
                        head = GetPropiedades(values.Rows[0]);
                        sb.AppendLine(string.Join(separator, head.Values));
                    }
                    else
                    {
                        sb.AppendLine(string.Join(separator, column_names));
                    }
                }
                int nroRegistro = 1;

                foreach (DataRow row in values.Rows)
                {
                    for (int i = 0; i < field_names.Length; i++)
                    {
                        double doubleValue = 0;
                        int intValue = 0;
                        DateTime dateValue;
                        string s = row[field_names[i]].ToString();
                        string formatoCampo = "";

                        // A per-field FORMAT is looked up only when the layout has more than one
                        // row. With a single-row layout the defaults below always apply.
                        if (salidas != null && salidas.Rows.Count > 1)
                        {
                            var salidaDeCampo = salidas.Select("CAMPO='" + field_names[i] + "'").FirstOrDefault();

                            if (salidaDeCampo != null)
                            {
                                formatoCampo = FuncionesComunes.NNString(salidaDeCampo["FORMAT"].ToString());
                            }
                        }

                        // Types are read by column position, which matches field_names only
                        // because DP_HizoClick projected the table in layout order.
                        switch (values.Columns[i].DataType.Name)
                        {
                            case nameof(DateTime):
                                // An unparsable date leaves dateValue at DateTime.MinValue, which
                                // the default format renders as 01/01/0001.
                                DateTime.TryParse(s, out dateValue);
                                if (string.IsNullOrEmpty(formatoCampo))
                                {
                                    formatoCampo = "dd/MM/yyyy";
                                }
                                camposFila[i] = dateValue.ToString(formatoCampo);
                                break;

                            case nameof(Double):
                            case nameof(Decimal):
                                // The FORMAT value is used as a composite format string, and
                                // invariant culture gives a dot decimal separator. With the
                                // default, 3.5 becomes "03.50" and 123.456 becomes "123.46".
                                double.TryParse(s, out doubleValue);
                                if (string.IsNullOrEmpty(formatoCampo))
                                {
                                    formatoCampo = "{0:00.00}";
                                }
                                camposFila[i] = string.Format(CultureInfo.InvariantCulture, formatoCampo, doubleValue);
                                break;

                            default:
                                // In text values the separator and any CR or LF are replaced by
                                // spaces, so a value cannot split a field or a line.
                                s = s.Replace(separator, " ");
                                s = s.Replace("\r", " ");
                                s = s.Replace("\n", " ");
                                camposFila[i] = s;
                                break;
                        }
                    }
                    sb.AppendLine(string.Join(separator, camposFila));
                    nroRegistro++;
                }
                // The UTF-8 round trip leaves the text unchanged before it is stored in archivos.
                var buffer = Encoding.UTF8.GetBytes(sb.ToString());
                archivos.Add(Encoding.UTF8.GetString(buffer));

                resultado = true;
            }
            catch (Exception ex)
            {
                resultado = false;
                MyLogger.logger.Error(ex, "Error al exportar archivo de texto.");
            }
            return resultado;
        }

        /// <summary>
        /// Builds a name-to-text map of every public property and field on the object's runtime
        /// type. Null values become empty strings, and a getter that throws also gives an empty
        /// string instead of stopping the loop.
        /// </summary>
        private static Dictionary<string, string> GetPropiedades(object o)
        {
            Dictionary<string, string> dictionary = new Dictionary<string, string>();
            foreach (MemberInfo memberInfo in o.GetType().GetMembers())
            {
                if (memberInfo.MemberType == MemberTypes.Property)
                {
                    PropertyInfo prop = memberInfo as PropertyInfo;
                    if (prop != (PropertyInfo)null)
                    {
                        try
                        {
                            // Dictionary.Add throws on a duplicate name. That exception is caught
                            // here and retries the same Add, which throws again to the caller.
                            dictionary.Add(prop.Name, prop.GetValue(o, null)?.ToString() ?? string.Empty);
                        }
                        catch (Exception)
                        {
                            dictionary.Add(prop.Name, string.Empty);
                        }
                    }
                }
                else if (memberInfo.MemberType == MemberTypes.Field)
                {
                    FieldInfo field = memberInfo as FieldInfo;
                    if (field != (FieldInfo)null)
                    {
                        try
                        {
                            dictionary.Add(field.Name, field.GetValue(o)?.ToString() ?? string.Empty);
                        }
                        catch (Exception)
                        {
                            dictionary.Add(field.Name, string.Empty);
                        }
                    }
                }
            }
            return dictionary;
        }

        /// <summary>
        /// Renders a table as fixed-width lines: one line per data row, and one segment per layout
        /// row in salidas in their stored order. The result is appended to archivos, and the method
        /// returns false after logging on any exception.
        /// </summary>
        private bool GetTxt(string path, string filename, DataTable values, DataTable salidas, string[] field_names = null)
        {
            bool resultado = false;
            try
            {
                StringBuilder sb = new StringBuilder();
                string linea;



                foreach (DataRow row in values.Rows)
                {
                    linea = "";
                    // Layout rows are taken in the order the table returns them. Their DESDE and
                    // HASTA set only the width, not the position, so the order decides where each
                    // field lands.
                    foreach (DataRow csalida in salidas.Rows)
                    {
                        double doubleValue = 0;
                        decimal decimalValue = 0;
                        int intValue = 0;
                        DateTime dateValue;
                        string s = row[csalida["CAMPO"].ToString()].ToString();
                        // The width counts both ends inclusively: DESDE 5 and HASTA 12 give 12 - 5
                        // + 1 = 8 characters.
                        int longitud = FuncionesComunes.NNInt32(csalida["HASTA"].ToString()) - FuncionesComunes.NNInt32(csalida["DESDE"].ToString()) + 1;
                        bool quitarComa = false;

                        string formatoCampo = FuncionesComunes.NNString(csalida["FORMAT"].ToString());

                        // FORMAT may be "flag|format". A first part of "s" means the decimal point
                        // is removed after formatting; without a pipe, the whole value is the
                        // format.
                        if (!String.IsNullOrEmpty(formatoCampo))
                        {
                            string[] arrayFormatsAndSeparator = formatoCampo.Split('|');

                            if (arrayFormatsAndSeparator.Length > 1)
                            {
                                // For example "s|{0:0000000.00}" sets quitarComa and leaves
                                // "{0:0000000.00}" as the format string.
                                quitarComa = FuncionesComunes.NNString(arrayFormatsAndSeparator[0]) == "s";
                                formatoCampo = FuncionesComunes.NNString(arrayFormatsAndSeparator[1]);
                            }
                            else
                            {
                                formatoCampo = FuncionesComunes.NNString(csalida["FORMAT"].ToString());
                            }
                        }


                        // The branch is chosen by the CLR type of the stored value. A DBNull or
                        // string value falls to the default branch, which inspects the text
                        // itself.
                        switch (row[csalida["CAMPO"].ToString()].GetType())
                        {
                            case var t when t == typeof(DateTime):
                                DateTime.TryParse(s, out dateValue);
                                // Dates use the raw FORMAT column and not the split format, then
                                // are right-padded or cut to the width.
                                linea += PadR(dateValue.ToString(csalida["FORMAT"].ToString()), longitud, " ");
                                break;

                            case var t when t == typeof(double):

                                double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out doubleValue);

                                string strdoubleValue;

                                if (!String.IsNullOrEmpty(formatoCampo))
                                {
                                    // Adds one character because the dot is removed later. With
                                    // width 10 and "s|{0:0000000.00}", 12.5 formats to
                                    // "0000012.50", pads to 11 as "00000012.50", and loses the dot
                                    // to give "0000001250", exactly 10 characters.
                                    if (quitarComa && formatoCampo.Contains("."))
                                    {
                                        longitud +=1;
                                    }

                                    // Commas in the format are turned into dots so invariant
                                    // formatting always yields a dot, and PadL then fills with
                                    // zeros or truncates on the right to the width.
                                    strdoubleValue = PadL(String.Format(CultureInfo.InvariantCulture, formatoCampo.Replace(",", "."), doubleValue), longitud, "0");
                                    if (quitarComa)
                                    {
                                        strdoubleValue=strdoubleValue.Replace(".","");
                                    }


                                }
                                else
                                {
                                    strdoubleValue = PadL(s, longitud, "0");
                                }

                                linea += strdoubleValue;
                                break;

                            case var t when t == typeof(decimal):

                                decimal.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out decimalValue);

                                string strdecimalValue;

                                if (!String.IsNullOrEmpty(formatoCampo))
                                {
                                    if (quitarComa && formatoCampo.Contains("."))
                                    {
                                        longitud +=1;
                                    }

                                    strdecimalValue = PadL(String.Format(CultureInfo.InvariantCulture, formatoCampo.Replace(",", "."), decimalValue), longitud, "0");


                                    // A comma in the original format turns the dot in the padded
                                    // text back into a comma; the quitarComa step below then
                                    // removes only dots.
                                    if (formatoCampo.Contains(","))
                                    {
                                        strdecimalValue=strdecimalValue.Replace(".",",");
                                    }

                                    if (quitarComa)
                                    {
                                        strdecimalValue=strdecimalValue.Replace(".","");
                                    }


                                }
                                else
                                {
                                    strdecimalValue = PadL(s, longitud, "0");
                                }

                                linea += strdecimalValue;

                                break;

                            case var t when t == typeof(int):
                                Int32.TryParse(s, out intValue);

                                string strValue;

                                // The formatted path needs both a format and a dot in intValue's
                                // text. Otherwise the raw text is left-padded with zeros to the
                                // width.
                                if (!String.IsNullOrEmpty(formatoCampo) && intValue.ToString().Contains("."))
                                {
                                    if (quitarComa && formatoCampo.Contains("."))
                                    {
                                        longitud +=1;
                                    }

                                    strValue = PadL(String.Format(CultureInfo.InvariantCulture, formatoCampo.Replace(",", "."),intValue), longitud, "0");

                                    if (quitarComa)
                                    {
                                        strValue=strValue.Replace(".","");
                                    }

                                }
                                else
                                {
                                    strValue = PadL(s, longitud, "0");
                                }
                                linea += strValue;
                                break;

                            default:

                                // Text shaped like 2 digits, 8 digits and 1 digit joined by
                                // hyphens is kept as it is, hyphens included, and right-padded
                                // with spaces.
                                if (Regex.IsMatch(s, @"^\d{2}-\d{8}-\d$"))
                                {
                                    // Se mantien separaciones entre prefijo y numero de cuit
                                    linea += PadR(s, longitud, " ");
                                }
                                else
                                {
                                    // Other text that parses as a number, including thousands
                                    // separators and signs under NumberStyles.Any, is formatted
                                    // and zero-padded like the decimal branch. Anything else is
                                    // treated as text.
                                    if (decimal.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out decimal val))
                                    {
                                        //es un numero
                                        string strValueDecimalValue;

                                        if (!String.IsNullOrEmpty(formatoCampo))
                                        {
                                            if (quitarComa && formatoCampo.Contains("."))
                                            {
                                                longitud +=1;
                                            }

                                            strValueDecimalValue = PadL(String.Format(CultureInfo.InvariantCulture, formatoCampo.Replace(",", "."), val), longitud, "0");

                                            if (quitarComa)
                                            {
                                                strValueDecimalValue=strValueDecimalValue.Replace(".","");
                                            }

                                        }
                                        else
                                        {
                                            strValueDecimalValue = PadL(s, longitud, "0");
                                        }

                                        linea += strValueDecimalValue;

                                    }
                                    else
                                    {

                                        // Plain text is left-aligned, space-filled and cut to the
                                        // width.
                                        linea += PadR(s, longitud, " ");
                                    }


                                }


                                break;
                        }
                    }
                    sb.AppendLine(linea);
                }
                // ASCII encoding replaces each non-ASCII character with '?', so accented letters
                // leave this method as question marks in the stored text.
                var buffer = Encoding.ASCII.GetBytes(sb.ToString());
                archivos.Add(Encoding.UTF8.GetString(buffer));

                resultado = true;
            }
            catch (Exception ex)
            {
                resultado = false;
                MyLogger.logger.Error(ex, "Error al exportar archivo de texto.");
            }
            return resultado;
        }



        /// <summary>
        /// Left-pads cStrIn to exactly nLargo characters with cStrFill, or keeps only its first
        /// nLargo characters when it is longer. A multi-character fill is prepended once per
        /// missing character, so the result can exceed nLargo.
        /// </summary>
        public static string PadL(string cStrIn, int nLargo, string cStrFill = " ")
        {
            double dummy;
            // Whether the text is numeric is checked on the input before padding, using the
            // current culture.
            bool cStrInEsNumero = double.TryParse(cStrIn, out dummy);

            if (cStrIn.Length > nLargo)
            {
                cStrIn = cStrIn.Substring(0, nLargo);
            }
            if (cStrIn.Length < nLargo)
            {
                int faltantes = nLargo - cStrIn.Length;
                for (int i = 0; i < faltantes; i++)
                {
                    cStrIn = cStrFill + cStrIn;
                }
            }
            //Los numeros negativos llenan con 0 al final luego del signo
            if (cStrInEsNumero && cStrIn.IndexOf("-") > 0)
            {
                // Moves the sign of a padded negative number to the front. "-5" padded to 4 with
                // "0" gives "00-5"; the minus becomes "0" ("0005"), and the first character is
                // swapped for "-" to give "-005". An unpadded "-5" keeps its minus at index 0 and
                // is left unchanged.
                cStrIn = cStrIn.Replace("-", "0");
                cStrIn = "-" + cStrIn.Substring(1, cStrIn.Length - 1);
            }

            return cStrIn;
        }

        /// <summary>
        /// Right-pads cStrIn with cStrFill up to nLargo characters, or truncates it to its first
        /// nLargo characters.
        /// </summary>
        public static string PadR(string cStrIn, int nLargo, string cStrFill = " ")
        {
            if (cStrIn.Length > nLargo)
            {
                cStrIn = cStrIn.Substring(0, nLargo);
            }
            if (cStrIn.Length < nLargo)
            {
                int faltantes = nLargo - cStrIn.Length;
                for (int i = 0; i < faltantes; i++)
                {
                    cStrIn = cStrIn + cStrFill;
                }
            }
            return cStrIn;
        }
        #endregion


        #region Eventos
        /// <summary>
        /// The Resumen button runs GenerarReporte only when NroExportacion has been given a
        /// positive value; otherwise the click is ignored.
        /// </summary>
        private void DPFiltros_HizoClick(string btnName)
        {
            if (btnName == "BUSCAR")
            {
                Consultar();
            }
            if (btnName == "LIMPIA")
            {
                DPFiltros.Limpiar();
            }
            if (btnName == "REPORT" && NroExportacion > 0)
            {
                GenerarReporte();
            }
        }

        /// <summary>
        /// The toolbar Clear tool empties the text of the control named by the tool. Limpiar and
        /// Buscar repeat the LIMPIA and BUSCAR buttons.
        /// </summary>
        private void DPFiltros_ToolClick(object sender, ToolClickEventArgs e)
        {
            switch (e.Tool.Name)
            {
                case "Clear":
                    ((Control)DPFiltros.Items[e.Tool.Control.Name].Control).Text = "";
                    break;
                case "Limpiar":
                    DPFiltros.Limpiar();
                    break;
                case "Buscar":
                    Consultar();
                    break;
            }
        }

        /// <summary>
        /// The same Clear action arrives through this second event, but here it applies only for
        /// internal users.
        /// </summary>
        private void DPFiltros_ToolClicked(ToolClickEventArgs t)
        {
            switch (t.Tool.Name)
            {
                case "Clear":
                    if (EnvironmentHelper.SoyInterno)
                    {
                        ((Control)DPFiltros.Items[t.Tool.Control.Name].Control).Text = "";
                    }

                    break;
            }
        }

        /// <summary>
        /// Fills the CUENTA combo with accounts. Customers see only their own NUMINT, vendors only
        /// accounts whose VENDED is theirs, and every other user gets an empty condition.
        /// </summary>
        private void DPFiltros_NecesitoComboBox(DataItem d, ref ComboBox cbo)
        {
            switch (d.Nombre)
            {
                case nameof(TABLATIPOCUENTA_ENUM.CUENTA):
                    SetCliente();
                    CUENTAS cta = new CUENTAS(EnvironmentHelper.Ent);
                    // A customer check comes before a vendor check, so a user who is both gets the
                    // customer filter.
                    cta.Consultar(cta.dt, EnvironmentHelper.SoyCliente ? " NUMINT = " + EnvironmentHelper.Ent.CuentaB2B.NUMINT_.ToString() :
                                            EnvironmentHelper.SoyVendedor ? " VENDED = " + EnvironmentHelper.Ent.VendedorB2B.NUMERO_.ToString() : "");
                    cbo.DataSource = cta.dt;
                    cbo.ValueMember = "NUMINT";
                    cbo.DisplayMember = "NOMBRE";
                    break;
            }
        }

        /// <summary>
        /// Updates the helper's account number: a customer always gets their own account, while
        /// internal users and vendors get the CLIENT filter value only when that item exists and is
        /// positive.
        /// </summary>
        private void SetCliente()
        {
            if (EnvironmentHelper.SoyCliente)
            {
                ComproNoConHelper.NroCuenta = EnvironmentHelper.Ent.CuentaB2B.NUMINT_;
            }
            else
            {
                // For other roles, or with no positive CLIENT value, NroCuenta keeps whatever it
                // held before.
                if (EnvironmentHelper.SoyInterno || EnvironmentHelper.SoyVendedor)
                {
                    if (DPFiltros.Items["CLIENT"] != null && DPFiltros.Items["CLIENT"].ValInt32 > 0)
                    {
                        ComproNoConHelper.NroCuenta = DPFiltros.Items["CLIENT"].ValInt32;
                    }
                }
            }
        }

        /// <summary>
        /// Supplies the default account for the CUENTA filter from SetCliente's result. Any
        /// exception is shown to the user instead of being thrown.
        /// </summary>
        private void DPFiltros_NecesitoValorPorDefecto(DataItem d)
        {
            try
            {
                switch (d.Nombre)
                {
                    case nameof(TABLATIPOCUENTA_ENUM.CUENTA):
                        SetCliente();
                        // The helper's account number becomes the combo's selected key, so a
                        // customer starts with their own account chosen.
                        d.ValorPK = ComproNoConHelper.NroCuenta;
                        break;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// A change of account type reloads TipCta and then reloads the CUENTA item's lookup.
        /// </summary>
        private void DPFiltros_ComboChange(DataItem d)
        {
            switch (d.Nombre)
            {
                case nameof(TABLATIPOCUENTA_ENUM.TIPCTA):
                    SetTipoCuenta(d.ValInt16);
                    // Reloading the lookup after SetTipoCuenta lets the reload see the new Tipo.
                    DPFiltros.RecargarBuscadorHelper(DPFiltros.Items[nameof(TABLATIPOCUENTA_ENUM.CUENTA)]);
                    break;
            }
        }

        /// <summary>
        /// Only the grid's VER button column opens a reprint; other button columns are ignored.
        /// </summary>
        private void DataGrid_BotonClick(DataGridViewRow r, string campo)
        {
            if (campo == "VER")
            {
                Reimprimir();
            }
        }

        /// <summary>
        /// Reprints the voucher behind the selected grid row. It loads the voucher by ASIENT, sets
        /// its book from letter and point of sale, and previews its report layout in a new panel.
        /// Vouchers that are not printed, or that are fiscal, are refused with a message, as are
        /// layouts with an empty design.
        /// </summary>
        private void Reimprimir()
        {
            DataRow dr = DG.FilaSeleccionada;
            if (dr == null)
            {
                return;
            }
            BE_Comprobantes.BEComproCon CliCobrosHelper = new BE_Comprobantes.BEComproCon(EnvironmentHelper.Ent);
            // An ASIENT that cannot be read becomes whatever NNInt32 returns for it, and
            // SetearDatos is then called with that id.
            int idGrabado = FuncionesComunes.NNInt32(dr["ASIENT"]);
            CliCobrosHelper.SetearDatos(idGrabado, "", true);

            short PtoVta = CliCobrosHelper.PtoVta;
            string letra = CliCobrosHelper.Letra;
            // SetearDatos must run first, because the letter and point of sale read just above
            // come from the loaded voucher.
            CliCobrosHelper.SetTalonario(letra, PtoVta);
            // Both checks must pass: the voucher must be printable and not fiscal.
            if (CliCobrosHelper.SeImprime && !CliCobrosHelper.EsFiscal)
            {
                if (CliCobrosHelper.Reporte != "")
                {
                    IntelliReport r = new IntelliReport
                    {
                        Archivo = CliCobrosHelper.NroComGrabacion,
                        Titulo = CliCobrosHelper.DescriCorta + " " + CliCobrosHelper.NroComMostrar,
                        Asunto = CliCobrosHelper.DescriCorta + " " + CliCobrosHelper.NroComMostrar,
                        Body = "Se adjunta " + CliCobrosHelper.DescriCorta + " " + CliCobrosHelper.NroComMostrar,
                        PH = EnvironmentHelper.Ent.PH,
                        Ds = Sis.GetReportData(idGrabado, CliCobrosHelper.Estilo, CliCobrosHelper.Com.TABLA_, (short)CliCobrosHelper.Tipo)
                    };
                    // The report's Ds comes from GetReportData for the same id, style, table and
                    // type, and the layout text is loaded before Preview renders it.
                    r.Rep.LoadFromString(CliCobrosHelper.Reporte);

                    ((MainNavPage)ParentPage).ShowPanel(CliCobrosHelper.NroComMostrar, CliCobrosHelper.NroComGraba, CliCobrosHelper.NroComMostrar, r.Preview());
                }
                else
                {
                    MessageBox.Show("Comprobante sin diseño definido.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            else
            {
                MessageBox.Show("Comprobante no reimprimible.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Builds the summary report for export NroExportacion. It filters by the selected account
        /// with vendor 0 and previews it when the export exists, its FASTRE_ layout is longer than
        /// 100 characters, and the data set has at least one table. Every failing case shows the
        /// same message.
        /// </summary>
        private void GenerarReporte()
        {
            BEExportaciones Expo = new BEExportaciones(EnvironmentHelper.Ent);
            Dictionary<string, object> DiccionarioFiltros = new Dictionary<string, object>();
            // Reads the CUENTA item's integer value, so the report covers the account shown in the
            // filter, not the grid's selected row.
            DiccionarioFiltros.Add("ctacte", DPFiltros.Items[nameof(TABLATIPOCUENTA_ENUM.CUENTA)].ValInt32);
            DiccionarioFiltros.Add("vended", 0);
            var ds = Expo.ConsultarDatos(NroExportacion, DiccionarioFiltros);
            EXPORTACIONES expo = new EXPORTACIONES(EnvironmentHelper.Ent)
            {
                NUMERO_ = NroExportacion
            };
            if (expo.Validar())
            {
                // Layout text of 100 characters or fewer is treated as no design.
                if (expo.FASTRE_.Length > 100)
                {
                    if (ds != null)
                    {
                        if (ds.Tables.Count > 0)
                        {
                            IntelliReport r = new IntelliReport
                            {
                                Archivo = "Reporte",
                                Titulo = "Reporte",
                                Asunto = "Reporte",
                                Body = "Se adjunta reporte.",
                                PH = EnvironmentHelper.Ent.PH,
                                Ds = ds
                            };
                            r.Rep.LoadFromString(expo.FASTRE_);
                            ((MainNavPage)ParentPage).ShowPanel("Reporte", "Reporte", "Reporte", r.Preview());
                        }
                        else
                        {
                            MessageBox.Show("Reporte vacío o inválido.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                    else
                    {
                        MessageBox.Show("Reporte vacío o inválido.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                else
                {
                    MessageBox.Show("Reporte vacío o inválido.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            else
            {
                MessageBox.Show("Reporte vacío o inválido.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Draws the VER column as a centered printer icon on white. Setting the cell value to an
        /// empty string on every format pass keeps the button cells refreshed.
        /// </summary>
        private void DG_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (DG.Columns.Contains("VER"))
            {
                if (e.ColumnIndex == DG.Columns["VER"].Index)
                {
                    e.CellStyle.BackgroundImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/printer-fill.svg";
                    e.CellStyle.BackColor = Color.White;
                    e.CellStyle.BackgroundImageAlign = ContentAlignment.MiddleCenter;
                    ///Necesario para actualizar botones.
                    DG.Rows[e.RowIndex].Cells["VER"].Value = "";
                }
            }
        }
        #endregion

        #region Configuración Controles
        /// <summary>
        /// Declares the filter items, grid columns and footer items and creates their controls. The
        /// footer gets one export button per valid number in NrosArchivosExportacion.
        /// </summary>
        private void ConfigurarControles()
        {
            DPFiltros.PH = EnvironmentHelper.Ent.PH;
            // The last argument ties the CUENTA item to the customer role, so it behaves
            // differently when a customer is logged in.
            DPFiltros.Items.Add(nameof(TABLATIPOCUENTA_ENUM.CUENTA), "Cuenta:", TiposDeControl.COMBO, 0, true, null, System.Type.GetType("System.Int32"), null, null, EnvironmentHelper.SoyCliente);
            DPFiltros.Items.Single(x => x.Nombre == nameof(TABLATIPOCUENTA_ENUM.CUENTA)).Grupo = "Filtros";
            DPFiltros.Items.Add(nameof(TABLATIPOCUENTA_ENUM.FECDSD), "Desde:", TiposDeControl.DTDESDE_HASTA, 0, true, null, System.Type.GetType("System.DateTime"));
            DPFiltros.Items.Single(x => x.Nombre == nameof(TABLATIPOCUENTA_ENUM.FECDSD)).Grupo = "Filtros";
            DPFiltros.Items.Add("BUSCAR", "Buscar", TiposDeControl.BOTON, 0, true);
            DPFiltros.Items.Add("LIMPIA", "Limpiar Filtros", TiposDeControl.BOTON, 0, true);
            DPFiltros.Items.Add("REPORT", "Resumen", TiposDeControl.BOTON, 0, true);
            DPFiltros.ReCrearControles();
            DataItem dtpFechaDesde = DPFiltros.Items[nameof(TABLATIPOCUENTA_ENUM.FECDSD)];
            // The FECDSD start date defaults to four months ago, which is the earliest date
            // Consultar accepts.
            dtpFechaDesde.Valor = DPFiltros.Items[nameof(TABLATIPOCUENTA_ENUM.FECDSD)].Valor = DateTime.Now.AddMonths(-4);

            DG.PH = EnvironmentHelper.Ent.PH;
            DG.EsAgrupada = false;
            // ASIENT is a visible column, and DP_HizoClick and Reimprimir read it from the
            // selected row. CTACTE is loaded but hidden.
            DG.Items.Add("ASIENT", "Número", TiposDeControl.TEXTO, 0, true).Oculto = false;
            DG.Items.Add("CTACTE", "Cuenta", TiposDeControl.TEXTO, 0, true).Oculto = true;
            var t = DG.Items.Add("CONCEP", "Concepto", TiposDeControl.TEXTO, 0, true);
            t.Formato = "Fill";
            DG.Items.Add("VER", "+", TiposDeControl.BOTON, 0, true);
            DG.Items.Add("OBSERV", "Observ.", TiposDeControl.TEXTO, 0, true);
            DG.Items.Add("FECHA", "Fec. Comp.", TiposDeControl.TEXTO, 0, true).Formato = "dd/MM/yyyy";
            DG.Items.Add("DIAS", "Días", TiposDeControl.TEXTO, 0, true);
            DG.Items.Add("DEBE", "Débitos", TiposDeControl.TEXTO, 0, true);
            DG.Items.Add("HABER", "Créditos", TiposDeControl.TEXTO, 0, true);
            DG.Items.Add("SALDO", "Saldo", TiposDeControl.NUMERO, 0, true).Formato = "N2";

            //filler grilla
            DP.PH = EnvironmentHelper.Ent.PH;
            // The three unnamed markers come before the SALTOT total in the footer's flow layout.
            DP.Items.Add("", "", TiposDeControl.MARCADOR, 0, true);
            DP.Items.Add("", "", TiposDeControl.MARCADOR, 0, true);
            DP.Items.Add("", "", TiposDeControl.MARCADOR, 0, true);
            DP.Items.Add("SALTOT", "Saldo Total:", TiposDeControl.TEXTO, 0, true);
            // Export numbers are separated by ';'. Each entry must convert to an int, otherwise
            // Convert.ToInt32 throws, and an entry that fails Validar gets no button.
            if (NrosArchivosExportacion != null)
            {
                string[] nrosExportaciones = NrosArchivosExportacion.Split(';');
                foreach (string nroExportacion in nrosExportaciones)
                {
                    EXPORTACIONES expo = new EXPORTACIONES(EnvironmentHelper.Ent)
                    {
                        NUMERO_ = Convert.ToInt32(nroExportacion)
                    };
                    if (expo.Validar())
                    {
                        // The button is named after the export number string, which DP_HizoClick
                        // parses back to pick the export.
                        DP.Items.Add(nroExportacion, "Exportar " + expo.NOMBRE_, TiposDeControl.BOTON, 0, true);
                    }
                }
            }

            DP.ReCrearControles();
        }
        #endregion

        #region Variables
        /// <summary>
        /// The last filter values read by Consultar; they are overwritten on every search.
        /// </summary>
        private Dictionary<string, object> DiccionarioFP;
        /// <summary>
        /// Export number used by the Resumen button; zero or less disables it.
        /// </summary>
        public int NroExportacion;
        /// <summary>
        /// Export numbers separated by ';'. They must be assigned before the panel loads, because
        /// ConfigurarControles reads them only once.
        /// </summary>
        public string NrosArchivosExportacion;
        private BECuentas CtaCteHelper;
        private DataTable dtCuentas;
        private BEExportaciones ExportacionesHelper;
        /// <summary>
        /// Account type loaded by SetTipoCuenta; it is left unchanged when the type id is zero or
        /// negative.
        /// </summary>
        private TIPOCUENTA TipCta;
        #endregion

        #region Métodos
        /// <summary>
        /// Runs the account-movement search. Start dates older than four months are refused;
        /// otherwise the query result is bound to the grid and the total balance is shown in the
        /// footer.
        /// </summary>
        private void Consultar()
        {
            DiccionarioFP = DPFiltros.Filtros;
            if (DiccionarioFP.ContainsKey("FECDSD"))
            {
                if (DiccionarioFP["FECDSD"] != null)
                {
                    DateTime fecha = Convert.ToDateTime(DiccionarioFP["FECDSD"]);
                    // Dates are compared by day only. Anything earlier than today minus four
                    // months resets the filter to the limit and stops without querying, so the
                    // user must search again.
                    if (fecha.Date < DateTime.Now.AddMonths(-4).Date)
                    {
                        MessageBox.Show("No se puede consultar más de 4 meses hacia atrás.", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // Both the filter dictionary and the FECDSD item get the same limit date.
                        DiccionarioFP["FECDSD"] = DPFiltros.Items[nameof(TABLATIPOCUENTA_ENUM.FECDSD)].Valor = DateTime.Now.AddMonths(-4);
                        return;
                    }
                }
            }

            // A missing or non-numeric CUENTA value leaves cliente at 0, and the query runs with
            // that.
            int.TryParse(DiccionarioFP[TABLATIPOCUENTA_ENUM.CUENTA.ToString()].ToString(), out Int32 cliente);
            dtCuentas = CtaCteHelper.ConsultarMovCtas(DiccionarioFP, cliente, true);
            DG.DSource = dtCuentas;
            DG.SetearGrilla();

            decimal saldoTotal = 0;
            if (dtCuentas.Rows.Count > 0)
            {
                // The last row's SALDO is used as the total. The row order from ConsultarMovCtas
                // therefore decides it, and with no rows the total stays 0.
                saldoTotal = dtCuentas.AsEnumerable().LastOrDefault().Field<decimal>("SALDO");
            }
            // Formatted as currency in the current culture, for example 1234.5 becomes "$1,234.50"
            // under an en-US culture.
            DP.Items["SALTOT"].Valor = saldoTotal.ToString("C");
        }

        /// <summary>
        /// Stores the type id and, only when it is positive, loads and validates the matching
        /// TIPOCUENTA; the result of Validar is not checked.
        /// </summary>
        private void SetTipoCuenta(short id)
        {
            Tipo = id;
            if (Tipo > 0)
            {
                TipCta = new TIPOCUENTA(EnvironmentHelper.Ent) { NUMERO_ = id };
                TipCta.Validar();
            }
        }
        #endregion

        #region Diseñador
        /// <summary>
        /// Disposes the designer container when the panel is disposed, then lets the base class
        /// release its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Stacks the filter panel at the top, the grid in the middle and the footer at the bottom
        /// of one flow layout that fills the panel. Layout is suspended until every size and
        /// docking setting is applied.
        /// </summary>
        private void InitializeComponent()
        {
            this.DPFiltros = new BaseControls.DataFlowPanel();
            this.MainFlow = new Wisej.Web.FlowLayoutPanel();
            this.DG = new BaseControls.DataGrid();
            this.DP = new BaseControls.DataFlowPanel();
            this.MainFlow.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DG)).BeginInit();
            this.SuspendLayout();
            // 
            // DPFiltros
            // 
            this.DPFiltros.AutoSize = true;
            this.DPFiltros.Dock = Wisej.Web.DockStyle.Top;
            this.DPFiltros.EsFilterPanel = true;
            this.DPFiltros.Estado = EstadosPanel.CONSULTA;
            this.MainFlow.SetFillWeight(this.DPFiltros, 1);
            this.MainFlow.SetFlowBreak(this.DPFiltros, true);
            this.DPFiltros.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DPFiltros.Location = new System.Drawing.Point(3, 3);
            this.DPFiltros.Name = "DPFiltros";
            this.DPFiltros.ShowHeader = true;
            this.DPFiltros.Size = new System.Drawing.Size(1094, 30);
            this.DPFiltros.TabIndex = 0;
            this.DPFiltros.Text = "Filtros";
            this.DPFiltros.Titulo = "Filtros";
            // 
            // MainFlow
            // 
            this.MainFlow.AutoSize = true;
            this.MainFlow.Controls.Add(this.DPFiltros);
            this.MainFlow.Controls.Add(this.DG);
            this.MainFlow.Controls.Add(this.DP);
            this.MainFlow.Dock = Wisej.Web.DockStyle.Fill;
            this.MainFlow.Location = new System.Drawing.Point(0, 0);
            this.MainFlow.Name = "MainFlow";
            this.MainFlow.Size = new System.Drawing.Size(1100, 588);
            this.MainFlow.TabIndex = 0;
            // 
            // DG
            // 
            this.DG.Dock = Wisej.Web.DockStyle.Fill;
            this.MainFlow.SetFillWeight(this.DG, 1);
            this.MainFlow.SetFlowBreak(this.DG, true);
            this.DG.Location = new System.Drawing.Point(3, 39);
            this.DG.MaximumSize = new System.Drawing.Size(0, 1200);
            this.DG.MinimumSize = new System.Drawing.Size(0, 590);
            this.DG.Name = "DG";
            this.DG.Size = new System.Drawing.Size(1094, 590);
            this.DG.TabIndex = 0;
            // 
            // DP
            // 
            this.DP.Dock = Wisej.Web.DockStyle.Bottom;
            this.DP.Location = new System.Drawing.Point(3, 635);
            this.DP.MinimumSize = new System.Drawing.Size(0, 20);
            this.DP.Name = "DP";
            this.DP.Size = new System.Drawing.Size(1100, 20);
            this.DP.TabIndex = 6;
            // 
            // ConsultaSaldosPanel
            // 
            this.Controls.Add(this.MainFlow);
            this.Name = "ConsultaSaldosPanel";
            this.Size = new System.Drawing.Size(1100, 588);
            this.MainFlow.ResumeLayout(false);
            this.MainFlow.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DG)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
