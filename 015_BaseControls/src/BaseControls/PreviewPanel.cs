/*
 * Shows a PDF in a docked viewer and holds the data for sending or exporting it.
 * Dialog_DP_NecesitoValorPorDefectoEvent answers a dialog's request for a field's starting value.
 * It matches the item's Nombre against fixed keys and fills the value from the public recipient,
 * subject, title and body strings, which callers set before the dialog asks.
 * ExportDataTableToExcel writes a DataTable as a one-sheet workbook in the temp folder and passes
 * the path to Process.Start. ValidarCertificado matches the .NET certificate validation callback
 * signature and returns true only when there are no SSL policy errors.
 */
using Comunes;
using Wisej.Web;
using FastReport;
using System.Data;

using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

using System.Diagnostics;
using System.Security.Cryptography.X509Certificates;

namespace BaseControls
{
    public class PreviewPanel : BasePanel
    {
        #region "Atributos"
        public IParametrosHelper PH;
        public object FR;
        public DataTable dt;
        FastReport.Report Rep_;
        Wisej.Web.Timer t;
        Dialog Dialog;
        #endregion
        #region "RegDispDatos"

        /// <summary>
        /// Read by Dialog_DP_NecesitoValorPorDefectoEvent. All start empty, so an unset
        /// Destinatarios or CC gives an empty field, while an empty Asunto falls back to a subject
        /// built from Titulo.
        /// </summary>
        public string Destinatarios = "";
        public string CC = "";
        public string Asunto = "";
        public string Titulo = "";
        public string Archivo = "";
        public string Body = "";
        #endregion

