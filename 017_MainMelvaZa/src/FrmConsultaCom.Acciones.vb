' Handles the button bars of a voucher query form and runs its long jobs on the background worker
' BW1. BTOpciones_HizoClick dispatches on the clicked item's name. Most actions first check that
' the grid has a selected row. "Ajusta a Cero" and the two order-processing items instead start
' BW1 with a string that names the job. RunAsyncProcess runs that job off the UI thread and leaves
' its results in form fields such as tot_registros, dtComprobantes, OkAjuLiq, errAjuLiq and
' textoRespuestaAPI. EndAsyncProcess then selects on CurrentAsyncProcess with the same job names
' and reads those fields to refresh the grid, show messages, save API responses or chain a second
' job.
Imports BaseForms
Imports BE_Ventas
Imports SylaVel
Imports Comunes.FuncionesComunes

Partial Public Class FrmConsultaCom
    Inherits BaseForms.FrmBase

    'Partial Class para incluir el evento de saberse cuando la botonera recibe un clic
    Private Sub BTOpciones_HizoClick(ByVal d As DataItem) Handles BTOpciones.HizoClick

        ' The wait cursor is reset after the Try block, and the Catch does not rethrow, so an
        ' exception in any action still reaches the reset.
        Cursor.Current = Cursors.WaitCursor

        Try

            Dim txt As String

            txt = d.Nombre
            ' Items are matched by their exact display name, so a renamed button item silently
            ' stops doing anything because no Case matches it.
            Select Case txt
                Case "Modificar"

                    ' AndAlso means FilaSeleccionada is only read when the grid has rows; the same
                    ' two-part guard protects every action that works on the current voucher.
                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        ModificarCompro()
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Ver Detalle"

                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        ConsultaDetalle()
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Aplicaciones"

                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        Aplicaciones()
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Asientos"

                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        Asientos()
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Re-Imprimir"

                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        ReImprimir()
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Imprimir"

                    ' Printing needs rows but not a selected row, unlike the other actions, so it
                    ' can work on the whole listing.
                    If DG.Filas.Count > 0 Then
                        Imprimir()
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Anular"

                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        Anular(False)
                    Else
                        FrmBase.MsgBox("Error : No hay Factura seleccionada", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Eliminar"

                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        Eliminar(False)
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Hacer"

                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        HacerOtro("")
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado para hacer Copia", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Hacer (lista)"

                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        ' The clicked control's Tag is passed through; a control without a Tag
                        ' makes ToString throw, which the Catch below reports.
                        HacerOtro(d.Control.Tag.ToString)     'Pasa el nombre del botón que se clickeó
                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado para hacer Copia", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If

                Case "Mas de un Comprobante"

                    ' The Tag holds a voucher code here; the entity is built only to ask whether
                    ' that code is an accounting voucher.
                    Dim compro As New BE_Comprobantes.BEComprobantes(Ent) With {
                        .Codigo = d.Control.Tag.ToString}

                    Dim fullUsecase As String, Titulo As String

                    ' EsContable picks the "CON" or "NOCON" use case, and the voucher code travels
                    ' as a "/COMPRO=" parameter to the form that opens.
                    fullUsecase = Sis.GetUseCase(IIf(compro.EsContable, "CON", "NOCON").ToString, "", "", False, "/COMPRO=" & compro.Codigo)
                    ' With VerPreparados set the title ends in "* (PREPARADOS)"; otherwise it ends
                    ' with the entry number Asi.
                    Titulo = "Sábana de " & CCte.ToString & " " & IIf(VerPreparados, "* (PREPARADOS)", Asi.ToString).ToString

                    FrmMainSabio.frmMain_.AbreForm(fullUsecase, Titulo, False, "")

                Case "CambiaEstado1"
                    ' Each of the three state buttons applies the state number held in its
                    ' matching form field to all selected rows.
                    CambiaEstadoNoCon(Me.CambiaEstado1)
                Case "CambiaEstado2"
                    CambiaEstadoNoCon(Me.CambiaEstado2)
                Case "CambiaEstado3"
                    CambiaEstadoNoCon(Me.CambiaEstado3)

                Case "Adjuntar/Cambiar Liquidación"

                    Dim comproLiquidacion As New BE_Comprobantes.BEComproCon(Ent) With {
                        .Codigo = ComproHelper.Codigo}

                    ' Loads the current voucher's data for entry Asi so the liquidation use case
                    ' and the consigned flag can be read from it.
                    comproLiquidacion.SetearDatos(Asi, "", True)

                    Dim fullUsecase As String = comproLiquidacion.GetUseCaseLiquidacion

                    If comproLiquidacion.EsLiquidacionConsignada Then

                        Dim fullUseCasePuntual As String = "/COMPRO=" & ComproHelper.Codigo

                        ' For consigned liquidations, if there is no liquidation use case or the
                        ' combined NOCON lookup yields nothing, the lookup is retried with only
                        ' the voucher parameter.
                        If fullUsecase = "" OrElse Sis.GetUseCase("NOCON", fullUseCasePuntual, fullUsecase, False, "") = "" Then
                            fullUsecase = Sis.GetUseCase("NOCON", fullUseCasePuntual, "", False, "")
                        End If

                    End If

                    ' An empty use case is treated as lacking permission, and nothing is opened or
                    ' shown.
                    If fullUsecase = "" Then
                        'No tiene permisos
                    Else

                        FrmMainSabio.frmMain_.AbreForm(fullUsecase, "Liquidación " & Asi.ToString, False, "")

                    End If

                Case "Ajusta a Cero"

                    ' ajuCom is shared with the worker thread, so it is not replaced while a job
                    ' is running.
                    If Me.BW1.IsBusy Then Exit Select
                    Me.ajuCom = New BE_Comprobantes.BEComproCon(Ent) With
                               {.Codigo = Me.ComproHelper.Codigo}
                    ajuCom.SetearDatos(Asi, "", True)
                    ajuCom.UseCase = "COM/AJULIQ"
                    If Not Ent.UH.TienePermiso(ajuCom.UseCase) Then
                        FrmBase.SinPermiso("")
                    Else
                        ' The zero adjustment requires the voucher to carry a C.A.E. number;
                        ' without one only a message is shown.
                        If Me.ajuCom.Cab.NROCAE_.Trim() = "" Then
                            FrmBase.MsgBox("Este Comprobante no tiene C.A.E.", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                        Else
                            If Not Me.BW1.IsBusy Then
                                ' The argument is the job name that RunAsyncProcess and
                                ' EndAsyncProcess select on.
                                BW1.RunWorkerAsync("Ajusta a Cero")                     'En esta constante se guarda el tipo de ejecución
                            End If
                        End If
                    End If

                Case "Procesar Pedido"

                    'Verifica que no se esté procesando otra impresión
                    If Not Me.BW1.IsBusy Then

                        ' MP_PDVTA holds the API response saved after an earlier send, so a
                        ' non-empty value means the voucher was already sent. The confirmation
                        ' defaults to No.
                        If NNString(Me.DG.FilaSeleccionada("MP_PDVTA")).Trim <> "" Then
                            If FrmBase.MsgBox("El comprobante Seleccionado ya ha sido ingresado a Tutto" & vbNewLine & "Reingresarlo podria generar una duplicidad. ¿Esta seguro que desea reingresarlo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Confirme Re-Ingresar comprobante a Tutto", "Consulta imposible", "", 0, False) <> MsgBoxResult.Yes Then Exit Sub
                        End If

                        ' Filters, grid and buttons stay disabled while the worker uses the
                        ' selected voucher; EndAsyncProcess re-enables them for "Pedido" and
                        ' "Tutto".
                        Me.FP.Enabled = False
                        Me.DG.Enabled = False
                        Me.BTOpciones.Enabled = False
                        BW1.RunWorkerAsync("Pedido") 'En esta constante se guarda el tipo de ejecución
                    End If

                Case "Procesar Pedido (reenvío)"

                    'Verifica que no se esté procesando otra impresión
                    If Not Me.BW1.IsBusy Then

                        If NNString(Me.DG.FilaSeleccionada("MP_PDVTA")).Trim <> "" Then
                            If FrmBase.MsgBox("El comprobante Seleccionado ya ha sido ingresado a Tutto" & vbNewLine & "Reingresarlo podria generar una duplicidad. ¿Esta seguro que desea reingresarlo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Confirme Re-Ingresar comprobante a Tutto", "Consulta imposible", "", 0, False) <> MsgBoxResult.Yes Then Exit Sub
                        End If

                        Me.FP.Enabled = False
                        Me.DG.Enabled = False
                        Me.BTOpciones.Enabled = False
                        ' Same flow as "Procesar Pedido", but the "Tutto" job calls
                        ' DoProcesarTutto instead of DoProcesarPedido.
                        BW1.RunWorkerAsync("Tutto")
                    End If
                Case "Desaplicar"
                    If DG.Filas.Count > 0 AndAlso Not DG.FilaSeleccionada Is Nothing Then
                        Desaplicar()

                    Else
                        FrmBase.MsgBox("Error : No hay Comprobante seleccionado", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    End If
            End Select

        Catch ex As Exception
            ' Re-enables the controls in case the exception came after they were disabled for a
            ' worker job.
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
            Me.FP.Enabled = True
            Me.DG.Enabled = True
            Me.BTOpciones.Enabled = True
        End Try

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Works in two passes. First, every selected row is checked for permission, and the whole
    ''' change is abandoned on the first row that fails, so permissions never leave a partial
    ''' update. Second, the state is applied to each eligible row and the list is queried again.
    ''' </summary>
    Private Sub CambiaEstadoNoCon(ByVal NroEst As Short)

        If DG.TablaFilasSeleccionadas.Rows.Count > 0 Then
            For Each fila As DataRow In DG.TablaFilasSeleccionadas.Rows
                If Not TienePermisoCambiarEstado(NNString(fila("TIPO_"))) Then
                    ' The message includes Ent.UH.LastUCPermisos, read right after the failing
                    ' permission check.
                    FrmBase.SinPermiso("CAMBIO DE ESTADO PARA EL TIPO " + Ent.UH.LastUCPermisos + " DE COMPROBANTE")
                    Exit Sub
                End If
            Next
            ' A single MOVNOCONTABLES instance is reused; each row points it at a new NUMINT_ and
            ' reloads it through Validar before changing it.
            Dim mn = New MOVNOCONTABLES(Ent)
            Dim numint As Integer = 0
            For Each fila As DataRow In DG.TablaFilasSeleccionadas.Rows
                ' Rows whose IMP_ is non-zero are skipped unless CambiaEstadoNoConSinControl is 1,
                ' which lifts that restriction.
                If Me.CambiaEstadoNoConSinControl = 1 OrElse NNInt32(fila("IMP_")) = 0 Then
                    numint = NNInt32(fila("NUMINT"))
                    mn.NUMINT_ = numint
                    If mn.Validar Then
                        ' The log is written only if Modificar succeeds and the state really
                        ' changed. For example, setting state 2 on a row already in state 2 saves
                        ' the record but logs nothing.
                        Dim oldEstado As Short = mn.ESTADO_
                        mn.ESTADO_ = NroEst
                        If mn.Modificar AndAlso oldEstado <> NroEst Then GrabarLogCambioEstado(NNString(fila("TIPO_")), NNString(fila("RESFIS")), numint, oldEstado, NroEst)
                    End If
                End If
            Next
            Consultar()
        Else
            FrmBase.MsgBox("Error : No hay items seleccionados", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
        End If
    End Sub

    ''' <summary>
    ''' Either the general "COM/CAMESTADO" permission or a per-type one is enough; for a voucher
    ''' type "FAC" the second check is "COM/FAC".
    ''' </summary>
    Private Function TienePermisoCambiarEstado(ByVal CodigoComprobante As String) As Boolean
        Return (Ent.UH.TienePermiso("COM/CAMESTADO") OrElse Ent.UH.TienePermiso("COM/" & CodigoComprobante))
    End Function

    Private Sub GrabarLogCambioEstado(ByVal CodigoComprobante As String, ByVal NumeroComprobante As String, ByVal NumeroInterno As Integer, ByVal EstadoAnterior As Short, ByVal EstadoNuevo As Short)

        ' Produces text such as "CAMBIO DE ESTADO DEL COMPROBANTE FAC 0001 DE 1 A 3", tied to the
        ' internal number and voucher type.
        Ent.GrabarLog("COM/CAMESTADO", "CAMBIO DE ESTADO DEL COMPROBANTE " & CodigoComprobante & " " & NumeroComprobante & " DE " & EstadoAnterior.ToString & " A " & EstadoNuevo.ToString, NumeroInterno, CodigoComprobante)

    End Sub

    'Partial Class para incluir el evento de saberse cuando la botonera recibe un clic
    Private Sub BTSalir_HizoClick(ByVal d As DataItem) Handles BTSalir.HizoClick

        Try

            Dim txt As String

            txt = d.Nombre

            Select Case txt
                Case "Salir"

                    Me.Close()

            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Each job only stores results in form fields, and EndAsyncProcess
    ''' turns those results into screen changes on completion.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ' Gives Ent the worker and its event args before any job runs, then posts an initial
        ' progress message.
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "Procesando, por favor espere unos minutos ...")

        Dim codigo_ejecucion As String 'Constante que define cuál de los procedimiento ejecuutará

        codigo_ejecucion = e.Argument.ToString

        Select Case codigo_ejecucion

            Case "Consultar"

                PaginaActual = 1

                ' Called with the count flag, the query returns the total row count in its first
                ' cell. Registros is the page size: 250 rows at 100 per page gives Ceiling(2.5) =
                ' 3 pages.
                tot_registros = NNInt32(ComproHelper.ConsultarComprobantesPaginados(DiccionarioFP, 0, True, 0, 100, 0).Rows.Item(0).Item(0))
                tot_paginas = NNInt32(Math.Ceiling(tot_registros / Registros))
                ' An empty result gives 0 pages, which is raised to 1 so paging always has a
                ' current page.
                If tot_paginas = 0 Then
                    tot_paginas = 1
                End If

            Case "Visualizar"

                ' A Friar order number takes precedence; the Tutto one is used only when
                ' ConPedidoFriar is not positive.
                Dim PedidoOTutto As Long = If(ConPedidoFriar > 0, ConPedidoFriar, ConPedidoTutto)

                If ConPaginado Then
                    ' Paged mode fetches page PaginaActual of size Registros; the other branch
                    ' passes page 0 and size 100.
                    dtComprobantes = ComproHelper.ConsultarComprobantesPaginados(DiccionarioFP, 0, False, PaginaActual, Registros, PedidoOTutto)
                Else
                    dtComprobantes = ComproHelper.ConsultarComprobantesPaginados(DiccionarioFP, 0, False, 0, 100, PedidoOTutto)
                End If

            Case "Ajusta a Cero"
                ' The new Cae helper and the voucher are linked both ways before validation, and
                ' EndAsyncProcess later reads the PDF from that helper.
                Dim cae As New BE_Comprobantes.Cae(Ent)
                Me.ajuCom.CAEHelper = cae
                cae.CCon = Me.ajuCom
                OkAjuLiq = ajuCom.ValidoAjusteACero(errAjuLiq)

            Case "Ajusta Liquidacion"
                errAjuLiq = ajuCom.AjustarLiquidacionACero()

            Case "Pedido"
                ' The response text is cleared first so an earlier answer is never shown for this
                ' run.
                textoRespuestaAPI = ""
                DoProcesarPedido()
                ' Polls Procesando once a second so the worker stays busy until the send finishes,
                ' and EndAsyncProcess therefore sees the final response text.
                Do While Procesando
                    Threading.Thread.Sleep(1000)
                Loop
            Case "Tutto"
                textoRespuestaAPI = ""
                DoProcesarTutto()
                Do While Procesando
                    Threading.Thread.Sleep(1000)
                Loop
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the worker finishes and handles the UI side of whichever job CurrentAsyncProcess
    ''' names.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)

        Cursor.Current = Cursors.Default

        Select Case Me.CurrentAsyncProcess

            Case "Consultar"
                ' After the count job, Consultar runs to continue loading the listing.
                Consultar()

            Case "Visualizar"

                Me.DG.DSource = dtComprobantes
                Me.DG.SetearGrilla()
                PersonalizarGrilla()

            Case "Ajusta a Cero"
                ' The settlement adjustment is chained as a second worker job only when validation
                ' passed and the user answers Yes, which is not the default answer. Any other
                ' outcome shows the cancellation note with errAjuLiq.
                If OkAjuLiq AndAlso FrmBase.MsgBox("Desea intentarlo nuevamente, le indicamos que Si el problema es por Saldo de Cta.Cte. 'Detallado en Ventas' o por Impuestos 'Perc. Ing. brutos ARBA', debera corregirlo BAJANDO desde Tesoreria el Asiento generado en la carga de la Liquidación antes de reintentarlo." & vbNewLine & "Antes Hubo un problema con la Liquidación :" & vbNewLine & errAjuLiq, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Confirme Re-Ingresar comprobante a Tutto", "Consulta imposible", "", 0, False) = MsgBoxResult.Yes Then
                    If Not Me.BW1.IsBusy Then
                        'En esta constante se guarda el tipo de ejecución
                        BW1.RunWorkerAsync("Ajusta Liquidacion")
                    End If
                Else
                    FrmBase.MsgBox("Carga del Pago Cancelada, Para ajustar deberá ir a TESORERIA y bajar el Último Asiento de Cuenta Corrente de Deudas VTAS y AFIP, y luego reiniciar Esta Rutina." & vbNewLine & "El Error generador del Cancelamiento que se pudo detectar es el siguiente:" & vbNewLine & errAjuLiq, MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                End If


            Case "Ajusta Liquidacion"
                ' Success is recognised only by this exact text; any other text in errAjuLiq is
                ' shown as a rejection.
                If errAjuLiq = "Comprobante ajustado con Éxito" Then
                    FrmBase.MsgBox("Comprobante ajustado Correctamente", MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                    Consultar()
                    If Me.ajuCom.CAEHelper IsNot Nothing Then
                        If Me.ajuCom.CAEHelper.LastPDF IsNot Nothing Then
                            ' The PDF is written to MYDOCS_PATH under the saved voucher number and
                            ' then opened with the program the system associates with .PDF files.
                            System.IO.File.WriteAllBytes(MYDOCS_PATH & Me.ajuCom.NroComGraba & ".PDF", Me.ajuCom.CAEHelper.LastPDF)
                            System.Diagnostics.Process.Start(MYDOCS_PATH & Me.ajuCom.NroComGraba & ".PDF")
                        End If
                    End If
                Else
                    FrmBase.MsgBox("Pago Rechazado Con el Siguiente Error : " & vbNewLine & errAjuLiq, MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)
                End If

            Case "Pedido", "Tutto"

                Me.FP.Enabled = True
                Me.DG.Enabled = True
                Me.BTOpciones.Enabled = True

                ' Shows whatever the API returned, including an empty text if no response was set.
                FrmBase.MsgBox(textoRespuestaAPI, MsgBoxStyle.Information, "Sábana de Comprobante", "Consulta imposible", "", 0, False)

                ' Storing the response in the row is what makes the next send of this voucher
                ' trigger the duplicate warning.
                Me.DG.FilaSeleccionada("MP_PDVTA") = textoRespuestaAPI

                ' The response is saved in TEXTO1_ of the movement for entry Asi. Non-accounting
                ' vouchers look it up by NUMINT_ and accounting ones by ASIENT_, and the save only
                ' happens when Validar finds the record.
                If ComproHelper.EsNOContable Then

                    Dim MN As New MOVNOCONTABLES(Ent)

                    MN.NUMINT_ = Asi

                    'Para recuperar el movimiento del detalle y que se esté actualizando ok debe actualizarse con el ASIENT_ 
                    'CUANDO LA CONSULTA SE HACE CON CCON.SETEARDATOS Y NO CON EL SP GENERICO
                    If MN.Validar Then
                        MN.TEXTO1_ = textoRespuestaAPI
                        MN.Modificar()
                    End If

                Else

                    Dim MC As New MOVCONTABLES(Ent)
                    MC.ASIENT_ = Asi

                    If MC.Validar Then
                        MC.TEXTO1_ = textoRespuestaAPI
                        MC.Modificar()
                    End If

                End If

        End Select


    End Sub

End Class
