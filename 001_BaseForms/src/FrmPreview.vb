' Shows a prepared FastReport report in an embedded preview control and offers toolbar actions on
' it: sending it by email as a PDF or Excel attachment, exporting the report or its source
' DataTable to Excel, and opening the report designer. A caller sets the public fields and then
' calls Mostrar, which stores the report in Rep_. The mail, designer and report-export actions all
' read Rep_, and ExportarExcel can replace it with a report rebuilt from FR. Mail settings come
' from the Ent.AdminMails parameters when Setear succeeds and host, account and password are all
' non-empty, and otherwise from built-in defaults; the dialog title, both send routines and the
' preview's own email settings each repeat that same test. The DataTable export writes an .xlsx
' file directly with the Open XML SDK, building each cell from its column type through the helper
' functions at the end.
Imports System.Net.Mail
Imports FastReport
Imports FastReport.Export
Imports FastReport.Export.Pdf
Imports Comunes.FuncionesComunes
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports FastReport.Utils
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Text

Namespace BaseForms
Public Class FrmPreview

    Public PH As Comunes.IParametrosHelper
    ''' <summary>
    ''' Report helper read by ExportarExcel to rebuild Rep_ and by SendMail for the subject, so
    ''' SendMail needs it assigned.
    ''' </summary>
    Public FR As FastReportes
    ''' <summary>
    ''' Source table for the "Excel" button; that button is hidden when this is still Nothing at
    ''' load time, so it must be set before the form is shown.
    ''' </summary>
    Public dt As DataTable
    ''' <summary>
    ''' Report currently shown. Mostrar assigns it, ExportarExcel may replace it, and the Send
    ''' handler, SendMail and the designer button all read it.
    ''' </summary>
    Private Rep_ As FastReport.Report

    ''' <summary>
    ''' Created anew on every Shown event and stopped by SacaTopMost after its first tick.
    ''' </summary>
    Private t As Timer

    ''' <summary>
    ''' Declared WithEvents so the Dialog_ handlers below attach to each new Dialogos instance that
    ''' MostrarDialogoSendMail assigns.
    ''' </summary>
    Private WithEvents Dialog As Dialogos

    ''' <summary>
    ''' Caller-supplied defaults that DP_NecesitoValorPorDefectoEvent copies into the mail dialog
    ''' fields.
    ''' </summary>
    Public Destinatarios As String = ""
    Public CC As String = ""
    Public Asunto As String = ""
    Public Titulo As String = ""
    ''' <summary>
    ''' Base name of the attachment; the Send handler sets it to "Documento" when empty, and the
    ''' field keeps that value afterwards.
    ''' </summary>
    Public Archivo As String = ""
    Public Body As String = ""

    Private Sub FrmPreview_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Matches the preview's UI style to the application's global Krypton palette; any palette
        ' not listed gets the same style as palette 14.
        Select Case KryptonManager.GlobalPaletteMode
            Case CType(11, Krypton.Toolkit.PaletteMode)
                pv.UIStyle = CType(3, FastReport.Utils.UIStyle)
            Case CType(4, Krypton.Toolkit.PaletteMode)
                pv.UIStyle = CType(1, FastReport.Utils.UIStyle)
            Case CType(7, Krypton.Toolkit.PaletteMode)
                pv.UIStyle = CType(2, FastReport.Utils.UIStyle)
            Case CType(21, Krypton.Toolkit.PaletteMode)
                pv.UIStyle = CType(6, FastReport.Utils.UIStyle)
            Case CType(14, Krypton.Toolkit.PaletteMode)
                pv.UIStyle = CType(4, FastReport.Utils.UIStyle)
            Case CType(17, Krypton.Toolkit.PaletteMode)
                pv.UIStyle = CType(5, FastReport.Utils.UIStyle)
            Case CType(25, Krypton.Toolkit.PaletteMode)
                pv.UIStyle = CType(7, FastReport.Utils.UIStyle)
            Case CType(2, Krypton.Toolkit.PaletteMode)
                pv.UIStyle = CType(0, FastReport.Utils.UIStyle)
            Case Else
                pv.UIStyle = CType(4, FastReport.Utils.UIStyle)
        End Select

        'Botonera con items predeterminados
        With Botonera1
            .Tipo = TiposDeBotoneras.eManual
            .Items.Clear()
            .Items.Add("Email", "Envio por email", TiposDeControl.eBoton, 0, True, Nothing, Nothing, Nothing, "correo_16", False, 0, 0, "", True, "", Nothing)
            ' HizoClick switches on these names: the item with an empty name exports the report
            ' through ExportarExcel, while "Excel" exports the DataTable dt.
            .Items.Add(String.Empty, "Renombra el archivo", TiposDeControl.eBoton, 0, True, Nothing, Nothing, Nothing, "xls16", False, 0, 0, "", True, "", Nothing)
            ' The Excel button is hidden when dt is Nothing at this moment, so assigning dt after
            ' the form has loaded does not make the button appear.
            .Items.Add("Excel", "Exportar a Excel", TiposDeControl.eBoton, 0, True, Nothing, Nothing, Nothing, "xls16", False, 0, 0, "", True, "", Nothing).Oculto = (dt Is Nothing)
            .Items.Add("Diseñar", "Diseñar el reporte", TiposDeControl.eBoton, 0, True, Nothing, Nothing, Nothing, "Design16", False, 0, 0, "", True, "", Nothing)
            .Items.Add("Salir", "Salir", TiposDeControl.eBoton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Alineado = FlowDirection.RightToLeft
            .ReCrearControles()
        End With

        ' Set here and cleared about two seconds later by the timer started in FrmPreview_Shown.
        TopMost = True
    End Sub

    Private Sub FrmPreview_Shown() Handles MyBase.Shown
        'Forzar al inicio el topmost ,porque en algunos Monitores, dependiendo de dic el form esta por atras del otro form que esta invocando a este Fr
        t = New Timer With {.Interval = 2000}
        t.Start()
        AddHandler t.Tick, AddressOf SacaTopMost
    End Sub

    Private Sub SacaTopMost()
        'sacar topmost ,porque despues cuando llamas a otro formulario el control de este se dispara
        TopMost = False
        t.Stop()
    End Sub

    Private Sub Botonera1_HizoClick(ByVal d As DataItem) Handles Botonera1.HizoClick

        ' TopMost is cleared before every action so that the email dialog, the designer or the
        ' Excel window opened next is not hidden behind this form.
        TopMost = False

        Select Case d.Nombre
            Case "Email"
                MostrarDialogoSendMail()
            Case String.Empty
                ExportarExcel()
            Case "Excel"
                Dim dataset As New DataSet

                ' Exports the raw DataTable, not the report, by writing the workbook directly.
                ExportDataTableToExcel(dt)
            Case "Diseñar"
                Try
                    ' Rep_ stays Nothing until Mostrar or ExportarExcel assigns it. Any exception
                    ' from the designer is caught and shown to the user.
                    Rep_.Design()
                Catch ex As Exception
                    FrmBase.MsgBox(ex.Message, MsgBoxStyle.Critical, "Diseñar", "Error", "", 0, False)
                End Try
            Case "Salir"
                Me.Close()
        End Select
    End Sub

#Region "Send Dialog Mail"

    ''' <summary>
    ''' Builds and shows the modal mail dialog. Default values arrive through
    ''' DP_NecesitoValorPorDefectoEvent, each field is checked in DP_ValidarCampoEvent, and sending
    ''' happens in BTOpciones_HizoClick, which reads these items back by name.
    ''' </summary>
    Public Sub MostrarDialogoSendMail()
        Dialog = New Dialogos
        With Dialog
            ' A local string named t that shadows the Timer field inside this method; it only
            ' feeds the sender shown in the dialog title.
            Dim t As String = "info@sistema.example" 'valor por defecto

            If (Not Ent.PH Is Nothing) AndAlso (Ent.PH.Setear("Ent.AdminMails")) Then
                If Ent.PH.TEXTO2_ <> "" AndAlso Ent.PH.TEXTO1_ <> "" AndAlso Ent.PH.MEMO1_ <> "" Then
                    ' When the parameters are configured, MEMO2_ is shown if it contains "@";
                    ' otherwise TEXTO1_ is shown if it contains "@"; otherwise DESCRI_ is shown.
                    If Ent.PH.MEMO2_.Contains("@") Then
                        t = Ent.PH.MEMO2_
                    ElseIf Ent.PH.TEXTO1_.Contains("@") Then
                        t = Ent.PH.TEXTO1_
                    Else
                        t = Ent.PH.DESCRI_
                    End If
                End If
            End If

            .Titulo = "Enviar por email a: " & Titulo & " - desde: " & t
            .Tipo = TiposDeDialogos.DataPanel
            .Estado = EstadosPanel.eEditable
            .DPTipoCabecera = CType(18, Krypton.Navigator.NavigatorMode)
            .DPColspan = 2

            .ItemsBT.Clear()
            .ItemsBT.Add("Send", "Enviar", TiposDeControl.eBoton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .ItemsDP.Clear()
            ' The first row repeats the dialog title as a subtitle inside the panel.
            .ItemsDP.Add("Titulo", .Titulo, TiposDeControl.eSubTitulo, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .ItemsDP.Add("Email", "Para", TiposDeControl.eTextBoxMemo, 0, False, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 3, 0, "", True, "", Nothing)
            .ItemsDP.Add("CC", "Con copia a", TiposDeControl.eTextBoxMemo, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 3, 0, "", True, "", Nothing)
            .ItemsDP.Add("Asunto", "Asunto", TiposDeControl.eTextBoxMemo, 0, True, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 3, 0, "", True, "", Nothing)
            .ItemsDP.Add("Anexo", "Enviar un Anexo", TiposDeControl.eTextBox, 0, False, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 3, 0, "", True, "", Nothing)
            ' The Original and Excel radio buttons select the attachment format in the Send
            ' handler: Original gives a PDF of Rep_, and otherwise an .xlsx export of the same
            ' report is attached, not of dt.
            .ItemsDP.Add("Original", "Reporte", TiposDeControl.eRadioButton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ItemsDP.Add("Excel", "Planilla de datos", TiposDeControl.eRadioButton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ItemsDP.Add("Body", "Cuerpo del mensaje", TiposDeControl.eTextBoxMemo, 0, False, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 3, 6, "", True, "", Nothing)
            .ItemFocus = "Email"

            ' Shown modally at a width of 700, so this method returns only after the dialog
            ' closes.
            .Mostrar("", 700, 0, ModoDialog.Dialogo)
        End With

    End Sub

    ''' <summary>
    ''' Seeds dialog fields from the public fields the caller set. The Asunto field gets no default
    ''' here; the Asunto value, or the title plus company name, goes into "Anexo" instead.
    ''' </summary>
    Private Sub Dialog_DP_NecesitoValorPorDefectoEvent(ByVal d As DataItem) Handles Dialog.DP_NecesitoValorPorDefectoEvent
        Select Case d.Nombre
            Case "Email"
                d.ValString = Destinatarios

            Case "CC"
                d.ValString = CC

            Case "Anexo"
                ' For example, with Asunto empty and Titulo " Ventas ", the field becomes "Ventas
                ' - de: " followed by the company's NOMBRE_.
                If Asunto = "" Then
                    d.ValString = Titulo.Trim + " - de: " + Ent.Empresa.NOMBRE_
                Else
                    d.ValString = Asunto
                End If

            Case "Original"
                d.ValBoolean = True

            Case "Body"
                ' The caller's Body text is trimmed and followed by " emitido por ", the company
                ' name, a period and a line break.
                Dim mesg As String = Body.Trim + " emitido por " + Ent.Empresa.NOMBRE_ + "." + vbCrLf

                d.ValString = mesg

        End Select

    End Sub

    ''' <summary>
    ''' Runs per field; errors set here are what HayErrores checks before sending.
    ''' </summary>
    Private Sub Dialog_DP_ValidarCampoEvent(ByVal d As DataItem) Handles Dialog.DP_ValidarCampoEvent
        Select Case d.Nombre
            Case "Email"
                ' Clears any earlier error first, so a corrected value is no longer flagged.
                Dialog.DP.SetError(d, "")

                Dim err As String = ""
                If Not Comunes.FuncionesComunes.SonMailsValidos(d.ValString, err) Then
                    Dialog.DP.SetError(d, err)
                End If

            Case "CC"
                Dialog.DP.SetError(d, "")

                Dim err As String = ""
                ' A blank CC is accepted; the address check runs only when something was typed.
                If d.ValString.Trim <> "" AndAlso Not Comunes.FuncionesComunes.SonMailsValidos(d.ValString, err) Then
                    Dialog.DP.SetError(d, err)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Sends the mail. It exports Rep_ to a file in LOCAL_PATH, passes that file to
    ''' FuncionesComunes.SendMail, deletes it and reports the result.
    ''' </summary>
    Private Sub Dialog_BTOpciones_HizoClick(ByVal d As DataItem) Handles Dialog.BTOpciones_HizoClick
        Select Case d.Nombre
            Case "Send"
                ' While any field still carries an error, nothing is sent and the dialog stays
                ' open.
                If Dialog.DP.HayErrores() Then Exit Sub

                Cursor.Current = Cursors.WaitCursor

                If Archivo = "" Then Archivo = "Documento"
                Dim NombreAnexo As String = Archivo

                ' Rep_ is prepared again before export, so it must already have been assigned by
                ' Mostrar or ExportarExcel.
                Rep_.Prepare()

                Dim resultadoEnvio As String

                If Dialog.DP.items("Original").ValBoolean Then
                    Dim _Pdf As FastReport.Export.Pdf.PDFExport
                    _Pdf = New FastReport.Export.Pdf.PDFExport
                    NombreAnexo += ".pdf"
                    ' With the default name this writes "Documento.pdf" in LOCAL_PATH; the same
                    ' full path is attached and then deleted below.
                    _Pdf.Export(Rep_, Comunes.FuncionesComunes.LOCAL_PATH & NombreAnexo)
                Else
                    ' Uses the same export settings as ExportarExcel, except that the file is not
                    ' opened after export.
                    With New FastReport.Export.OoXML.Excel2007Export

                        .Wysiwyg = False
                        .PageBreaks = False
                        .DataOnly = False

                        .OpenAfterExport = False
                        .Seamless = True

                        NombreAnexo += ".xlsx"
                        .Export(Rep_, Comunes.FuncionesComunes.LOCAL_PATH & NombreAnexo)
                    End With
                End If


                ' Both the full local path and the bare file name are passed; the returned text is
                ' shown to the user and compared with the success message.
                resultadoEnvio = Comunes.FuncionesComunes.SendMail(Ent.PH, Dialog.DP.items("Body").ValString,
                                    Dialog.DP.items("Email").ValString,
                                    Dialog.DP.items("CC").ValString,
                                    Dialog.DP.items("Asunto").ValString,
                                    Dialog.DP.items("Anexo").ValString,
                                    Comunes.FuncionesComunes.LOCAL_PATH & NombreAnexo,
                                    Nothing,
                                    NombreAnexo
                                )

                ' The temporary file is removed whatever the outcome; a failed delete is ignored
                ' so the send result is still shown.
                Try
                    File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & NombreAnexo)
                Catch ex As Exception

                End Try

                Cursor.Current = Cursors.Default
                FrmBase.MsgBox(resultadoEnvio, MsgBoxStyle.Information, "Send Email", "Resultado", "", 0, False)
                ' The dialog closes only on the success message; otherwise it stays open with the
                ' entered values so the user can retry.
                If resultadoEnvio = Comunes.FuncionesComunes.mensaje_genericEnvOK Then
                    Dialog.Cerrar()
                End If

        End Select
    End Sub

#End Region

#Region "SendMail pdf reporte"

    ''' <summary>
    ''' Sends the current report as an in-memory PDF attachment with System.Net.Mail, using the
    ''' configured parameters or the built-in defaults. It returns mensaje_genericEnvOK or an error
    ''' text.
    ''' </summary>
    Public Function SendMail() As String

        Dim DestAccount As String = "info@sistema.example" 'valor por defecto
        Dim DestName As String = "Sistema Integral de Gestion de Negocios"
        Dim DestHost As String = "smtp.sistema.example"
        Dim DestPort As Integer = 587
        Dim DestUserName As String = "info@sistema.example"
        Dim DestPassword As String = "<PASSWORD>"
        Dim DestSSL As Boolean = True
        Dim Messages As String = "Enviando notificación para entrar al sistema ..."

        If (Not Ent.PH Is Nothing) AndAlso (Ent.PH.Setear("Ent.AdminMails")) Then
            If Ent.PH.TEXTO2_ <> "" AndAlso Ent.PH.TEXTO1_ <> "" AndAlso Ent.PH.MEMO1_ <> "" Then

                DestAccount = Ent.PH.TEXTO1_
                If Ent.PH.MEMO2_.Contains("@") Then
                    DestAccount = Ent.PH.MEMO2_
                End If

                DestName = Ent.PH.DESCRI_
                DestHost = Ent.PH.TEXTO2_
                DestPort = Ent.PH.NUMER1_
                DestUserName = Ent.PH.TEXTO1_
                DestPassword = Ent.PH.MEMO1_
                DestSSL = Ent.PH.BOOLE1_
                ' When parameters are configured, the body is left empty instead of using the
                ' default notice text.
                Messages = ""

            End If
        End If


        Using Mensaje As New MailMessage()
            Mensaje.From = New MailAddress(DestAccount) 'Mi Correo Electrónico
            Dim d As String = "destino@sistema.example"
            Mensaje.[To].Add(d) 'A quien se lo estoy enviando
            Mensaje.CC.Add(d)
            Mensaje.Bcc.Add(d)
            ' The subject comes from FR.Titulo, so FR must be assigned before this call.
            Dim SS As String = FR.Titulo
            Mensaje.Subject = SS

            Mensaje.Body = Messages
            Mensaje.IsBodyHtml = True

            Rep_.Prepare()

            Dim _Pdf As FastReport.Export.Pdf.PDFExport
            _Pdf = New FastReport.Export.Pdf.PDFExport

            Dim stream As Stream
            stream = New MemoryStream()

            _Pdf.Export(Rep_, stream)
            ' The stream is rewound after export so the attachment is read from its first byte
            ' rather than from the end.
            stream.Position = 0
            Mensaje.Attachments.Add(New Attachment(stream, "Archivo1.pdf"))

            Mensaje.Priority = MailPriority.Normal

            Using smtp As New SmtpClient()
                smtp.Host = DestHost
                smtp.Port = DestPort
                ' ServicePointManager's callback is process-wide, so this validator stays in
                ' effect for later TLS connections in the application.
                System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
                smtp.Credentials = New System.Net.NetworkCredential(DestUserName, DestPassword)
                smtp.EnableSsl = DestSSL
                Try
                    smtp.Send(Mensaje)
                    ' Send failures come back as text prefixed with "Error: " rather than being
                    ' thrown; failures earlier in the method, such as an invalid sender address,
                    ' still propagate.
                    Return mensaje_genericEnvOK
                Catch ex As Exception
                    Return "Error: " & ex.Message
                End Try
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Sends a given report as PDF through FastReport's EmailExport, one message per recipient.
    ''' Unlike SendMail, it takes the report as a parameter and reports failure by throwing.
    ''' </summary>
    Public Sub SendMailPdfReport(rep As FastReport.Report, destinos As String, titulo As String, Optional cuerpo As String = "")

        Dim DestAccount As String = "info@sistema.example" 'valor por defecto
        Dim DestName As String = "Sistema Integral de Gestion de Negocios"
        Dim DestHost As String = "smtp.sistema.example"
        Dim DestPort As Integer = 587
        Dim DestUserName As String = "info@sistema.example"
        Dim DestPassword As String = "<PASSWORD>"
        Dim DestSSL As Boolean = True

        If (Not Ent.PH Is Nothing) AndAlso (Ent.PH.Setear("Ent.AdminMails")) Then
            If Ent.PH.TEXTO2_ <> "" AndAlso Ent.PH.TEXTO1_ <> "" AndAlso Ent.PH.MEMO1_ <> "" Then

                DestAccount = Ent.PH.TEXTO1_
                If Ent.PH.MEMO2_.Contains("@") Then
                    DestAccount = Ent.PH.MEMO2_
                End If

                DestName = Ent.PH.DESCRI_
                DestHost = Ent.PH.TEXTO2_
                DestPort = Ent.PH.NUMER1_
                DestUserName = Ent.PH.TEXTO1_
                DestPassword = Ent.PH.MEMO1_
                DestSSL = Ent.PH.BOOLE1_

            End If
        End If

        ' The PDF exporter becomes the EmailExport's attachment format. Its name, built below from
        ' the title plus the short date with slashes replaced by underscores, because slashes
        ' cannot appear in a file name, names the attached file.
        Dim pdf = New FastReport.Export.Pdf.PDFExport
        Dim email = New FastReport.Export.Email.EmailExport

        'es necesario para cargar el email
        email.Account.Address = DestAccount
        email.Account.Name = DestName
        email.Account.Host = DestHost
        email.Account.Port = DestPort
        email.Account.UserName = DestUserName
        email.Account.Password = DestPassword
        email.Account.EnableSSL = DestSSL

        'es necesario para asentar los valores
        email.Subject = titulo
        'mensaje
        email.MessageBody = cuerpo

        'solo para generar el nombre del archivo
        pdf.SetName(titulo + "_" + DateTime.Now.ToShortDateString().Replace("/", "_"))

        'asigno el exportador pdf
        email.Export = pdf

        ' The report is prepared, and an empty destinos throws inside this Try. Every failure
        ' surfaces as "Error al enviar email" with the original exception as InnerException.
        Try
            'preparo el reporte
            rep.Prepare()

            'los emails pueden tener un ; o , como separador
            If destinos = "" Then Throw New Exception("Por favor, ingrese un Email valido")
            ' Semicolons are turned into commas so that both separators split alike; two addresses
            ' separated by ";" become two array entries.
            destinos = destinos.Replace(";", ",")
            'genero un arreglo con la separacion de cada uno
            Dim listaDestinos = destinos.Split(","c)
            'por cada uno envio el mail
            If listaDestinos.Length > 0 Then
                ' Each recipient gets a separate send. A failure part-way stops the loop, but
                ' recipients already processed have been sent.
                For Each dest In listaDestinos
                    email.Address = dest
                    email.SendEmail(rep)
                Next
            End If

        Catch ex As Exception
            Throw New Exception("Error al enviar email", ex)
        End Try

    End Sub



#End Region

    ''' <summary>
    ''' Exports the report to a temporary .xlsx and opens it. When FR is set, it first rebuilds Rep_
    ''' from FR, so later Send or Design actions use the rebuilt report.
    ''' </summary>
    Private Sub ExportarExcel()

        Try
            With New FastReport.Export.OoXML.Excel2007Export

                .Wysiwyg = False
                .PageBreaks = False
                .DataOnly = False

                .OpenAfterExport = True
                .Seamless = True

                If (Not FR Is Nothing) Then
                    ' Replaces Rep_ with a freshly built classic report; without FR, the report
                    ' passed to Mostrar is exported as-is.
                    Rep_ = FR.ObtenerReporteClasico(True)
                    Rep_.Prepare()
                End If

                ' GetTempFileName also creates an empty .tmp file, and the workbook is written
                ' beside it with ".xlsx" appended to that name.
                .Export(Rep_, Path.GetTempFileName() + ".xlsx")
            End With

        Catch ex As Exception
            Throw New Exception("Error al exportar Excel", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a server certificate only when there are no SSL policy errors.
    ''' </summary>
    Private Shared Function ValidarCertificado(sender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

#Region "Primer grupo demorado VB to CS"

    ''' <summary>
    ''' Binds the report to the preview control, prepares and displays it, configures FastReport's
    ''' global email settings for the preview's own send feature, and then shows the form.
    ''' </summary>
    Public Sub Mostrar(ByRef Rep As FastReport.Report, Optional ModoDialog As Boolean = False)
        Try
            Rep_ = Rep
            ' The report renders into the embedded control pv instead of FastReport's own preview
            ' window.
            Rep_.Preview = pv
            Rep_.Prepare()
            Rep_.ShowPrepared()

            'para ajustar zoom cuando vienen datos grandes
            Rep_.Preview.Zoom = 1

            'asignar un titulo por defecto
            If Titulo = "" Then Titulo = "Sin Titulo"

            ' Config is FastReport's global configuration, so these settings affect every report
            ' previewed afterwards in the process.
            Config.UseRibbon = True
            ' The properties are set through this local reference to Config.EmailSettings.
            Dim _Email = Config.EmailSettings

            ' The conditions short-circuit, so Setear runs only when Ent.PH exists, and the three
            ' fields are checked only after Setear returns True.
            If (Not Ent.PH Is Nothing) AndAlso (Ent.PH.Setear("Ent.AdminMails")) AndAlso Ent.PH.TEXTO2_ <> "" AndAlso Ent.PH.TEXTO1_ <> "" AndAlso Ent.PH.MEMO1_ <> "" Then

                _Email.Address = Ent.PH.TEXTO1_
                If Ent.PH.MEMO2_.Contains("@") Then
                    _Email.Address = Ent.PH.MEMO2_
                End If

                _Email.Name = Ent.PH.DESCRI_
                _Email.Host = Ent.PH.TEXTO2_
                _Email.Port = Ent.PH.NUMER1_
                _Email.UserName = Ent.PH.TEXTO1_
                _Email.Password = Ent.PH.MEMO1_
                _Email.EnableSSL = Ent.PH.BOOLE1_
                _Email.MessageTemplate = ""

            Else
                _Email.Address = "info@sistema.example"
                _Email.Name = "Sistema Integral de Gestion de Negocios"
                _Email.Host = "smtp.sistema.example"
                _Email.Port = 587
                _Email.UserName = "info@sistema.example"
                _Email.Password = "<PASSWORD>"
                _Email.EnableSSL = True
                _Email.MessageTemplate = "Enviando notificación para entrar al sistema ..."
            End If
            ' Only the local variable is cleared; the values were already written to the settings
            ' object.
            _Email = Nothing

            ' ShowDialog blocks the caller until the preview is closed; Show returns immediately
            ' and leaves the form forced on top.
            If ModoDialog Then
                ShowDialog()
                BringToFront()
            Else
                'pongo en top most porque si el mouse esta seleccionando un control del formulario que lo envio, 
                'hay veces que se abre el preview y se va para atras dejando el form ahi clidiado.
                TopMost = True
                Show()
            End If

        Catch ex As Exception

            ' Any failure while preparing or showing the report is rethrown as "Error al Generar
            ' Reporte" with the cause as InnerException.
            Throw New Exception("Error al Generar Reporte", ex)
        End Try
    End Sub

#End Region

#Region "Nuevo Generador de Excel 2023"

    ''' <summary>
    ''' Writes the table to a new .xlsx in the temp folder with a bold header row and typed cells,
    ''' then opens it. Column letters come from ReferenciaCeldaExcelPlano, and cell values come from
    ''' CrearCeldaExcelPlano.
    ''' </summary>
    Private Sub ExportDataTableToExcel(table As System.Data.DataTable)

        Dim nombreHoja As String
        ' A blank table name falls back to "Vista Previa", the same fallback
        ' SanitizarNombreHojaExcelPlano uses for the sheet.
        If Not String.IsNullOrWhiteSpace(table.TableName) Then
            nombreHoja = table.TableName
        Else
            nombreHoja = "Vista Previa"
        End If

        ' Reemplazar caracteres no permitidos en el nombre de archivo
        Dim nombreArchivoValido As String = SanitizarNombreArchivo(nombreHoja)

        ' The millisecond timestamp keeps repeated exports of the same table from overwriting each
        ' other.
        Dim filePath As String = IO.Path.Combine(IO.Path.GetTempPath(), $"{nombreArchivoValido}_{DateTime.Now:yyyyMMddHHmmssfff}.xlsx")

        Using spreadsheetDocument As SpreadsheetDocument = SpreadsheetDocument.Create(filePath, SpreadsheetDocumentType.Workbook)

            ' Crear estilos con bordes
            Dim workbookPart = spreadsheetDocument.AddWorkbookPart()
            workbookPart.Workbook = New Workbook()

            Dim stylesPart = workbookPart.AddNewPart(Of WorkbookStylesPart)()


            ' The stylesheet must define the formats that later StyleIndex values point to: 1 for
            ' the bold header and 2 for dates.
            stylesPart.Stylesheet = CrearStylesheetExcelPlano()
            stylesPart.Stylesheet.Save()

            ' Crear la parte de la hoja de cálculo
            Dim worksheetPart = workbookPart.AddNewPart(Of WorksheetPart)()
            Dim sheetData = New SheetData()
            worksheetPart.Worksheet = New Worksheet(sheetData)

            ' Crear la hoja en el libro de trabajo
            Dim sheets = workbookPart.Workbook.AppendChild(Of Sheets)(New Sheets())

            ' The sheet name is sanitized separately from the file name, because Excel restricts
            ' sheet names more tightly and limits them to 31 characters.
            sheets.Append(New Sheet() With {
            .Id = workbookPart.GetIdOfPart(worksheetPart),
            .SheetId = 1,
            .Name = SanitizarNombreHojaExcelPlano(table.TableName)
        })

            ' Escribir encabezados con estilo
            Dim headerRow = New Row() With {.RowIndex = 1}

            For colIndex As Integer = 0 To table.Columns.Count - 1
                ' The header row uses StyleIndex 1, the bold format. Its cells are always text,
                ' whatever the column type.
                headerRow.AppendChild(CrearCeldaTextoExcelPlano(ReferenciaCeldaExcelPlano(colIndex, 1), table.Columns(colIndex).ColumnName, 1)) ' Estilo de encabezado
            Next

            sheetData.AppendChild(headerRow)

            ' Escribir filas de datos con estilo
            Dim rowIndex As UInt32 = 2
            ' Data rows start at row 2 because row 1 holds the headers; rowIndex also supplies the
            ' row number in each cell reference.
            For Each row As System.Data.DataRow In table.Rows
                Dim dataRow = New Row() With {.RowIndex = rowIndex}

                For colIndex As Integer = 0 To table.Columns.Count - 1
                    Dim col = table.Columns(colIndex)
                    ' For example, the third column of row 5 gives "C5".
                    Dim cellRef = ReferenciaCeldaExcelPlano(colIndex, rowIndex)
                    dataRow.AppendChild(CrearCeldaExcelPlano(cellRef, row(colIndex), col.DataType))
                Next

                sheetData.AppendChild(dataRow)
                rowIndex += 1UI
            Next

            ' Guardar los cambios
            worksheetPart.Worksheet.Save()
            ' Both parts are saved before the Using block closes the package; Process.Start below
            ' needs the file closed to open it.
            workbookPart.Workbook.Save()

        End Using  ' La conexion al archivo de excel se cierra aqui (recien este End Using)

        ' Abrir el archivo en Excel
        Process.Start(filePath)

    End Sub

    ''' <summary>
    ''' Chooses the cell representation from the column type, not from the value's type. A value
    ''' that does not parse for its type falls back to an inline text cell.
    ''' </summary>
    Private Function CrearCeldaExcelPlano(cellRef As String, valor As Object, tipoCol As Type) As Cell

        ' Null and DBNull give a cell with only a reference, which Excel shows as empty.
        If valor Is Nothing OrElse valor Is DBNull.Value Then
            Return New Cell With {.CellReference = cellRef}
        End If

        Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture

        ' Fecha: celda numérica con formato de fecha
        If tipoCol Is GetType(DateTime) Then

            Dim dt As DateTime
            ' A parsed date is stored as its OLE Automation serial number with StyleIndex 2, so
            ' Excel displays it as a date. DateTime.MinValue or an unparsable value becomes text.
            If DateTime.TryParse(NNString(valor), dt) AndAlso dt > DateTime.MinValue Then
                Return New Cell With {
                    .CellReference = cellRef,
                    .StyleIndex = 2,
                    .CellValue = New CellValue(dt.ToOADate().ToString(ci))
                }
            End If
            Return CrearCeldaTextoExcelPlano(cellRef, NNString(valor))

            ' Decimales / floats -> numéricos con punto decimal
        ElseIf tipoCol Is GetType(Decimal) OrElse tipoCol Is GetType(Double) OrElse tipoCol Is GetType(Single) Then
            Dim d As Double
            'si el valor decimal viene con coma en vez de punto lo cambio a punto 
            If Double.TryParse(NNString(valor).Replace(",", "."), Globalization.NumberStyles.Any, ci, d) Then
                Return New Cell With {
                    .CellReference = cellRef,
                    .DataType = CellValues.Number,
                    .CellValue = New CellValue(d.ToString(ci))
                }
            End If
            Return CrearCeldaTextoExcelPlano(cellRef, NNString(valor))

            ' Enteros -> numéricos sin separador de miles
        ElseIf tipoCol Is GetType(Integer) OrElse tipoCol Is GetType(Short) OrElse tipoCol Is GetType(Int32) OrElse
               tipoCol Is GetType(Long) OrElse tipoCol Is GetType(Byte) Then
            Dim l As Long
            ' Covers Integer, Short, Long and Byte; other integer types such as unsigned ones go
            ' to the final text branch.
            If Long.TryParse(NNString(valor), l) Then
                Return New Cell With {
                    .CellReference = cellRef,
                    .DataType = CellValues.Number,
                    .CellValue = New CellValue(l.ToString(ci))
                }
            End If
            Return CrearCeldaTextoExcelPlano(cellRef, NNString(valor))

            ' Booleano -> TRUE / FALSE
        ElseIf tipoCol Is GetType(Boolean) Then
            ' Stored as a boolean cell holding TRUE or FALSE, as NNBoolean reports.
            Return New Cell With {
                .CellReference = cellRef,
                .DataType = CellValues.Boolean,
                .CellValue = New CellValue(If(NNBoolean(valor), "TRUE", "FALSE"))
            }

            ' Resto: fuerza como texto (inline string)
        Else
            ' Strings and any other column types are written as inline text.
            Return CrearCeldaTextoExcelPlano(cellRef, NNString(valor))
        End If

    End Function

#Region "Aux functions"

    ''' <summary>
    ''' Converts a zero-based column index to Excel letters and appends the row. Examples: 0 gives
    ''' "A", 25 gives "Z", 26 gives "AA" (26 Mod 26 = 0 gives "A", then 26 \ 26 - 1 = 0 gives
    ''' another "A"), and 27 gives "AB".
    ''' </summary>
    Private Function ReferenciaCeldaExcelPlano(colIdx As Integer, rowIdx As Integer) As String
        Dim letra As String = ""
        Dim c As Integer = colIdx
        Do
            Dim mod26 As Integer = c Mod 26
            letra = ChrW(65 + mod26) & letra
            c = (c \ 26) - 1
        Loop While c >= 0
        Return letra & rowIdx.ToString()
    End Function

    ''' <summary>
    ''' Writes text inline rather than through a shared string table. A styleIndex of 0 leaves the
    ''' attribute off, so the cell uses default format 0.
    ''' </summary>
    Private Function CrearCeldaTextoExcelPlano(cellRef As String, texto As String, Optional styleIndex As UInt32 = 0) As Cell
        Dim cell As New Cell With {.CellReference = cellRef, .DataType = CellValues.InlineString}
        If styleIndex > 0 Then cell.StyleIndex = styleIndex
        Dim inlineString As New InlineString()
        ' Space Preserve keeps leading and trailing blanks that XML would otherwise drop.
        inlineString.AppendChild(New DocumentFormat.OpenXml.Spreadsheet.Text(SanitizarTextoXmlExcelPlano(texto)) With {
            .Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve
        })
        cell.AppendChild(inlineString)
        Return cell
    End Function

    ' Elimina caracteres de control ilegales en XML 1.0 que corrompen el XML interno
    Private Function SanitizarTextoXmlExcelPlano(s As String) As String
        ' Null or empty input gives "". Illegal characters are removed rather than replaced, so
        ' "A", Chr(1), "B" becomes "AB".
        If String.IsNullOrEmpty(s) Then Return ""
        ' XML 1.0 legal: TAB(9), LF(10), CR(13) y todo >= 32
        Dim sb As New System.Text.StringBuilder(s.Length)
        For Each ch As Char In s
            Dim c As Integer = AscW(ch)
            If c = 9 OrElse c = 10 OrElse c = 13 OrElse c >= 32 Then
                sb.Append(ch)
            End If
        Next
        Return sb.ToString()
    End Function

    ' Excel prohíbe : \ / ? * [ ] en nombres de hoja y lo trunca a 31 caracteres
    Private Function SanitizarNombreHojaExcelPlano(nombre As String) As String
        If String.IsNullOrWhiteSpace(nombre) Then Return "Vista Previa"
        Dim s As String = nombre
        Dim invalidos As Char() = {"\"c, "/"c, "*"c, "?"c, ":"c, "["c, "]"c}
        For Each ch As Char In invalidos
            s = s.Replace(ch, "_"c)
        Next
        ' For example, a 40-character name keeps only its first 31 characters, after the invalid
        ' characters have been turned into "_".
        If s.Length > 31 Then s = s.Substring(0, 31)
        Return s
    End Function

    ''' <summary>
    ''' Replaces each character the file system rejects with "_", so a name containing "/" or ":"
    ''' still yields a usable file name.
    ''' </summary>
    Private Function SanitizarNombreArchivo(nombre As String) As String
        ' Definir caracteres inválidos para el nombre de archivo
        Dim invalidosArchivo As Char() = System.IO.Path.GetInvalidFileNameChars()
        Dim s As String = nombre
        For Each c As Char In invalidosArchivo
            s = s.Replace(c, "_"c)
        Next
        Return s
    End Function

    ''' <summary>
    ''' Builds the minimal stylesheet whose cellFormats indices the cells refer to: 0 normal, 1 bold
    ''' header using font 1, and 2 date using built-in number format 14.
    ''' </summary>
    Private Function CrearStylesheetExcelPlano() As DocumentFormat.OpenXml.Spreadsheet.Stylesheet
        Dim ss As New DocumentFormat.OpenXml.Spreadsheet.Stylesheet
        Dim fonts As New Fonts() With {.Count = 2} ' Fuente normal y fuente en negrita
        fonts.AppendChild(New DocumentFormat.OpenXml.Spreadsheet.Font(New DocumentFormat.OpenXml.Spreadsheet.FontSize() With {.Val = 11},
                                   New DocumentFormat.OpenXml.Spreadsheet.FontName() With {.Val = "Calibri"}))
        fonts.AppendChild(New DocumentFormat.OpenXml.Spreadsheet.Font(New DocumentFormat.OpenXml.Spreadsheet.Bold(),
                                   New DocumentFormat.OpenXml.Spreadsheet.FontSize() With {.Val = 11},
                                   New DocumentFormat.OpenXml.Spreadsheet.FontName() With {.Val = "Calibri"}))
        ss.AppendChild(fonts)

        Dim fills As New Fills() With {.Count = 2}
        fills.AppendChild(New Fill(New DocumentFormat.OpenXml.Spreadsheet.PatternFill() With {.PatternType = PatternValues.None}))
        ' Excel reserves the first two fills, None and Gray125, so real fills could only start at
        ' index 2.
        fills.AppendChild(New Fill(New DocumentFormat.OpenXml.Spreadsheet.PatternFill() With {.PatternType = PatternValues.Gray125}))
        ss.AppendChild(fills)

        Dim borders As New DocumentFormat.OpenXml.Spreadsheet.Borders() With {.Count = 1}
        borders.AppendChild(New DocumentFormat.OpenXml.Spreadsheet.Border()) ' Sin borde para un diseño más limpio
        ss.AppendChild(borders)

        Dim cellStyleFormats As New CellStyleFormats() With {.Count = 1}
        cellStyleFormats.AppendChild(New CellFormat() With {.NumberFormatId = 0, .FontId = 0, .FillId = 0, .BorderId = 0})
        ss.AppendChild(cellStyleFormats)

        ' The Count must match the three formats appended below, because StyleIndex 2 addresses
        ' the last of them.
        Dim cellFormats As New CellFormats() With {.Count = 3}
        cellFormats.AppendChild(New CellFormat() With {.NumberFormatId = 0, .FontId = 0, .FillId = 0, .BorderId = 0, .FormatId = 0}) ' Celdas normales
        cellFormats.AppendChild(New CellFormat() With {.NumberFormatId = 0, .FontId = 1, .FillId = 0, .BorderId = 0, .FormatId = 0, .ApplyFont = True}) ' Encabezado en negrita
        cellFormats.AppendChild(New CellFormat() With {.NumberFormatId = 14, .FontId = 0, .FillId = 0, .BorderId = 0, .FormatId = 0, .ApplyNumberFormat = True}) ' Formato de fecha
        ss.AppendChild(cellFormats)

        Return ss
    End Function

#End Region

#End Region


    ''' <summary>
    ''' Writes the table to a legacy .xls file with ExcelLibrary and opens it. Headers go in row 0,
    ''' data starts at row 1, and an extra filler sheet is added.
    ''' </summary>
    Private Sub ExportExcelPlanoNew(dtValores As DataTable)
        Dim workbook As New ExcelLibrary.SpreadSheet.Workbook()
        Dim worksheet As New ExcelLibrary.SpreadSheet.Worksheet("Planilla " + dtValores.TableName)

        Dim i As Integer = 0

        For Each row As DataRow In dtValores.Rows

            ' Headers are written on the first data row's pass, so an empty table produces a sheet
            ' with no header at all.
            If i = 0 Then
                'asigna el nombre de los campos
                For j = 0 To dtValores.Columns.Count - 1

                    worksheet.Cells(i, j) = New ExcelLibrary.SpreadSheet.Cell(dtValores.Columns(j).ColumnName)
                Next
            End If


            ' Incremented before writing, so the first data row lands at row 1, below the headers.
            i += 1

            For y = 0 To dtValores.Columns.Count - 1

                'obtengo el tipo de campo
                Dim tipo As Type = row.Table.Columns(y).DataType

                Dim valor As String = row(y).ToString()

                Dim valor_numerico As Double = 0
                Dim valor_fecha As DateTime

                If tipo Is GetType(System.DateTime) Then

                    ' Parsing uses the current culture; a failed parse leaves the default DateTime
                    ' or 0 in the cell instead of raising an error.
                    Date.TryParse(valor, valor_fecha)
                    worksheet.Cells(i, y) = New ExcelLibrary.SpreadSheet.Cell(valor_fecha, "dd/mm/AAAA")

                ElseIf tipo Is GetType(Double) OrElse tipo Is GetType(Decimal) OrElse tipo Is GetType(Single) Then

                    Double.TryParse(valor, valor_numerico)
                    worksheet.Cells(i, y) = New ExcelLibrary.SpreadSheet.Cell(valor_numerico, "0.00")

                ElseIf tipo Is GetType(Int32) OrElse tipo Is GetType(Int16) OrElse tipo Is GetType(Int64) Then

                    Double.TryParse(valor, valor_numerico)
                    worksheet.Cells(i, y) = New ExcelLibrary.SpreadSheet.Cell(valor_numerico, "0")

                Else
                    worksheet.Cells(i, y) = New ExcelLibrary.SpreadSheet.Cell(valor)
                End If
            Next
        Next

        ' The data sheet is added first, followed by the filler sheet from GetTrashSheet.
        workbook.Worksheets.Add(worksheet)

        ' hoja adicional de relleno
        workbook.Worksheets.Add(GetTrashSheet())

        Dim fileName As String
        ' Like ExportarExcel, this leaves the empty .tmp file created by GetTempFileName next to
        ' the .xls file.
        fileName = IO.Path.GetTempFileName() + ".xls"
        workbook.Save(fileName)

        Process.Start(fileName)

        Return
    End Sub

    ''' <summary>
    ''' Returns a sheet named "trashSheet" whose first column holds the same text in 1000 rows,
    ''' indices 0 through 999.
    ''' </summary>
    Private Function GetTrashSheet() As ExcelLibrary.SpreadSheet.Worksheet

        Dim work_sheet = New ExcelLibrary.SpreadSheet.Worksheet("trashSheet")

        For i As Integer = 0 To 999
            work_sheet.Cells(i, 0) = New ExcelLibrary.SpreadSheet.Cell(" numero: ")
        Next

        Return work_sheet
    End Function

End Class
End Namespace
