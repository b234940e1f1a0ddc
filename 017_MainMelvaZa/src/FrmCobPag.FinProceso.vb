' After a background delete or save process ends, this code reports the outcome, optionally prints
' or previews a voucher report, and resets or closes the form. The result is read from state the
' process left behind. A positive AsiGrabacion means success. Otherwise the plog entries and
' strErr describe the failure. ComproConHelper flags drive each choice: prompting, printing,
' preview, export and closing. Both branches re-enable the save button at the end.
Imports BaseForms
Imports Comunes
Imports JaldaVan
Imports BE_Comprobantes
Imports UtilData
Imports MailUtils
Imports System.Runtime.CompilerServices

Partial Public Class FrmCobPag
    Inherits BaseForms.FrmBase
    ''' <summary>
    ''' Runs once the asynchronous process has finished, and CurrentAsyncProcess picks the branch.
    ''' The Cancelado argument is not consulted. The method is Async so the discount and surcharge
    ''' print tasks can be awaited before closing.
    ''' </summary>
    Protected Overrides Async Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case Neg.c_Eliminar
                ' A positive AsiGrabacion is the success signal; zero or negative falls through to
                ' the log-and-error branch.
                If AsiGrabacion > 0 Then
                    MsgBox(Neg.c_MsgEliminado & AsiGrabacion.ToString, MsgBoxStyle.Information, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO, 5, True)
                    ' In the delete branch, fiscal vouchers skip this print path.
                    If ComproConHelper.SeImprime And Not ComproConHelper.EsFiscal Then
                        ' Defaults to Yes, so printing goes ahead without a prompt when
                        ' PreguntaSiImprime is false.
                        Dim Impres As Integer = MsgBoxResult.Yes
                        If ComproConHelper.PreguntaSiImprime Then Impres = MsgBox(Neg.c_SeImprime, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                        If Impres = MsgBoxResult.Yes And ComproConHelper.Reporte <> Neg.c_GO Then
                            Dim IR As New IntelliReport
                            IR.Rep.LoadFromString(ComproConHelper.Reporte)
                            IR.PH = Ent.PH
                            ' Report data is fetched for the recorded AsiGrabacion, using the
                            ' helper's style and type.
                            IR.Ds = Sis.GetReportData(AsiGrabacion, ComproConHelper.Estilo, Neg.c_TipoComproCon, ComproConHelper.Tipo, Neg.c_GO)
                            ' Preview fills the file name, mail recipients, title, subject and
                            ' body from the voucher number and the holder's mail. Otherwise the
                            ' report prints straight to the configured port with its copy count.
                            If ComproConHelper.ConVistaPrevia Then
                                IR.Archivo = ComproConHelper.NroComGraba
                                IR.Destinatarios = ComproConHelper.Tit.MAIL_
                                IR.Titulo = ComproConHelper.DescriCorta & Neg.c_Espacio & ComproConHelper.NroComMostrar
                                IR.Asunto = ComproConHelper.DescriCorta & Neg.c_Espacio & ComproConHelper.NroComMostrar
                                IR.Body = Neg.c_Documento & ComproConHelper.DescriCorta & Neg.c_Espacio & ComproConHelper.NroComMostrar
                                IR.Preview()
                            Else
                                IR.Print(ComproConHelper.Tal.PUERTO_, ComproConHelper.Tal.COPIAS_, ComproConHelper.Tal.ELIIMP_)
                            End If
                        End If
                    End If
                    ' Both print tasks are obtained before the export dialog and the reset.
                    ' GetTaskImpresion may return Nothing, which the awaits below check.
                    Dim PrintComDes = GetTaskImpresion(ComproConHelper.ComproDescuento)
                    Dim PrintComRec = GetTaskImpresion(ComproConHelper.ComproRecargo)
                    ' A positive ReportePostGrabacion opens the export dialog modally, prefiltered
                    ' by the stored AsiGrabacion.
                    If ComproConHelper.ReportePostGrabacion > 0 Then
                        Dim FrmExp As New FrmExportaciones
                        FrmExp.NroExportacion = ComproConHelper.ReportePostGrabacion
                        Dim pref As New Dictionary(Of String, Object)
                        pref.Add(Neg.c_AsiGrabacion, AsiGrabacion)
                        FrmExp.Prefiltros = pref
                        FrmExp.ShowDialog()
                    End If
                    ResetearTodo()
                    ' The form is hidden first so it disappears while the pending print tasks
                    ' finish, and it is closed only after both are awaited. When the form is not
                    ' closing, those tasks are not awaited here.
                    If ComproConHelper.CerrarAlGrabar Then
                        Me.Hide()
                        If PrintComDes IsNot Nothing Then Await PrintComDes
                        If PrintComRec IsNot Nothing Then Await PrintComRec
                        Me.Close()
                    End If
                Else
                    ' On failure, every plog entry is copied to lisLog before the error message
                    ' with strErr is shown.
                    For Each p In plog.Keys
                        lisLog.Items.Add(plog(p))
                    Next
                    MsgBox(Neg.c_Error & strErr, MsgBoxStyle.Critical, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                End If
                ' Re-enabled in both outcomes so the user can try again.
                bt.Items(Neg.c_BotonGrabar).Control.Enabled = True
            Case Neg.c_Grabar
                If AsiGrabacion > 0 Then
                    MsgBox(Neg.c_AlmacenadoConExito, MsgBoxStyle.Information, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                    If ComproConHelper.SeImprime Then
                        Dim Impres As Integer = MsgBoxResult.Yes
                        If ComproConHelper.PreguntaSiImprime Then Impres = MsgBox(Neg.c_SeImprime, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                        ' The save branch prints the cancellation report with its own style, and
                        ' it does not check EsFiscal.
                        If Impres = MsgBoxResult.Yes And ComproConHelper.ReporteCancelatorio <> Neg.c_GO Then
                            Dim IR As New IntelliReport
                            IR.Rep.LoadFromString(ComproConHelper.ReporteCancelatorio)
                            IR.PH = Ent.PH
                            IR.Ds = Sis.GetReportData(AsiGrabacion, ComproConHelper.EstiloCancelatorio, Neg.c_TipoCompCanc, 6, Neg.c_GO)
                            If ComproConHelper.ConVistaPrevia Then
                                IR.Archivo = ComproConHelper.NroComGraba
                                IR.Destinatarios = ComproConHelper.Tit.MAIL_
                                IR.Titulo = ComproConHelper.DescriCorta & Neg.c_Espacio & ComproConHelper.NroComMostrar
                                IR.Asunto = ComproConHelper.DescriCorta & Neg.c_Espacio & ComproConHelper.NroComMostrar
                                IR.Body = Neg.c_Documento & ComproConHelper.DescriCorta & Neg.c_Espacio & ComproConHelper.NroComMostrar
                                IR.Preview()
                            Else
                                IR.Print(ComproConHelper.Tal.PUERTO_, ComproConHelper.Tal.COPIAS_, ComproConHelper.Tal.ELIIMP_)
                            End If
                        End If
                    End If
                    ' Here Close runs before ResetearTodo, the reverse of the delete branch's
                    ' order.
                    If ComproConHelper.CerrarAlGrabar Then Me.Close()
                    ResetearTodo()
                Else
                    For Each p In plog.Keys
                        lisLog.Items.Add(plog(p))
                    Next
                    MsgBox(Neg.c_Error & strErr, MsgBoxStyle.Critical, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                End If
                bt.Items(Neg.c_BotonGrabar).Control.Enabled = True
        End Select
    End Sub
End Class
