using FastReport;
using System;
using System.IO;
using Wisej.Web;
using Comunes;
using Newtonsoft.Json;
using System.Text;
using System.Linq;
using FastReport.Barcode;
using FastReport.Export.PdfSimple;
using FastReport.Utils;
using BaseControls;

/// <summary>
/// Wraps a FastReport report and its DataSet, and turns them into a PDF preview panel.
/// </summary>
public class IntelliReport
{
	FastReport.Report Rep_;
	/// <summary>
	/// Es el reporte a utilizar
	/// </summary>
	public FastReport.Report Rep
	{
		get
		{
			// The report is created on first read, so Rep never returns null unless it is set to
			// null and read again.
			if (Rep_ == null)
				Rep_ = new FastReport.Report();
			return Rep_;
		}
		set
		{
			Rep_ = value;
		}
	}
	System.Data.DataSet ds_;
	/// <summary>
	/// Es el dataSet que se le van a cargar al reporte
	/// </summary>
	public System.Data.DataSet Ds {
		get
		{
			return ds_;
		}
		set
		{
			ds_ = value;
			// Registering the DataSet alone leaves its tables disabled; each one is enabled by
			// name so report bands can read it.
			if (Ds != null)
			{
				Rep.RegisterData(Ds);
				foreach (System.Data.DataTable table in Ds.Tables)
					Rep.GetDataSource(table.TableName).Enabled = true;
			}

		}
	}

	/// <summary>
	/// Comprueba los datos posibles de modificar antes de grabar en el objeto
	/// </summary>
	void ComprobarDatos()
	{
		// When the "Retenciones" table exists but is empty, the second page is hidden so no blank
		// page is printed.
		if (Ds.Tables.Contains("Retenciones"))
			if (Ds.Tables["Retenciones"].Rows.Count == 0)
				if (Rep.Pages.Count > 1)
					Rep.Pages[1].Visible = false;
		// Ds must already be set here, since SetQR reads the "Principal" and "Empresa" tables.
		SetQR(Rep);
		FastReportes.CrearLinkSabio(Rep);
	}
	/// <summary>
	/// Parámetros que serán mandados al crear 
	/// el 'Intellireport'.
	/// En caso de aceptar hará recrear el reporte.
	/// En caso de aceptar hará recrear el reporte.
	/// </summary>
	public Comunes.IParametrosHelper PH = null;
	/// <summary>
	/// Título que llevará el Preview
	/// </summary>
	public string Titulo;
	//Sólo se utiliza si es mostrado el diálogo "Envio_Mail",
	//además de utilizar los parámetros necesarios, no necesitan
	//comprobación.
	public string Destinatarios = "";
	public string CC = "";
	public string Asunto = "";
	public string Archivo = "";
	public string Body = "";

	/// <summary>
	/// Returns null after showing an error message, so callers must check the result before using
	/// it.
	/// </summary>
	public BasePanel Preview(bool ModoDialog = false)
	{
		try
		{
			ComprobarDatos();
			BaseControls.PreviewPanel BP = new BaseControls.PreviewPanel()
			{
				PH = PH,
				FR = this,
				Titulo = Titulo,
				Destinatarios = Destinatarios,
				CC = CC,
				Asunto = Asunto,
				Archivo = Archivo,
				Body = Body
			};
			//en esta parte se crea y prepara
			Rep.Prepare();

			// The stream is handed to the viewer still open and positioned at its end after the
			// export.
			PDFSimpleExport pdfExport = new PDFSimpleExport();
			MemoryStream streamPDF = new MemoryStream();
			pdfExport.Export(Rep, streamPDF);
			BP.pdfViewer1.PdfStream = streamPDF;

			return BP;

		}
		catch (Exception ex)
		{
			MessageBox.Show(
				"Ocurrió un error al generar la impresión. Verifique si está correctamente instalado el sistema." + Environment.NewLine + ex.Message, "Error",
				MessageBoxButtons.OK, MessageBoxIcon.Error);
			return null;
		}
	}

	private void SetQR(Report rep)
	{
		// Reports without an object named "AfipQR" are left untouched.
		BarcodeObject barcode1 = (BarcodeObject)rep.FindObject("AfipQR");
		if (barcode1 != null)
		{
			string linkAFIP = @"https://www.afip.gob.ar/fe/qr/?p=";
			// Only the first row of each table is used; an empty table throws here and ends up in
			// the Preview error message.
			System.Data.DataRow principal = Ds.Tables["Principal"].Rows[0];
			System.Data.DataRow empresa = Ds.Tables["Empresa"].Rows[0];
			var serialized = JsonConvert.SerializeObject(new
			{
				ver = 1,
				fecha = principal["fecha"].NNDate().ToString("yyyy-MM-dd"),
				cuit = empresa["cuit"].NNString().Replace("-", "").NNInt64(),
				ptoVta = principal["boca"].NNInt32(),
				tipoCmp = principal["codform"].NNInt32(),
				nroCmp = principal["numcom"].NNInt32(),
				importe = principal["totmon"].NNDecimal(),
				moneda = principal["codmon"].NNString(),
				ctz = principal["tasa"].NNDecimal(),
				tipoDocRec = principal["tipodocrec"].NNInt32(),
				nroDocRec = principal["ccuit"].NNString().Replace("-", "").NNInt64(),
				tipoCodAut = "E",
				codAut = principal["nrocae"].NNString().NNInt64()
			});
			// The JSON is Base64 encoded and appended to the query string; the same text feeds
			// both the barcode and its link.
			linkAFIP += Convert.ToBase64String(Encoding.Default.GetBytes(serialized));
			barcode1.Text = linkAFIP;
			barcode1.Hyperlink.Kind = FastReport.HyperlinkKind.URL;
			barcode1.Hyperlink.Value = linkAFIP;
		}
	}

}