        public PreviewPanel()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Fills d.Valor according to the item's Nombre. A name that matches no case leaves d.Valor
        /// untouched.
        /// </summary>
        private void Dialog_DP_NecesitoValorPorDefectoEvent(DataItem d)
        {
            switch (d.Nombre)
            {
                case "DESTIN":
                    d.Valor = Destinatarios;
                    break;
                case "CCOPIA":
                    d.Valor = CC;
                    break;
                case "ASUNTO":
                    // IsNullOrEmpty treats a null Asunto like an empty one. The fallback trims
                    // Titulo and appends " de " and the company name, so Titulo "Ventas " gives
                    // "Ventas de " followed by that name. Titulo must not be null here, or Trim
                    // throws.
                    if (String.IsNullOrEmpty(Asunto))
                        d.Valor = Titulo.Trim() + " de " + EnvironmentHelper.Ent.Empresa.NOMBRE_;
                    else
                        d.Valor = Asunto;
                    break;
                case "ADJPDF":
                    d.Valor = true;
                    break;
                case "BODY":
                    // The body is the trimmed Body text, a blank line, the company name, a blank
                    // line and a fixed closing line. An empty Body still produces the company name
                    // and closing line, preceded by two line breaks.
                    var MensajeDefecto = Body.Trim() + "\n\n" + EnvironmentHelper.Ent.Empresa.NOMBRE_ + "\n\nEnviado desde MelvaZa ERP";
                    d.Valor = MensajeDefecto;
                    break;
            }

        }
        /// <summary>
        /// Any policy error, such as a name mismatch or a chain error, makes this return false.
        /// </summary>
        static bool ValidarCertificado(object sender, X509Certificate certificate, X509Chain chain, System.Net.Security.SslPolicyErrors sslPolicyErrors)
        {
            return sslPolicyErrors == System.Net.Security.SslPolicyErrors.None;
        }
        /// <summary>
        /// Convierte un datatable a un archivo EXCEL
        /// </summary>
        private void ExportDataTableToExcel(DataTable table)
        {
            // The path is the temp file name with ".xlsx" appended, a new path on each call. The
            // workbook is saved when the using block disposes the document, which is why
            // Process.Start comes only after the block closes.
            var ruta = Path.GetTempFileName() + ".xlsx";
            using (DocumentFormat.OpenXml.Packaging.SpreadsheetDocument document = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Create(ruta, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook))
            {
                document.AddWorkbookPart();
                document.WorkbookPart.Workbook = new DocumentFormat.OpenXml.Spreadsheet.Workbook();
                document.WorkbookPart.Workbook.Sheets = new DocumentFormat.OpenXml.Spreadsheet.Sheets();
                var newWorksheetPart = document.WorkbookPart.AddNewPart<DocumentFormat.OpenXml.Packaging.WorksheetPart>();
                var sheetData = new DocumentFormat.OpenXml.Spreadsheet.SheetData();
                DocumentFormat.OpenXml.Packaging.WorksheetPart WorkSheetPart1 = newWorksheetPart;
                WorkSheetPart1.Worksheet = new DocumentFormat.OpenXml.Spreadsheet.Worksheet(sheetData);
                var sheets = document.WorkbookPart.Workbook.GetFirstChild<DocumentFormat.OpenXml.Spreadsheet.Sheets>();
                string RelationshipId = document.WorkbookPart.GetIdOfPart(newWorksheetPart);

                //Get a unique ID for the new sheet.
                UInt32 sheetId = 1;
                UInt32 Peso = 1;
                // The workbook was just created with an empty Sheets collection, so this branch is
                // skipped and the sheet gets id 1. If sheets with ids 1 and 3 existed, the new id
                // would be 3 + 1 = 4.
                if (sheets.Elements<DocumentFormat.OpenXml.Spreadsheet.Sheet>().Count() > 0)
                {
                    sheetId = sheets.Elements<DocumentFormat.OpenXml.Spreadsheet.Sheet>().Select(s => s.SheetId.Value).Max() + Peso;
                }


                // The sheet takes the DataTable's TableName as its tab name and is linked to the
                // worksheet part through RelationshipId.
                var sheet = new DocumentFormat.OpenXml.Spreadsheet.Sheet() { Id = RelationshipId, SheetId = sheetId, Name = table.TableName };
                sheets.Append(sheet);

                DocumentFormat.OpenXml.Spreadsheet.Row headerRow = new DocumentFormat.OpenXml.Spreadsheet.Row();

                List<String> columns = new List<string>();
                foreach (DataColumn column in table.Columns)
                {
                    columns.Add(column.ColumnName);

                    DocumentFormat.OpenXml.Spreadsheet.Cell cell = new DocumentFormat.OpenXml.Spreadsheet.Cell();
                    cell.DataType = DocumentFormat.OpenXml.Spreadsheet.CellValues.String;
                    cell.CellValue = new DocumentFormat.OpenXml.Spreadsheet.CellValue(column.ColumnName);
                    headerRow.AppendChild(cell);
                }


                // The header row goes in first, so column names form row one. Data rows follow in
                // the table's row order, with one cell per column in column order.
                sheetData.AppendChild(headerRow);

                foreach (DataRow dsrow in table.Rows)
                {
                    DocumentFormat.OpenXml.Spreadsheet.Row newRow = new DocumentFormat.OpenXml.Spreadsheet.Row();
                    foreach (DataColumn col in table.Columns)
                    {
                        DocumentFormat.OpenXml.Spreadsheet.Cell cell = new DocumentFormat.OpenXml.Spreadsheet.Cell();

                        // Typed cells are chosen by comparing the column's DataType with Type
                        // objects. Only DateTime, Decimal, Int32, Int16, Double and Boolean
                        // columns get typed cells; any other type, such as Int64 or Single, is
                        // written as a string.
                        switch (col.DataType)
                        {
                            case Type date when date == Type.GetType("System.Date") || date == Type.GetType("System.DateTime"):
                                cell.DataType = DocumentFormat.OpenXml.Spreadsheet.CellValues.Date;
                                cell.CellValue = new DocumentFormat.OpenXml.Spreadsheet.CellValue(dsrow[col.ColumnName].NNDate().ToShortDateString());
                                break;
                            case Type number when number == Type.GetType("System.Decimal") ||
                                                  number == Type.GetType("System.Integer") || 
                                                  number == Type.GetType("System.Int32") || 
                                                  number == Type.GetType("System.Int16") || 
                                                  number == Type.GetType("System.Double"):
                                cell.DataType = DocumentFormat.OpenXml.Spreadsheet.CellValues.Number;
                                // Commas become points because spreadsheet number values use a
                                // point as the decimal separator, so a value rendered as "1234,5"
                                // is stored as 1234.5.
                                cell.CellValue = new DocumentFormat.OpenXml.Spreadsheet.CellValue(dsrow[col.ColumnName].NNString().Replace(",", "."));
                                break;
                            case Type boolean when boolean == Type.GetType("System.Boolean"):
                                cell.DataType = DocumentFormat.OpenXml.Spreadsheet.CellValues.Boolean;
                                cell.CellValue = new DocumentFormat.OpenXml.Spreadsheet.CellValue(dsrow[col.ColumnName].NNString());
                                break;
                            default:
                                cell.DataType = DocumentFormat.OpenXml.Spreadsheet.CellValues.String;
                                cell.CellValue = new DocumentFormat.OpenXml.Spreadsheet.CellValue(dsrow[col.ColumnName].NNString());
                                break;
                        }

                        newRow.AppendChild(cell);
                    }

                    sheetData.AppendChild(newRow);

                }

            }
            // Open file "automatically"
            Process.Start(ruta);
        }
        #region "Generated"
        /// <summary>
        /// Disposes the designer's component container, then lets BasePanel dispose the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.pdfViewer1 = new Wisej.Web.PdfViewer();
            this.SuspendLayout();
            // 
            // pdfViewer1
            // 
            this.pdfViewer1.Dock = Wisej.Web.DockStyle.Fill;
            this.pdfViewer1.Location = new System.Drawing.Point(0, 0);
            this.pdfViewer1.MinimumSize = new System.Drawing.Size(0, 500);
            this.pdfViewer1.Name = "pdfViewer1";
            this.pdfViewer1.Size = new System.Drawing.Size(856, 576);
            this.pdfViewer1.TabIndex = 0;
            // 
            // PreviewPopUp
            // 
            this.Controls.Add(this.pdfViewer1);
            this.Dock = Wisej.Web.DockStyle.Fill;
            this.Name = "PreviewPopUp";
            this.Size = new System.Drawing.Size(856, 576);
            this.ResumeLayout(false);
        }
        #endregion
        #endregion

        #region "Controles"
        public Wisej.Web.PdfViewer pdfViewer1;
        private System.ComponentModel.IContainer components;
        #endregion
    }
}
