' Handles clicks on the form's options bar and picks the action by the clicked item's name.
' Confirmed options either start background work on BW1 or change the state of the current order
' header through ComproStockHelper and then reload with ActualizarInformacionAsync. Other options
' toggle edit modes behind a permission check, move the order's time, open a control dialog over
' the detail rows, open another form or reprint. Every branch works on the shared idCabecera, and
' most check BW1.IsBusy first. AlternarEnvios is called before work is handed off, and called
' again with another argument when that work does not start.
Imports System.Data.SqlClient
Imports BaseForms
Imports Comunes
Imports MainMelvaZa.Comunes
Imports FirebirdSql.Data.FirebirdClient


Partial Public Class FrmPrepara1
    Inherits FrmBase


    ''' <summary>
    ''' Async Sub event handler. The only awaited call is ActualizarInformacionAsync, so each reload
    ''' runs after the synchronous helper calls before it have returned.
    ''' </summary>
    Protected Friend Async Sub BTOpciones_HizoClick(ByVal d As DataItem) Handles BTOpciones.HizoClick

        ' Takes the value of FP.Filtros into diccionarioFP on every click, before any branch runs.
        diccionarioFP = FP.Filtros

        Select Case d.Nombre

            Case eo.꾐꽲()

                If MsgBox(eo.꿋꽺(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes Then
                    ' RunWorkerAsync throws if the worker is still running. The IsBusy guard
                    ' avoids that, so a Yes answer given while work is running does nothing.
                    If Not BW1.IsBusy Then
                        AlternarEnvios(eo.꾐꾜())
                        BW1.RunWorkerAsync(eo.꾐꿝())
                    End If
                End If

            ' Acá Empieza Lo de BotonesAccionEstado
            Case eo.꽭꾖()

                ' Both edit toggles below check the same permission key. Without the permission,
                ' only SinPermiso runs.
                If Not Ent.UH.TienePermiso(eo.꿄꽥()) Then
                    SinPermiso(eo.꿄꿎())
                Else
                    AlternarEdicionManual(eo.꿄꿌())
                End If

            Case eo.꾐꽳()

                If Not Ent.UH.TienePermiso(eo.꿄꽥()) Then
                    SinPermiso(eo.꿄꿎())
                Else
                    AlternarEdicionSeriales(eo.꾢꿏())
                End If

            Case eo.꾐꾊()
                If MsgBox(eo.꿋꾝(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes Then
                    If Not BW1.IsBusy Then
                        ' When ConValidacion is 1, the deposit and price check runs before the
                        ' state change, so the change is only reached once that call returns.
                        If ConValidacion = 1 Then ComproStockHelper.ValidarDepYPrecioPedido(idCabecera, nDep1)
                        ComproStockHelper.CambiaEstado(idCabecera, EstadoYaPreparado, False)
                        Await ActualizarInformacionAsync()
                    End If
                End If

            Case eo.꾐꾒()
                If MsgBox(eo.꿋꾍(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes Then
                    If Not BW1.IsBusy Then
                        If ConValidacion = 1 Then ComproStockHelper.ValidarDepYPrecioPedido(idCabecera, nDep1)
                        ComproStockHelper.CambiaEstado(idCabecera, EstadoYaControlado, False)
                        Await ActualizarInformacionAsync()
                    End If
                End If

            Case eo.꾐꽻()
                If MsgBox(eo.꿋꽯(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes Then
                    If Not BW1.IsBusy Then
                        ' This state change has no ConValidacion check, unlike the two states
                        ' above.
                        ComproStockHelper.CambiaEstado(idCabecera, EstadoYaFacturado, False)
                        Await ActualizarInformacionAsync()
                    End If
                End If

            Case eo.꽭꽶()
                If MsgBox(eo.꿋꽩(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes Then
                    If Not BW1.IsBusy Then
                        ' Moves back one step: an order in preparation returns to confirmed, with
                        ' the flag set to True. A prepared or controlled order returns to in
                        ' preparation. Any other state changes nothing, but the reload still runs.
                        If EstadoLinea = EstadoEnPreparacion Then ComproStockHelper.CambiaEstado(idCabecera, EstadoPedidoConfirmado, True)
                        If EstadoLinea = EstadoYaPreparado OrElse EstadoLinea = EstadoYaControlado Then ComproStockHelper.CambiaEstado(idCabecera, EstadoEnPreparacion, False)
                        Await ActualizarInformacionAsync()
                    End If
                End If

            Case eo.꾐꾔()
                ' AndAlso short-circuits, so the confirmation only appears when the state matches.
                ' A confirmed order goes to history as cancelled, and a cancelled one is recovered
                ' as confirmed.
                If EstadoLinea = EstadoPedidoConfirmado AndAlso MsgBox(eo.꿋꽧(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes AndAlso Not BW1.IsBusy Then
                    ComproStockHelper.PasaAHistorico(idCabecera, EstadoCancelado)
                End If
                If EstadoLinea = EstadoCancelado AndAlso MsgBox(eo.꿋꽥(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes AndAlso Not BW1.IsBusy Then
                    ComproStockHelper.RecuperaHistorico(idCabecera, EstadoPedidoConfirmado)
                End If
                ' The reload runs even when no prompt was shown or the answer was No.
                Await ActualizarInformacionAsync()

            ' Acá Empieza Lo de BotonesAccionComprobantes
            Case eo.꾐꿏()
                AbrirComproParaModificar()

            Case eo.꾀꾂()
                Dim tm As TimeSpan
                Dim dtm, hntoriginal As DateTime
                ' Takes the time of day from one column and adds it to the date from another. With
                ' a midnight date and 14:20 in the time column, this gives 14:20 that day, and
                ' then 14:15 after the shift.
                hntoriginal = NNDateTime(DGPedidos.FilaSeleccionada(eo.꾐꽥()))
                dtm = NNDateTime(DGPedidos.FilaSeleccionada(eo.꿏꿆()))
                tm = hntoriginal.TimeOfDay
                hntoriginal = dtm.Add(tm)
                hntoriginal = hntoriginal.AddMinutes(-5)
                ComproStockHelper.ModificarHora(idCabecera, hntoriginal)
                Await ActualizarInformacionAsync()

            Case eo.꾀꾦()
                Dim tm As TimeSpan
                Dim dtm, hntoriginal As DateTime
                hntoriginal = NNDateTime(DGPedidos.FilaSeleccionada(eo.꾐꽥()))
                dtm = NNDateTime(DGPedidos.FilaSeleccionada(eo.꿏꿆()))
                tm = hntoriginal.TimeOfDay
                hntoriginal = dtm.Add(tm)
                ' Same combination as the branch above, moved 30 minutes earlier.
                hntoriginal = hntoriginal.AddMinutes(-30)
                ComproStockHelper.ModificarHora(idCabecera, hntoriginal)
                Await ActualizarInformacionAsync()

            Case eo.꾀꾭()
                Dim tm As TimeSpan
                Dim dtm, hntoriginal As DateTime
                hntoriginal = NNDateTime(DGPedidos.FilaSeleccionada(eo.꾐꽥()))
                dtm = NNDateTime(DGPedidos.FilaSeleccionada(eo.꿏꿆()))
                tm = hntoriginal.TimeOfDay
                hntoriginal = dtm.Add(tm)
                ' AddMinutes carries over into the date, so 23:58 plus 5 becomes 00:03 on the next
                ' day.
                hntoriginal = hntoriginal.AddMinutes(5)
                ComproStockHelper.ModificarHora(idCabecera, hntoriginal)
                Await ActualizarInformacionAsync()

            Case eo.꾀꾣()
                Dim tm As TimeSpan
                Dim dtm, hntoriginal As DateTime
                hntoriginal = NNDateTime(DGPedidos.FilaSeleccionada(eo.꾐꽥()))
                dtm = NNDateTime(DGPedidos.FilaSeleccionada(eo.꿏꿆()))
                tm = hntoriginal.TimeOfDay
                hntoriginal = dtm.Add(tm)
                ' Same combination, moved 30 minutes later.
                hntoriginal = hntoriginal.AddMinutes(30)
                ComproStockHelper.ModificarHora(idCabecera, hntoriginal)
                Await ActualizarInformacionAsync()

            ' These two options toggle serial editing without the permission check used in the
            ' earlier branch.
            Case eo.꾐꾹()
                AlternarEdicionSeriales(eo.꾢꿏())

            Case eo.꾐꿃()
                AlternarEdicionSeriales(eo.꾢꿏())

            Case eo.꾐꽫()

                ' Unified control is used only when UnificaBultos and Modo are both 1 and more
                ' than one row is selected.
                If UnificaBultos = 1 AndAlso Modo = 1 AndAlso DGPedidos.FilasSeleccionadas IsNot Nothing AndAlso DGPedidos.FilasSeleccionadas.Count > 1 Then
                    ControlarUnificado()
                ElseIf ComproStockHelper.StockHelper.DetPed IsNot Nothing AndAlso ComproStockHelper.StockHelper.DetPed.Rows.Count > 0 Then
                    Dim dtDetallePedidos = ComproStockHelper.StockHelper.DetPed.Copy
                    ' Works on a copy. If no detail row has a value above zero in that column, an
                    ' information message is shown and the method returns.
                    If (From x In dtDetallePedidos Where NNDecimal(x(eo.꿄꾆())) > 0).Count = 0 Then
                        MsgBox(eo.꾐꽽(), MsgBoxStyle.Information, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                        Exit Sub
                    End If
                    Dim DetProcesados As DataTable = Nothing
                    Dim FormularioControl As FrmPreparaControl = Nothing
                    Try
                        ' Keeps the rows whose column value is not 4. The empty check matters
                        ' because CopyToDataTable throws on an empty sequence.
                        Dim filasAControlar = (From r In ComproStockHelper.StockHelper.DetPed Where Not NNInt32(r(eo.꽳꾸())) = 4).ToList()
                        If filasAControlar.Count = 0 Then
                            MsgBox(eo.꾐꽽(), MsgBoxStyle.Information, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                            ' Because this exit is inside Try, the Finally block below still runs.
                            Exit Sub
                        End If
                        DetProcesados = filasAControlar.CopyToDataTable

                        ' Called before the dialog opens. On Cancel, or when the worker is busy,
                        ' the other AlternarEnvios argument is used.
                        AlternarEnvios(eo.꾐꾜())

                        ' The dialog receives only the filtered rows, the account taken from the
                        ' selected grid row, the port and weight settings, the description text
                        ' and the order text.
                        FormularioControl = New FrmPreparaControl With {
                        .dtDetallePedidos = DetProcesados,
                        .CtaCte = DGPedidos.FilaSeleccionada(eo.꾊꿁()).ToString,
                        .Puerto = Puerto,
                        .Divide = Divide,
                        .EditarPeso = EditarPeso,
                        .Observaciones = TxtDescripcion.Text,
                        .TextoPedido = TextoPedido
                    }

                        ' OK hands off to the worker with this branch's own argument. If the
                        ' worker is busy, the state is restored and a warning is shown instead.
                        If FormularioControl.ShowDialog() = DialogResult.OK Then
                            If BW1.IsBusy Then
                                AlternarEnvios(eo.꽭꾤())
                                MsgBox(eo.꾐꿉(), MsgBoxStyle.Exclamation, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                            Else
                                BW1.RunWorkerAsync(eo.꾐꾣())
                            End If
                        Else
                            AlternarEnvios(eo.꽭꾤())
                        End If
                    Finally
                        ' Disposes the dialog and both tables on every exit path from the Try
                        ' block.
                        If FormularioControl IsNot Nothing Then
                            FormularioControl.Dispose()
                            FormularioControl = Nothing
                        End If
                        If DetProcesados IsNot Nothing Then
                            DetProcesados.Clear()
                            DetProcesados.Dispose()
                            DetProcesados = Nothing
                        End If
                        If dtDetallePedidos IsNot Nothing Then
                            dtDetallePedidos.Clear()
                            dtDetallePedidos.Dispose()
                            dtDetallePedidos = Nothing
                        End If
                    End Try
                End If

            Case eo.꾀꽥()
                ' Same confirm, busy check and hand-off pattern as the first option, with a
                ' different worker argument.
                If MsgBox(eo.꿋꿎(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes Then
                    If Not BW1.IsBusy Then
                        AlternarEnvios(eo.꾐꾜())
                        BW1.RunWorkerAsync(eo.꾐꿗())
                    End If
                End If

            Case eo.꾀꾅()
                If MsgBox(eo.꿋꾅(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False) = MsgBoxResult.Yes Then
                    If Not BW1.IsBusy Then
                        AlternarEnvios(eo.꾐꾜())
                        ' Same pattern again, with its own worker argument.
                        BW1.RunWorkerAsync(eo.꾐꿌())
                    End If
                End If

            Case eo.꾀꾱(), eo.꾀꿙(), eo.꾀꾗(), eo.꾀꽱(), eo.꾀꽺(), eo.꾀꾝(), eo.꾀꾍(), eo.꾀꽯(), eo.꾀꽩()
                ' All nine options share this path. The button's Tag supplies the code that
                ' decides which use case is looked up.
                auxCom.Codigo = d.Control.Tag.ToString
                ' IIf evaluates both branches and returns Object, which is why ToString is called.
                ' EsContable picks which of the two names is used.
                Dim ds As String = Sis.GetUseCase(IIf(auxCom.EsContable, eo.꾐꾆(), eo.꾐꿔()).ToString, eo.꽭꿇(), eo.꽭꿇(), False, eo.꽲꾫() & auxCom.Codigo)
                ' Opens the use case form with a string built from CCte and idCabecera.
                FrmMainSabio.frmMain_.AbreForm(ds, eo.꾐꾲() & CCte.ToString & eo.꾐꾟() & idCabecera.ToString, False, eo.꽭꿇())

            Case eo.꾀꾏()
                ' Reprints with False as its only argument.
                ReImprimir(False)

            End Select

    End Sub

End Class
