' Runs a unified control over several prepared orders of one customer and issues the voucher that
' follows it. ControlarUnificado checks that the grid selection shares one status and one
' customer, fills ListaPedidosUnificados, merges every order's detail lines into one DataTable and
' opens FrmPreparaControl over them. On OK it starts BW1 with the ControlarUnificado argument.
' GrabarContableSilencioso builds a BEComproCon for a given code and the account in CCte, runs the
' rule pass, then validates and saves it. After that it performs the optional print, PDF upload,
' mail, collection, post-save report and Anmat steps. It shares Asi (saved id, 0 on failure) and
' strErr with the form, and the later steps read them.
Imports System.Data.Entity
Imports BaseForms
Imports SylaVel
Imports BE_Ventas
Imports BE_Comprobantes
Imports BE_Contabilidad
Imports JaldaVan
Imports BE_Stock
Imports BE_Cuentas
Imports BE_Tesoreria
Imports Serilog

Partial Public Class FrmPrepara1
    Inherits FrmBase

    ''' <summary>
    ''' The checks run in a fixed order (status, then customer, then pending lines), so the user
    ''' only sees the message for the first rule that fails.
    ''' </summary>
    Private Sub ControlarUnificado()
        Dim dtDetallePedidos As DataTable = Nothing
        Dim f As FrmPreparaControl = Nothing
        Try
            Dim selectedRows = DGPedidos.FilasSeleccionadas
            ' Collects the distinct status codes of the selected rows. A list with one entry means
            ' the whole selection shares a single status.
            Dim estados = selectedRows.Cast(Of DataGridViewRow)().
                Select(Function(x) NNInt32(x.Cells(eEstado.Codigo).Value)).
                Distinct().ToList()

            ' For example, two orders already prepared plus one already controlled give two
            ' distinct values, so the method warns and stops before building anything.
            If estados.Count > 1 Then
                MsgBox(eTexto.Msg_PrepPedido_ControlUnificado_MezclaEstados,
                   MsgBoxStyle.Exclamation, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                Return
            End If

            ' Verificar que sean todos YaPreparado o YaControlado
            Dim estadoUnico = estados(0)
            ' Only the already-prepared and already-controlled statuses may be controlled
            ' together. Any other shared status is rejected.
            If estadoUnico <> EstadoYaPreparado AndAlso estadoUnico <> EstadoYaControlado Then
                MsgBox(eTexto.Msg_PrepPedido_ControlUnificado_EstadoIncorrecto,
                       MsgBoxStyle.Exclamation, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                Return
            End If

            ' Verificar que todos los pedidos seleccionados sean del mismo cliente
            Dim clientes = selectedRows.Cast(Of DataGridViewRow)().
                Select(Function(x) NNInt32(x.Cells(eTablaPrepara.NroCliente).Value)).
                Distinct().ToList()
            ' The same distinct-count test as for status, applied to the customer number of each
            ' row.
            If clientes.Count > 1 Then
                MsgBox(eTexto.Msg_PrepPedido_ControlUnificado_ClientesDistintos,
                   MsgBoxStyle.Exclamation, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                Return
            End If

            ' The list is replaced rather than appended to, so orders from an earlier selection
            ' are not carried into this run.
            ListaPedidosUnificados = New List(Of PedidoAControlar)()
            ' Keeps the first row's customer number as text. Because all rows were checked to
            ' share one customer, any row would give the same value.
            Dim _CtaCte = eTextoGenerico.VACIO
            Dim allPedidoTextos As New List(Of String)()
            For Each dgRow As DataGridViewRow In selectedRows
                Dim pid = NNInt32(dgRow.Cells(eTablaPrepara.IdComp).Value)
                ListaPedidosUnificados.Add(New PedidoAControlar() With {
                .Id = pid,
                .Compro = NNString(dgRow.Cells(eTablaPrepara.Compro).Value),
                .CCte = NNInt32(dgRow.Cells(eTablaPrepara.NroCliente).Value)
            })
                ' Each entry is voucher and name joined by the field separator. The entries are
                ' later joined with the line separator into the dialog's header text.
                allPedidoTextos.Add(NNString(dgRow.Cells(eTablaPrepara.Compro).Value) &
                         g_SeparadorCampos & NNString(dgRow.Cells(eTablaPrepara.Nombre).Value))
                If _CtaCte = eTextoGenerico.VACIO Then
                    _CtaCte = NNString(dgRow.Cells(eTablaPrepara.NroCliente).Value)
                End If
                ' Reads this order's detail for the form's three deposits. The result can be
                ' Nothing or empty, and both cases are skipped.
                Dim dtDetalleActual = ComproStockHelper.StockHelper.ConsultarDetallePedidos(pid, eTextoGenerico.VACIO, nDep1, nDep2, nDep3, False)
                If dtDetalleActual IsNot Nothing AndAlso dtDetalleActual.Rows.Count > 0 Then
                    ' Detail rows whose Estado is 4 are dropped before merging, so they never
                    ' reach the control dialog.
                    Dim dtDetalleFiltrado = dtDetalleActual.AsEnumerable().Where(Function(r) NNInt32(r(eTablaDetallePedido.Estado)) <> 4)
                    If dtDetalleFiltrado.Any() Then
                        ' CopyToDataTable throws on an empty sequence, which is why Any is tested
                        ' first. The first non-empty order creates the table and later orders are
                        ' merged into it.
                        If dtDetallePedidos Is Nothing Then
                            dtDetallePedidos = dtDetalleFiltrado.CopyToDataTable()
                        Else
                            dtDetallePedidos.Merge(dtDetalleFiltrado.CopyToDataTable())
                        End If
                    End If
                End If
            Next

            ' Either no order had detail, or every line was filtered out, so there is nothing to
            ' control.
            If dtDetallePedidos Is Nothing OrElse dtDetallePedidos.Rows.Count = 0 Then
                FrmBase.MsgBox(eTexto.Msg_PrepPedido_ControlUnificado_SinPendientes,
                       MsgBoxStyle.Information, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                Return
            End If

            ' For example, merged lines with pending quantities 0 and 0 give a count of 0, and the
            ' user is told everything is already controlled.
            If dtDetallePedidos.AsEnumerable().Where(
    Function(x) NNDecimal(x(eTablaDetallePedido.CantidadPendiente)) > 0).Count = 0 Then
                FrmBase.MsgBox(eTexto.Msg_PrepPedido_ControlUnificado_TodoControlado,
                               MsgBoxStyle.Information, Titulo,
                               eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                Return
            End If

            ' Switches sending state before the dialog opens. A cancel or a busy worker sets it
            ' back with Desactivado, while a started worker leaves it as set here.
            AlternarEnvios(eTextoGenerico.Para)

            ' The dialog gets the merged detail, the customer, the port, divide and weight-edit
            ' settings, the description text and the list of included orders.
            f = New FrmPreparaControl With {
        .dtDetallePedidos = dtDetallePedidos,
        .CtaCte = _CtaCte,
        .Puerto = Puerto,
        .Divide = Divide,
        .EditarPeso = EditarPeso,
        .Observaciones = TxtDescripcion.Text,
        .TextoPedido = eTexto.Msg_PrepPedido_ControlUnificado_PedidosIncluidos &
            String.Join(g_SeparadorLinea, allPedidoTextos)
        }
            If f.ShowDialog() = DialogResult.OK Then
                ' RunWorkerAsync throws if the worker is already running, so a busy worker is
                ' reported instead of started.
                If BW1.IsBusy Then
                    AlternarEnvios(eTextoGenerico.Desactivado)
                    FrmBase.MsgBox(eTexto.msg_PendProceso, MsgBoxStyle.Exclamation, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                Else
                    BW1.RunWorkerAsync(eTexto.ControlarUnificado)
                End If
            Else
                AlternarEnvios(eTextoGenerico.Desactivado)
            End If

        Finally
            ' The Finally block also runs on every early Return, disposing the dialog and clearing
            ' the merged table, so neither may be used after this method exits.
            If f IsNot Nothing Then
                f.Dispose()
                f = Nothing
            End If
            If dtDetallePedidos IsNot Nothing Then
                dtDetallePedidos.Clear()
                dtDetallePedidos.Dispose()
                dtDetallePedidos = Nothing
            End If
        End Try
    End Sub


#Region "ControlarUnificado Silencioso"


    ''' <summary>
    ''' Creates and saves one voucher for the given code. Each failure path shows a message and
    ''' returns with Asi still 0, except failures after Grabar, which leave Asi holding the saved
    ''' id.
    ''' </summary>
    Private Sub GrabarContableSilencioso(codi As String)
        Try
            ' Resets the shared result so a failed run cannot expose the id or error text of a
            ' previous voucher.
            Asi = 0
            strErr = eTextoGenerico.VACIO

            IniciarPaso(String.Format(eTexto.Msg_Generando_remito, codi), True)
            ' A new helper is built on each call. The CAE object is created over the helper's EN
            ' and linked back to it, so both refer to each other.
            ComproConHelper = New BEComproCon(Ent3)

            Dim cae As ICAE = New BE_Comprobantes.Cae(ComproConHelper.EN) With {.CCon = ComproConHelper}
            ComproConHelper.CAEHelper = cae


            ComproConHelper.Codigo = codi
            ComproConHelper.NroCtaCte = CCte
            ComproConHelper.NroCtaCteTit = CCte

            ' The letter must be known first, because the talonario depends on it. The budget flag
            ' then picks PVPresu or PVReal as the point of sale.
            ComproConHelper.Letra = ComproConHelper.GetLetra()
            ComproConHelper.SetTalonario(ComproConHelper.Letra,
                                     If(ComproConHelper.EsPresupuesto, PVPresu, PVReal), 0)
            With ComproConHelper
                .UseCase = eTablaPrepara.Comprobante & codi
                .PtoVta = .Tal.BOCA_
                .TurnoCaja = ComproConHelper.TesoreriaHelper.ObtenerTurnoCajaAbierta(0, True)

                .Cab.FECHA_ = Ent3.FechaServer()
                ' The due date defaults to date plus DiasVence. DiasVenceCampo 1 or 2 replaces it
                ' with the account's NUMER1_ or NUMER2_. For example, DiasVenceCampo 1 with
                ' NUMER1_ 15 gives a due date 15 days after FECHA_.
                .Cab.FECVEN_ = .Cab.FECHA_.AddDays(ComproConHelper.DiasVence)
                If ComproConHelper.DiasVenceCampo = 1 Then .Cab.FECVEN_ = .Cab.FECHA_.AddDays(.Cta.NUMER1_)
                If ComproConHelper.DiasVenceCampo = 2 Then .Cab.FECVEN_ = .Cab.FECHA_.AddDays(.Cta.NUMER2_)

                ' FORPAG_ 2 is also one of the two conditions for the collection offer further
                ' down.
                .Cab.FORPAG_ = 2

                .Cab.MONEDA_ = .MonedaXDefecto
                ' The detail is emptied so the rule pass fills DtDet from scratch.
                .DtDet.Rows.Clear()
            End With

            ' Rules are read for idCabecera and adjusted by SumarArticulosSinStock before
            ' PasoReglas turns them into detail lines.
            Dim dtResultado = ComproConHelper.DtReglas(True, idCabecera)
            SumarArticulosSinStock(dtResultado)
            ComproConHelper.PasoReglas(dtResultado, True, ComproConHelper.Etapas_Fac)

            ' No lines means nothing to save. The unsupported-condition message is only shown when
            ' Etapas_Fac is 0, otherwise the method returns silently.
            If ComproConHelper.DtDet.Rows.Count = 0 Then
                If ComproConHelper.Etapas_Fac = 0 Then FrmBase.MsgBox(eTexto.Msg_Condificion_Venta_No_Soportada & ComproConHelper.DescriCorta, MsgBoxStyle.Critical, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                Return
            End If

            ComproConHelper.Asi.DEPOSI_ = nDep1
            ComproConHelper.Asi.ASIDEP_ = nDep1

            IniciarPaso(String.Format(eTexto.Msg_Procesando_remito, codi), True)
            ' ValidarGrabacion fills strErr with the reason, which is shown after the voucher
            ' description.
            If Not ComproConHelper.ValidarGrabacion(strErr) Then
                FrmBase.MsgBox(eTexto.Msg_PrepPedido_Error_GeneraComprobante & ComproConHelper.DescriCorta & eTextoGenerico.Guion & strErr, MsgBoxStyle.Critical, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                Return
            End If

            IniciarPaso(String.Format(eTexto.Msg_Generando_remito, codi), True)
            ' Grabar returns the new voucher id, and 0 signals failure with the reason in strErr.
            Asi = ComproConHelper.Grabar(strErr)
            FinPaso()

            If Asi = 0 Then
                FrmBase.MsgBox(eTexto.Msg_PrepPedido_Error_GeneraComprobante & ComproConHelper.DescriCorta & eTextoGenerico.Guion & strErr, MsgBoxStyle.Critical, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)

                Return
            End If

            If ComproConHelper.SeImprime And Not ComproConHelper.EsFiscal Then
                ' Printing defaults to Yes and only asks the user when PreguntaSiImprime is set.
                ' An empty Reporte skips printing in either case.
                Dim resultadoPreguntaSiImprime As Integer = MsgBoxResult.Yes
                If ComproConHelper.PreguntaSiImprime Then resultadoPreguntaSiImprime = FrmBase.MsgBox(eTexto.msg_PrepPedidos_Imprimir & ComproConHelper.DescriCorta & eTextoGenerico.SignoPregunta,
                MsgBoxStyle.YesNo + MsgBoxStyle.Question,
                Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                If resultadoPreguntaSiImprime = MsgBoxResult.Yes And ComproConHelper.Reporte <> eTextoGenerico.VACIO Then
                    IniciarPaso(String.Format(eTexto.Msg_Procesando_remito, codi), True)
                    Dim report = ConstruirReporteContable()
                    ' Preview mode fills file name, recipients, title, subject and body for the
                    ' viewer. Otherwise the report prints directly using the talonario's port,
                    ' copies and printer option.
                    If ComproConHelper.ConVistaPrevia Then
                        report.Archivo = ComproConHelper.NroComGraba

                        report.Destinatarios = ComproConHelper.Tit.MAIL_
                        report.Titulo = ComproConHelper.DescriCorta & eTextoGenerico.Entre & ComproConHelper.NroComMostrar
                        report.Asunto = ComproConHelper.DescriCorta & eTextoGenerico.Entre & ComproConHelper.NroComMostrar
                        report.Body = eTextoGenerico.ReporteDeFT & ComproConHelper.DescriCorta & eTextoGenerico.Entre & ComproConHelper.NroComMostrar
                        report.Preview(False)
                    Else
                        IniciarPaso(String.Format(eTexto.Msg_Imprimiendo_remito, codi), True)
                        report.Print(ComproConHelper.Tal.PUERTO_, ComproConHelper.Tal.COPIAS_, ComproConHelper.Tal.ELIIMP_)
                    End If

                    FinPaso()

                    ' A talonario export number triggers an extra export filtered to the saved
                    ' voucher through the IdComp prefilter.
                    If ComproConHelper.Tal.NROREP_ > 0 Then
                        IniciarPaso(String.Format(eTexto.Msg_Imprimiendo_remito, codi), True)

                        Dim prefiltros As New Dictionary(Of String, Object)
                        prefiltros.Add(eTablaPrepara.IdComp, Asi)

                        With New FrmExportaciones With {
                            .NroExportacion = ComproConHelper.Tal.NROREP_,
                            .Prefiltros = prefiltros,
                            .ImprimeDirecto = 1,
                            .CerrarAlFinalizar = If(ComproConHelper.ConVistaPrevia, 0, 1),
                            .Impresora = ComproConHelper.Tal.PUEREP_
                        }
                            .ShowDialog()
                        End With

                        FinPaso()
                    End If
                End If
            End If

            If ComproConHelper.SeSubePDF Then
                IniciarPaso(String.Format(eTexto.ObteniendoPDFdelReporte, codi), True)
                ' The PDF is rebuilt from a fresh report, encoded as base64 and substituted with
                ' the voucher code-number into the placeholders of the MEMO2_ template.
                Dim base64comprobantePDF = ConstruirReporteContable().StreamPDFToBase64()
                FinPaso()

                If Ent.PH.Setear(eParamHs.SubeCompFact_TipoObjeto) Then 'SUBE_COMP

                    Dim mail = Ent.PH.MEMO2_.Replace(eBuscarPorCodigo.Codigo, ComproConHelper.Codigo & eTextoGenerico.Guion & ComproConHelper.NroComMostrar).Replace(eBuscarPorCodigo.Código, base64comprobantePDF)
                    Dim tabla = Ent.PH.TEXTO1_
                    ComproConHelper.PostUploadComprobanteDigitalmaAsync(tabla, mail, Asi)

                End If
            End If

            ' Mail is only offered for generated, non-fiscal vouchers that have a CAE.
            If ComproConHelper.SeEnviaMail AndAlso ComproConHelper.EsGenerado AndAlso
       Not ComproConHelper.EsFiscal AndAlso ComproConHelper.TieneCAE Then
                Dim ParaG As String = eTextoGenerico.VACIO
                ' The holder's address is used unless only the seller gets a copy. An address
                ' without '@' is asked for (unless asking is disabled) and saved back to the
                ' holder.
                If Not ComproConHelper.EnviarSoloCopiaAlVendedor Then
                    ParaG = ComproConHelper.Tit.MAIL_
                    If Not ComproConHelper.Tit.MAIL_.Contains(eTextoGenerico.Arroba) AndAlso Not ComproConHelper.NoPreguntaSiEnviaMail Then
                        ComproConHelper.Tit.MAIL_ = FrmBase.InputBox(eTexto.msg_prepPedidos_DirMail, eTextoGenerico.PorFavorCompleteElDato,
                                                                     ComproConHelper.Tit.MAIL_)
                        ComproConHelper.Tit.Modificar()
                        ParaG = ComproConHelper.Tit.MAIL_
                    End If
                End If
                ' The seller's address is appended after a comma and space, or used alone when the
                ' holder was skipped. The same ask-and-save rule applies.
                If ComproConHelper.EnviarCopiaAlVendedor Then
                    Dim vendedor As New VENDEDORES(Ent) With {.NUMERO_ = ComproConHelper.Cta.VENDED_}
                    If vendedor.Validar Then
                        If Not vendedor.MAIL_.Contains(eTextoGenerico.Arroba) AndAlso Not ComproConHelper.NoPreguntaSiEnviaMail Then
                            vendedor.MAIL_ = FrmBase.InputBox(eTexto.msg_prepPedidos_DirMail, eTextoGenerico.PorFavorCompleteElDato,
                                                               vendedor.MAIL_)
                            vendedor.Modificar()
                        End If
                        If vendedor.MAIL_.Contains(eTextoGenerico.Arroba) Then
                            If ParaG = eTextoGenerico.VACIO Then
                                ParaG = vendedor.MAIL_
                            Else
                                ParaG = ParaG & eTextoGenerico.Coma_Espacio & vendedor.MAIL_
                            End If
                        End If
                    End If
                End If
                ' No recipient containing '@' means no mail is attempted.
                If ParaG.Contains(eTextoGenerico.Arroba) Then
                    Dim Envia As Integer = MsgBoxResult.Yes

                    If Not ComproConHelper.NoPreguntaSiEnviaMail Then
                        Envia = FrmBase.MsgBox(eTexto.Msg_Preparar_remito_enviar_Mail & ParaG, MsgBoxStyle.YesNo + MsgBoxStyle.Question, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                    End If

                    If Envia = MsgBoxResult.Yes And ComproConHelper.Reporte <> eTextoGenerico.VACIO Then
                        IniciarPaso(String.Format(eTexto.Enviando_Mail_Remito, codi), True)
                        Dim report = ConstruirReporteContable()
                        FinPaso()
                        ' The mail is sent on a thread-pool task that is not awaited, so the
                        ' method continues without waiting for the send.
                        Task.Run(
                            Sub()
                                report.SendMail(ParaG)
                            End Sub)
                    End If
                End If
            End If

            ' Any overdue, single-station or no-service flag on the subscription triggers the
            ' commercial-status check.
            If Ent.Suscri.TieneFacturasVencidas90dias OrElse Ent.Suscri.TieneFacturasVencidas60dias OrElse Ent.Suscri.EstaEnMonopuesto OrElse Ent.Suscri.EstaSinServicio Then
                ControlEstadoComercial()
            End If

            ' FORPAG_ was set to 2 earlier in this method, and the offer to collect now also needs
            ' PregCobraCon to be set.
            If ComproConHelper.PregCobraCon <> eTextoGenerico.VACIO And
                             ComproConHelper.Cab.FORPAG_ = 2 Then
                If FrmBase.MsgBox(eTexto.Msg_Margen_De_Credito_Invalida & NNString(Comunes.FuncionesComunes.IIf(ComproConHelper.Tipo = Comunes.FuncionesComunes.ETipo.Ventas, eTexto.txtventa, eTexto.txtcompra)) & eTexto.Msg_SeparadorLinea2 &
                                             eTexto.Msg_Desea_cobrarpagar_ahora, MsgBoxStyle.YesNo + MsgBoxStyle.Question, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False) = MsgBoxResult.Yes Then
                    IniciarPaso(String.Format(eTexto.Msg_Cobrar_remito, codi), True)
                    With New FrmCobPag
                        .ImportarCon(Asi, ComproConHelper.PregCobraCon, CCte)
                    End With
                    FinPaso()
                End If
            End If

            ' The post-save report is filtered to the saved voucher. Using disposes the export
            ' form after it closes.
            If ComproConHelper.ReportePostGrabacion > 0 Then
                IniciarPaso(String.Format(eTexto.Msg_Imprimiendo_remito, codi), True)

                Dim prefiltros As New Dictionary(Of String, Object)
                prefiltros.Add(eTablaPrepara.IdComp, Asi)

                Using frmExp As New FrmExportaciones With {
                    .NroExportacion = ComproConHelper.ReportePostGrabacion,
                    .Prefiltros = prefiltros,
                    .ImprimeDirecto = 1,
                    .CerrarAlFinalizar = If(ComproConHelper.ConVistaPrevia, 0, 1),
                    .Impresora = ComproConHelper.ImpresoraParaReportePostGrabacion
                }
                    frmExp.ShowDialog()
                End Using

                FinPaso()
            End If

            If Ent.PH.Setear(eParamHs.GeneraMovAnmat) Then
                IniciarPaso(String.Format(eTexto.Generando_movimiento_anmat, codi), True)
                ' Serials sold in the saved voucher are sent with the voucher number stripped of
                ' dashes.
                Dim dtSeriales = StockHelper.ConsultarSerialesVenta(Asi)
                If dtSeriales.Rows.Count > 0 Then
                    GrabaAnmatOk = AnmatHelper.SendMedicamentosEgreso(dtSeriales, ComproConHelper.NroComMostrar.Replace(eTextoGenerico.Guion, eTextoGenerico.VACIO), ComproConHelper.NroCtaCteTit)
                    FinPaso()
                    ' A result starting with Error1 is shown as an error. Any other non-empty
                    ' result is stored as an id in the header's TEXTO1_ and saved. An empty result
                    ' shows nothing.
                    If GrabaAnmatOk.StartsWith(eTextoGenerico.Error1) Then
                        FrmBase.MsgBox(eTexto.Error_en_el_envio_al_AMBL & GrabaAnmatOk, MsgBoxStyle.Critical, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                    ElseIf Not String.IsNullOrEmpty(GrabaAnmatOk) Then
                        FrmBase.MsgBox(eTexto.Anmat_Ok, MsgBoxStyle.Information, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
                        ComproConHelper.Cab.TEXTO1_ = eTexto.Msg_ID_Anmat & GrabaAnmatOk
                        ComproConHelper.Cab.Modificar()
                    End If
                End If
            End If


        Catch ex As Exception
            ' Any exception in the chain is shown with the code. Steps already completed,
            ' including a saved voucher, are not undone.
            FrmBase.MsgBox(eTexto.Msg_Error_Grabar_Comprobante & codi & eTextoGenerico.Guion & ex.Message, MsgBoxStyle.Critical, Titulo, eTextoGenerico.NO, eTextoGenerico.SI, 0, False)
        End Try
    End Sub

#End Region

End Class
