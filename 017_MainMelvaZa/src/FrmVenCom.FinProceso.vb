' Finishes the form's asynchronous work and branches on which process just ran. After a voucher
' save, a positive NroAsi counts as success. The form then clears caches, may print or preview the
' report, uploads a base64 PDF, emails copies, offers a linked collection, opens a counter-voucher
' and a post-save report, and resets. It may then hide and close after awaiting the background
' mail and upload tasks. Otherwise plog entries are copied into lisLog, strErr may get an
' authorization prefix, and the logs page is shown.
Imports System.Net.Mail
Imports BaseForms
Imports Comunes
Imports Comunes.FuncionesComunes
Imports BE_Comprobantes
Imports SylaVel
Imports JaldaVan
Imports System.Threading.Tasks
Imports BE_Contabilidad


Partial Public Class FrmVenCom
    Inherits FrmBase


    ''' <summary>
    ''' Declared Async Sub so the Awaits near the end release the UI thread while pending tasks
    ''' finish; the caller gets no task and cannot wait for this method.
    ''' </summary>
    Protected Overrides Async Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case FrmVenComAsyncProcess.GrabarComprobante
                ' Cleared before the success test, so both the success and failure paths leave
                ' ClaveLimCred at 0.
                ComproConHelper.ClaveLimCred = 0
                ' A positive NroAsi is the only success signal; zero or a negative value goes to
                ' the log and error branch.
                If NroAsi > 0 Then
                    ' Both tasks stay Nothing unless mail or upload is actually started, which is
                    ' why the close step checks them for Nothing before awaiting.
                    Dim TaskEnviaMail As Task = Nothing
                    Dim tasksube As Task = Nothing
                    LimpiarCache()
                    If Not ComproConHelper.ModoPtoVta() Then
                        ' DePechoTodo = 1 suppresses this confirmation, and the same value later
                        ' forces the form to close.
                        If DePechoTodo <> 1 Then
                            MsgBox("Comprobante Nº: " & NroAsi.ToString & " grabado Ok.", vbInformation, TIT_MSG_SABIO, , , 5)
                        End If
                    End If
                    Dim popupmsg = PopupMessage.GetInstance
                    If (ComproConHelper.SeImprime And Not ComproConHelper.EsFiscal) Then
                        ' Starts at MsgBoxResult.Yes, so printing goes ahead when no question
                        ' is asked.
                        Dim vRta As Integer = MsgBoxResult.Yes
                        If ComproConHelper.PreguntaSiImprime Then vRta = MsgBox("¿Vamos a imprimir el comprobante?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                        ' The plain And evaluates both sides; printing needs a Yes answer and a
                        ' non-empty Reporte name.
                        If vRta = MsgBoxResult.Yes And ComproConHelper.Reporte <> "" Then
                            Dim rep = ConstruirReporte()
                            ' In preview mode the file name, recipient, title, subject and body
                            ' are all set before Preview is called, so the preview starts with
                            ' them filled in.
                            If ComproConHelper.ConVistaPrevia Then
                                rep.Archivo = ComproConHelper.NroComGraba
                                rep.Destinatarios = ComproConHelper.Tit.MAIL_
                                rep.Titulo = ComproConHelper.DescriCorta & " " & ComproConHelper.NroComMostrar
                                rep.Asunto = ComproConHelper.DescriCorta & " " & ComproConHelper.NroComMostrar
                                rep.Body = "PDF del Comprobante " & ComproConHelper.DescriCorta & " " & ComproConHelper.NroComMostrar
                                rep.Preview()
                            Else
                                rep.Print(ComproConHelper.Tal.PUERTO_, ComproConHelper.Tal.COPIAS_, ComproConHelper.Tal.ELIIMP_)
                            End If
                            ' A positive NROREP_ adds a second export filtered by NroAsi; without
                            ' preview, ImprimeDirecto and CerrarAlFinalizar are 1, so it prints
                            ' directly and closes itself.
                            If ComproConHelper.Tal.NROREP_ > 0 Then
                                Dim PrefiltrosRpt = New Dictionary(Of String, Object)
                                PrefiltrosRpt.Add("NroComprobante", NroAsi)
                                Dim FrmRpt = New FrmExportaciones With {
                                    .NroExportacion = ComproConHelper.Tal.NROREP_,
                                    .Prefiltros = PrefiltrosRpt,
                                    .ImprimeDirecto = IIf(ComproConHelper.ConVistaPrevia, 0, 1),
                                    .CerrarAlFinalizar = IIf(ComproConHelper.ConVistaPrevia, 0, 1),
                                    .Impresora = ComproConHelper.Tal.PUEREP_
                                }
                                FrmRpt.ShowDialog()
                            End If
                        End If
                    End If
                    If ComproConHelper.SeSubePDF Then
                        ' ConstruirReporte is called again here, so the upload builds its own
                        ' report and still runs when printing was declined.
                        Dim strb64 = ConstruirReporte.StreamPDFToBase64
                        If Ent.PH.Setear("VENTAS") Then
                            ' MEMO2_ acts as a template: for example, Codigo "FA" and
                            ' NroComMostrar "0001-00000012" put "FA:0001-00000012" in place of
                            ' %Descri%, and the PDF text replaces %b64%.
                            Dim DescriArc = Ent.PH.MEMO2_.Replace("%Descri%", ComproConHelper.Codigo & ":" & ComproConHelper.NroComMostrar).Replace("%b64%", strb64)
                            Dim Origen = Ent.PH.TEXTO1_
                            ' The upload task is not awaited here; it is awaited only if the form
                            ' closes below.
                            tasksube = ComproConHelper.PostUploadComprobanteDigitalmaAsync(Origen, DescriArc, NroAsi)
                        End If
                    End If
                    If ComproConHelper.SeEnviaMail And ComproConHelper.EsGenerado And Not ComproConHelper.EsFiscal And ComproConHelper.TieneCAE Then
                        Dim strMail = ""
                        ' Copy-only mode leaves strMail empty, so at most the salesperson's
                        ' address can end up in it.
                        If ComproConHelper.EnviarSoloCopiaAlVendedor Then
                            strMail = ""
                        Else
                            ' The prompt appears only when the address has no "@" and asking is
                            ' allowed; Modificar then saves whatever was entered.
                            If Not ComproConHelper.Tit.MAIL_.Contains("@") AndAlso Not ComproConHelper.NoPreguntaSiEnviaMail Then
                                ComproConHelper.Tit.MAIL_ = InputBox("Ingresar mail para envíar:", "Falta mail", ComproConHelper.Tit.MAIL_)
                                ComproConHelper.Tit.Modificar()
                            End If
                            strMail = ComproConHelper.Tit.MAIL_
                        End If
                        If ComproConHelper.EnviarCopiaAlVendedor Then
                            Dim oV As New VENDEDORES(Ent) With {.NUMERO_ = ComproConHelper.Cta.VENDED_}
                            If oV.Validar Then
                                If Not oV.MAIL_.Contains("@") AndAlso Not ComproConHelper.NoPreguntaSiEnviaMail Then
                                    oV.MAIL_ = InputBox("Ingresar mail para envíar:", "Falta mail", oV.MAIL_)
                                    oV.Modificar()
                                End If
                                If oV.MAIL_.Contains("@") Then
                                    If strMail = "" Then
                                        strMail = oV.MAIL_
                                    Else
                                        strMail &= ";" & oV.MAIL_
                                    End If
                                End If
                            End If
                        End If

                        ' An empty list, or one with no valid address, skips the question and the
                        ' sending.
                        If strMail.Contains("@") Then
                            Dim vRta As Integer = MsgBoxResult.Yes
                            If Not ComproConHelper.NoPreguntaSiEnviaMail Then vRta = MsgBox("¿Vamos a enviar copia de comprobante a: " & strMail, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                            If vRta = MsgBoxResult.Yes And ComproConHelper.Reporte <> "" Then
                                ' The report is built and mailed on a thread-pool thread with
                                ' strMail captured, so the form carries on without waiting for the
                                ' mail.
                                TaskEnviaMail = Task.Run(Sub()
                                                             Dim rep = ConstruirReporte()
                                                             rep.SendMail(Ent.Empresa.NOMBRE_ & " " & ComproConHelper.Com.TITULO_ & " " & ComproConHelper.NroComMostrar, $"Adjuntamos el comprobante: {ComproConHelper.Tit.NOMBRE_} {NroComMostrar} realizado en {Ent.Empresa.NOMBRE_}", strMail)
                                                         End Sub)
                            End If
                        End If
                    End If
                    ' Any one of the four subscription flags is enough to trigger the commercial
                    ' status check.
                    If Ent.Suscri.TieneFacturasVencidas90dias Or Ent.Suscri.TieneFacturasVencidas60dias Or Ent.Suscri.EstaEnMonopuesto Or Ent.Suscri.EstaSinServicio Then
                        ControlEstadoComercial()
                    End If
                    ' Offered only for payment form 2 with PregCobraCon set; a Credito voucher is
                    ' labeled as a credit note, any other type as a collection receipt.
                    If ComproConHelper.PregCobraCon <> "" And ComproConHelper.Cab.FORPAG_ = 2 Then
                        If MsgBox("¿Registra simultaneamente " & NNString(IIf(ComproConHelper.Tipo = ETipo.Credito, "Nota de Crédito", "Recibo de Cobranza")) & "?", vbQuestion + vbYesNo) = vbYes Then
                            Dim ofrm = New FrmCobPag()
                            ofrm.ImportarCon(NroAsi, ComproConHelper.PregCobraCon, DPCta.items("PLAN_DE_PAGOS").ValInt32)
                        End If
                    End If

                    ' AndAlso skips Hace2daEtapa unless SiEtapa1_2 is true.
                    If ComproConHelper.AbreContraCompro Or (ComproConHelper.SiEtapa1_2 AndAlso ComproConHelper.Hace2daEtapa) Then GenerarContraComprobante()
                    If ComproConHelper.ReportePostGrabacion > 0 Then
                        Dim PrefiltrosRpt = New Dictionary(Of String, Object)
                        PrefiltrosRpt.Add("NroComprobante", NroAsi)
                        Dim FrmRpt = New FrmExportaciones With {
                                    .NroExportacion = ComproConHelper.ReportePostGrabacion,
                                    .Prefiltros = PrefiltrosRpt,
                                    .ImprimeDirecto = 1,
                                    .CerrarAlFinalizar = IIf(ComproConHelper.ConVistaPrevia, 0, 1)
                                    }
                        Dim miImpresora As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument()
                        ' The printer is overridden only when a name is configured, and
                        ' surrounding spaces are trimmed.
                        If ComproConHelper.ImpresoraParaReportePostGrabacion <> "" Then FrmRpt.Impresora = ComproConHelper.ImpresoraParaReportePostGrabacion.Trim
                        FrmRpt.ShowDialog()
                    End If
                    ' Reset runs before any close, so a form that stays open is ready for the next
                    ' voucher.
                    ResetearTodo()
                    If EsApartirDeOtro Or ComproConHelper.CerrarAlGrabar Or DePechoTodo = 1 Then
                        ' Hiding first lets the window disappear while pending mail and upload
                        ' tasks finish; Close runs only after both Awaits return.
                        Me.Hide()
                        If TaskEnviaMail IsNot Nothing AndAlso Not TaskEnviaMail.IsCompleted Then
                            Await TaskEnviaMail
                        End If
                        If tasksube IsNot Nothing AndAlso Not tasksube.IsCompleted Then
                            Await tasksube
                        End If
                        Me.Close()
                    End If
                Else
                    ' Every log entry is listed, and each is matched case-insensitively (ToUpper
                    ' or ToLower) against connection, gateway, exception and timeout texts.
                    For Each s In plog.Keys
                        lisLog.Items.Add(plog(s))
                        If True = plog(s).ToUpper.Contains("ERROR DE CONEXION CON A.F.I.P") Or True = plog(s).ToUpper.Contains("GATEWAY") Or True = plog(s).ToUpper.Contains("EXCEPTION") Or True = plog(s).ToLower.Contains("timeout") Then
                            ' The checks for the date-compatibility text and both prefixes stop
                            ' several matching entries from stacking prefixes; TieneCAE chooses
                            ' "possible rejection" wording over "no authorization".
                            If Not strErr.Contains("ERROR DE COMPATIBILIDAD EN LAS FECHAS") AndAlso Not strErr.StartsWith("Posible autorización rechazada por:") AndAlso Not strErr.StartsWith("NO SE REGISTRA AUTORIZACION PARA EL COMPROBANTE POR:") Then
                                If ComproConHelper.TieneCAE Then
                                    strErr = "Posible autorización rechazada por:" & strErr
                                Else
                                    strErr = "NO SE REGISTRA AUTORIZACION PARA EL COMPROBANTE POR:" & strErr
                                End If
                            End If
                        End If
                    Next
                    ' Switches to the logs page and selects the newest entry so the latest message
                    ' is visible.
                    navDatos.SelectedPage = pagLogs
                    If lisLog.Items.Count > 0 Then
                        lisLog.SelectedIndex = lisLog.Items.Count - 1
                    End If
                    MsgBox("Se produjo una falla grabando el comprobante:" & vbCrLf & strErr, vbCritical)
                    ' For fiscal vouchers the cursor goes back to the voucher number field.
                    If ComproConHelper.EsFiscal Then
                        NroCom.Focus()
                    End If
                End If
                ' Grabar is re-enabled after both success and failure.
                BTGeneral.Items("Grabar").Control.Enabled = True

            Case FrmVenComAsyncProcess.Autorizar
                ' The Autorizar branch only reports a confirmed or rejected payment, depending on
                ' PagoOk.
                If PagoOk Then
                    MsgBox("Pago confirmado en el Gateway del Medio de Pago por la Operacion Nro: " & vbCrLf &
                           "Nro Trx.: ", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                Else
                    MsgBox("Pago rechazado en el Gateway del Medio de Pago por la Operacion Nro:" & vbCrLf & vbCrLf &
                           "Por el siguiente motivo: ", MsgBoxStyle.Critical)
                End If
        End Select
    End Sub

End Class
