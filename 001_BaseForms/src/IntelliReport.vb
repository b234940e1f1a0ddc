Namespace BaseForms
''' <summary>
''' A report given as a FastReport template (Rep) and its data (Ds): Preview shows it in FrmPreview,
''' with the mail fields that FrmPreview sends it with; Print prints it on a printer.
''' </summary>
Public Class IntelliReport

    Public PH As Comunes.IParametrosHelper
    Public Rep As New FastReport.Report
    Public Ds As DataSet
    Public Titulo As String = ""
    Public Archivo As String = ""
    Public Asunto As String = ""
    Public Body As String = ""
    Public Destinatarios As String = ""

    Private Sub RegistrarDatos()
        If Ds Is Nothing Then Exit Sub
        Rep.RegisterData(Ds)
        For Each t As DataTable In Ds.Tables
            If Rep.GetDataSource(t.TableName) IsNot Nothing Then Rep.GetDataSource(t.TableName).Enabled = True
        Next
    End Sub

    Public Sub Preview(Optional ByVal ModoDialog As Boolean = True)
        RegistrarDatos()
        Dim frm As New FrmPreview With {.PH = PH, .Titulo = Titulo, .Archivo = Archivo, .Asunto = Asunto, .Body = Body, .Destinatarios = Destinatarios}
        If Ds IsNot Nothing AndAlso Ds.Tables.Count > 0 Then frm.dt = Ds.Tables(0)
        frm.Mostrar(Rep, ModoDialog)
    End Sub

    Public Sub Print(ByVal Impresora As String, Optional ByVal Copias As Integer = 1, Optional ByVal EligeImpresora As Boolean = False)
        RegistrarDatos()
        Rep.PrintSettings.Printer = Impresora
        Rep.PrintSettings.Copies = CShort(Math.Max(1, Copias))
        Rep.PrintSettings.ShowDialog = EligeImpresora
        Rep.Prepare()
        Rep.PrintPrepared()
    End Sub

    ''' <summary>The prepared report as a PDF, in Base64.</summary>
    Public Function StreamPDFToBase64() As String
        RegistrarDatos()
        Rep.Prepare()
        Using ms As New IO.MemoryStream()
            Dim pdf As New FastReport.Export.Pdf.PDFExport
            pdf.Export(Rep, ms)
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    ''' <summary>Sends the prepared report as a PDF to each address of Para, through the mail account of the parameters.</summary>
    Public Sub SendMail(ByVal Para As String)
        RegistrarDatos()
        Dim frm As New FrmPreview With {.PH = PH}
        frm.SendMailPdfReport(Rep, Para, Titulo, Body)
    End Sub

    ''' <summary>Sends the report as a PDF with the given subject and body.</summary>
    Public Sub SendMail(ByVal Asunto As String, ByVal Cuerpo As String, ByVal Para As String)
        Titulo = Asunto
        Body = Cuerpo
        SendMail(Para)
    End Sub

End Class
End Namespace
