/*
 * Holds a FastReport report, its data set and mail-style text fields, and renders the report to
 * PDF in memory. Setting Ds registers the data set with the current Rep and enables one data
 * source per table. Ds should therefore be set after Rep is assigned, because a newly assigned
 * report keeps none of the earlier registrations. Preview first adjusts the report from the data,
 * hiding the second page when Retenciones is empty and filling the QR barcode. It then prepares
 * the report and exports it.
 */
using System;
using System.Linq;
using System.Text;
using FastReport;
using FastReport.Export.PdfSimple;
using FastReport.Data;
using Comunes;
using System.Data;
using System.IO;
using Microsoft.AspNetCore.Components;

namespace SabioWeb.Tools
{
    public class IntelliReportTool
    {
        public string Destinatarios = "";
        public string CC = "";
        public string Asunto = "";
        public string Archivo = "";
        public string Body = "";
        Report Rep_;
        public Report Rep
        {
            get
            {
                // The report is created lazily, so Ds and the other members can use Rep without
                // setting it first.
                if (Rep_ == null) Rep_ = new Report();
                return Rep_;
            }
            set { Rep_ = value; }
        }
        System.Data.DataSet ds_;
        public System.Data.DataSet Ds
        {
            get { return ds_; }
            set
            {
                ds_ = value; 
                // Assigning null stores it and registers nothing, and the report keeps whatever
                // data it had registered before.
                if(Ds!=null)
                {
                    Rep.RegisterData(Ds);
                    foreach (System.Data.DataTable dt in Ds.Tables)
                    {
                        Rep.GetDataSource(dt.TableName).Enabled = true;
                    }
                }
            }
        }
        public IParametrosHelper PH;
        public string Titulo;
        private void ComprobarDatos()
        {
            // Index 1 is the second page, and the page-count check keeps that index in range for
            // single-page reports.
            if (Ds.Tables.Contains("Retenciones") && Ds.Tables["Retenciones"].Rows.Count == 0 && Rep.Pages.Count > 1)
            {
                Rep.Pages[1].Visible = false;
            }
            SetQR(Rep);
        }
        public void Preview(bool ModoDialog = false)
        {
            try
            {
                ComprobarDatos();
                Rep.Prepare();
                // Create the PDF export
                PDFSimpleExport pdfExport = new PDFSimpleExport();
                // Create a stream to store the output
                MemoryStream ms = new MemoryStream();

                // Export the report to the stream
                pdfExport.Export(Rep, ms);

            }
            catch (Exception)
            {
                
            }
        }
        private void SetQR(Report rep)
        {
            FastReport.Barcode.BarcodeObject qr = (FastReport.Barcode.BarcodeObject)rep.FindObject("AfipQR");
            // Reports without an object named AfipQR skip this step. When the object is present,
            // Principal and Empresa must each have at least one row or the indexer throws.
            if (qr != null)
            {
                string sQR = @"https://www.afip.gob.ar/fe/qr/?p=";
                DataRow principal = Ds.Tables["Principal"].Rows[0];
                DataRow empresa = Ds.Tables["Empresa"].Rows[0];
                // Dashes are stripped before the numeric fields are converted to Int64, so
                // "12-345-6" becomes 123456.
                var datosQR = new { ver = 1, fecha=principal["fecha"].NNDate().ToString("yyyy-MM-dd"),cuit = empresa["cuit"].NNString().Replace("-", "").NNInt64() , ptoVta=principal["boca"].NNInt32(), tipoCmp = principal["codform"].NNInt32(), nCmp = principal["numcom"].NNInt32(), imp= principal["totmon"].NNDecimal(),moneda=principal["codmon"].NNString(),ctz=principal["tasa"].NNDecimal(), tipoDocRec = principal["tipodocrec"].NNInt32(), nroDocRec = principal["ccuit"].NNString().Replace("-", "").NNInt64(), tipoCodAutorizacion="E",codAutorizacion= principal["nrocae"].NNString().NNInt64() };
                string jsonString = Newtonsoft.Json.JsonConvert.SerializeObject(datosQR);
                // The JSON is Base64-encoded and appended to the base address, and the same string
                // becomes both the barcode text and its link target.
                sQR = sQR + Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(jsonString));
                qr.Text = sQR;
                qr.Hyperlink.Kind = FastReport.HyperlinkKind.URL;
                qr.Hyperlink.Value = sQR;
            }
        }
    }
}
