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
    ''' A positive AsiGrabacion means the process succeeded. The number is used in the message, the
    ''' report data and the export filter.
    ''' </summary>
    Protected Overrides Async Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case Neg.c_Eliminar
                If AsiGrabacion > 0 Then
                    MsgBox(Neg.c_MsgEliminado & AsiGrabacion.ToString, MsgBoxStyle.Information, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO, 5, True)
                    ' On delete, fiscal vouchers are never printed from here.
                    If CType(ComproConHelper, BEComprobantes).SeImprime And Not CType(ComproConHelper, BEComprobantes).EsFiscal Then
                        ' 6 is the value the print check needs, so printing goes ahead unless
                        ' PreguntaSiImprime asks and the answer returns something else.
                        Dim Impres As Integer = 6
                        If CType(ComproConHelper, BEComprobantes).PreguntaSiImprime Then Impres = MsgBox(Neg.c_SeImprime, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                        If Impres = 6 And CType(ComproConHelper, BEComprobantes).Reporte <> Neg.c_GO Then
                            Dim IR As New IntelliReport
                            IR.Rep.LoadFromString(CType(ComproConHelper, BEComprobantes).Reporte)
                            IR.PH = Ent.PH
                            IR.Ds = Sis.GetReportData(AsiGrabacion, CType(ComproConHelper, BEComprobantes).Estilo, Neg.c_TipoComproCon, CType(ComproConHelper, BEComprobantes).Tipo, Neg.c_GO)
                            ' Preview fills in the file name, recipients, title, subject and body.
                            ' Direct print uses the port, copy count and ELIIMP_ settings from Tal
                            ' instead.
                            If CType(ComproConHelper, BEComprobantes).ConVistaPrevia Then
                                IR.Archivo = ComproConHelper.NroComGraba
                                IR.Destinatarios = ComproConHelper.Tit.MAIL_
                                IR.Titulo = CType(ComproConHelper, BEComprobantes).DescriCorta & Neg.c_Espacio & CType(ComproConHelper, BEComprobantes).NroComMostrar
                                IR.Asunto = CType(ComproConHelper, BEComprobantes).DescriCorta & Neg.c_Espacio & CType(ComproConHelper, BEComprobantes).NroComMostrar
                                IR.Body = Neg.c_Documento & CType(ComproConHelper, BEComprobantes).DescriCorta & Neg.c_Espacio & CType(ComproConHelper, BEComprobantes).NroComMostrar
                                IR.Preview()
                            Else
                                IR.Print(CType(ComproConHelper, BEComprobantes).Tal.PUERTO_, CType(ComproConHelper, BEComprobantes).Tal.COPIAS_, CType(ComproConHelper, BEComprobantes).Tal.ELIIMP_)
                            End If
                        End If
                    End If
                    ' Discount and surcharge prints start here, before the export dialog and the
                    ' reset, so they run alongside them. They are awaited only when the form
                    ' closes.
                    Dim PrintComDes = GetTaskImpresion(CType(ComproConHelper, BEComprobantes).ComproDescuento)
                    Dim PrintComRec = GetTaskImpresion(CType(ComproConHelper, BEComprobantes).ComproRecargo)
                    ' The follow-up export runs only for a positive ReportePostGrabacion. It is
                    ' filtered to this AsiGrabacion and is modal, so the reset waits until it
                    ' closes.
                    If CType(ComproConHelper, BEComprobantes).ReportePostGrabacion > 0 Then
                        Dim FrmExp As New FrmExportaciones
                        FrmExp.NroExportacion = CType(ComproConHelper, BEComprobantes).ReportePostGrabacion
                        Dim pref As New Dictionary(Of String, Object)
                        pref.Add(Neg.c_AsiGrabacion, AsiGrabacion)
                        FrmExp.Prefiltros = pref
                        FrmExp.ShowDialog()
                    End If
                    ResetearTodo()
                    ' Hide first, then Close only after both print tasks finish, so the form stays
                    ' out of view but is not closed while they run.
                    If CType(ComproConHelper, BEComprobantes).CerrarAlGrabar Then
                        Me.Hide()
                        If PrintComDes IsNot Nothing Then Await PrintComDes
                        If PrintComRec IsNot Nothing Then Await PrintComRec
                        Me.Close()
                    End If
                Else
                    ' On failure, every plog entry is listed before the error message.
                    For Each p In plog.Keys
                        lisLog.Items.Add(plog(p))
                    Next
                    MsgBox(Neg.c_Error & strErr, MsgBoxStyle.Critical, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                End If
                ' The save button is re-enabled after both success and failure.
                bt.Items(Neg.c_BotonGrabar).Control.Enabled = True
            Case Neg.c_Grabar
                If AsiGrabacion > 0 Then
                    MsgBox(Neg.c_AlmacenadoConExito, MsgBoxStyle.Information, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                    If CType(ComproConHelper, BEComprobantes).SeImprime Then
                        Dim Impres As Integer = 6
                        If CType(ComproConHelper, BEComprobantes).PreguntaSiImprime Then Impres = MsgBox(Neg.c_SeImprime, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                        If Impres = 6 And ComproConHelper.ReporteCancelatorio <> Neg.c_GO Then
                            Dim IR As New IntelliReport
                            IR.Rep.LoadFromString(ComproConHelper.ReporteCancelatorio)
                            IR.PH = Ent.PH
                            ' Saving prints the cancelatorio report and style rather than the
                            ' voucher's own Reporte and Estilo.
                            IR.Ds = Sis.GetReportData(AsiGrabacion, ComproConHelper.EstiloCancelatorio, Neg.c_TipoCompCanc, 6, Neg.c_GO)
                            If CType(ComproConHelper, BEComprobantes).ConVistaPrevia Then
                                IR.Archivo = ComproConHelper.NroComGraba
                                IR.Destinatarios = ComproConHelper.Tit.MAIL_
                                IR.Titulo = CType(ComproConHelper, BEComprobantes).DescriCorta & Neg.c_Espacio & CType(ComproConHelper, BEComprobantes).NroComMostrar
                                IR.Asunto = CType(ComproConHelper, BEComprobantes).DescriCorta & Neg.c_Espacio & CType(ComproConHelper, BEComprobantes).NroComMostrar
                                IR.Body = Neg.c_Documento & CType(ComproConHelper, BEComprobantes).DescriCorta & Neg.c_Espacio & CType(ComproConHelper, BEComprobantes).NroComMostrar
                                IR.Preview()
                            Else
                                IR.Print(CType(ComproConHelper, BEComprobantes).Tal.PUERTO_, CType(ComproConHelper, BEComprobantes).Tal.COPIAS_, CType(ComproConHelper, BEComprobantes).Tal.ELIIMP_)
                            End If
                        End If
                    End If
                    If CType(ComproConHelper, BEComprobantes).CerrarAlGrabar Then Me.Close()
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
