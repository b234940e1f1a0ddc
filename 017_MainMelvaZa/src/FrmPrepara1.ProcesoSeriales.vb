' Part of the order-preparation form: it checks the serial numbers typed into the serials grid
' against stock, and it runs the form's background steps. ValidarSerial is called with a grid row
' and its bound DataRow. It uses the form's shared state CodArt, SerialAnterior and dtSeriales,
' and it calls LimpiarFila when it rejects an entry. RunAsyncProcess runs on a BackgroundWorker
' and picks its step from the string in e.Argument. Its steps pass data through form fields
' (dtMovNoCon, dtSeriales, resultado, result, controlGrabado), and the caller reads those fields
' once the worker finishes.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports BE_Comprobantes
Imports SylaVel.Entorno
Imports BaseForms.Excepciones
Imports Telerik.WinControls.UI
Imports BE_Stock
Imports BE_Stock.BE_ROWA
Imports Comunes.MyLogger
Imports Comunes.FuncionesComunes


Partial Public Class FrmPrepara1
    Inherits BaseForms.FrmBase


#Region "Propiedades"

    'Datos que vienen desde FrmPreparaCom (FRM PADRE)

#End Region


#Region "Constructores"


#End Region

#Region "Controles"

#End Region

#Region "Variables"

#End Region

#Region "Funciones y Procedimientos Privados"

#Region "Seriales"

#End Region

#End Region

#Region "Metodos Privados"


    ''' <summary>
    ''' Validates one serial cell. On success it fills drSerial's "serial" and "Deposito" columns
    ''' and tabs forward. On rejection it shows a message, puts SerialAnterior back in the cell and
    ''' may clear the row. Errors go to ProcesarExcepciones and are not rethrown.
    ''' </summary>
    Private Overloads Sub ValidarSerial(row As DataGridViewRow, Campo As String, drSerial As DataRow)
        Dim info = ""
        Dim txtSerial = ""
        Dim StockSeriales As DataTable = Nothing

        Try
            ' The serial is normalized by the helper and written back before any checks, so the
            ' grid shows the same text that is looked up.
            row.Cells(Campo).Value = ComproStockHelper.StockHelper.PrepararSerial(NNString(row.Cells(Campo).Value))

            txtSerial = NNString(row.Cells(Campo).Value)

            ' An empty serial, or one equal to SerialAnterior, skips every lookup and message.
            ' Only the empty case is handled further down.
            If Not txtSerial.Equals(String.Empty) And Not txtSerial.Equals(SerialAnterior) Then
                ' Forces a collection when the managed heap passes the threshold, because this
                ' runs once per typed serial.
                If GC.GetTotalMemory(False) > 400634880 Then 'Si supera los 384MB
                    GC.Collect() 'obliga al GC a liberar la memoria.
                    GC.WaitForPendingFinalizers()
                End If

                ' The result is expected to be a single row with "existe", "serial" and "usastock"
                ' columns. Any other row count is treated as a serial that may belong to other
                ' articles.
                StockSeriales = ComproStockHelper.StockHelper.ConsultarStockSerialArticulo(CodArt, txtSerial, 0, 0)
                'Primero consulto si el serial existe.
                If StockSeriales.Rows.Count = 1 Then
                    ' existe = 1 means the serial was found for CodArt. Otherwise usastock decides
                    ' whether stock balances are shown or only a generic invalid-serial message.
                    If NNInt32(StockSeriales.Rows(0)("existe")) = 1 Then

                        ' A serial already present elsewhere in the grid is rejected. END moves
                        ' the caret to the end of the restored text.
                        If ControlarDuplicado(txtSerial) Then
                            MsgBox("Serial ya Ingresado", MsgBoxStyle.Exclamation, Application.ProductName)
                            row.Cells(Campo).Value = SerialAnterior
                            LimpiarFila(row)
                            SendKeys.Send("{END}")

                        Else
                            'Cargo el Serial en la Fila
                            drSerial("serial") = StockSeriales.Rows(0)("serial")
                            ' The depot name is looked up by the numeric serial id just stored,
                            ' not by the typed text.
                            drSerial("Deposito") = ComproStockHelper.StockHelper.ObtenerNombreDepositoSerial(NNInt32(drSerial("serial")))
                            SendKeys.Send("{TAB}")
                        End If
                    Else
                        'Si el serial no existe, controlo si el depósito tiene stock negativo.
                        If NNInt32(StockSeriales.Rows(0)("usastock")) = 1 Then
                            ' The id is read before the table is released, because the same
                            ' variable is then reused for the balance query.
                            Dim idSerialIngresado As Integer = NNInt32(StockSeriales.Rows(0)("serial"))
                            If Not StockSeriales Is Nothing Then
                                StockSeriales.Dispose()
                                StockSeriales = Nothing
                            End If

                            ' Each returned row describes one depot and location holding this
                            ' serial, with its existence.
                            StockSeriales = ComproStockHelper.StockHelper.ConsultarSaldoSerialArticulo(CodArt, idSerialIngresado)

                            'Controlo el saldo del serial ingresado y buscado.
                            'Teniendo encuenta si es la tabla de ARTSERIAL o DET_MOV_ARTICULOS
                            For Each row2 As DataRow In StockSeriales.Rows
                                ' Rows are appended one after another with no separator, for
                                ' example "Central Ubic: A1 Existencia: 0".
                                info = info & NNString(row2("DEP_DESCRIPCION")) & " Ubic: " & NNString(row2("UBIC_DESC")) & " Existencia: " & NNString(row2("existencia"))
                            Next

                            MsgBox("Serial Inexistente o sin Stock " & vbCrLf & info, MsgBoxStyle.Exclamation, Application.ProductName)
                        Else
                            MsgBox("Ingrese un Serial Válido", MsgBoxStyle.Exclamation, Application.ProductName)
                        End If

                        ' This restore runs for both the no-stock and the invalid cases. If
                        ' LimpiarFila's clearing applies, it then blanks this cell too.
                        row.Cells(Campo).Value = SerialAnterior
                        LimpiarFila(row)
                    End If
                Else
                    'Si el Serial pertenece a Varios Articulos.
                    If StockSeriales IsNot Nothing Then
                        StockSeriales.Dispose()
                        StockSeriales = Nothing
                    End If
                    ' Zero rows means the serial is unknown to every article. Otherwise the listed
                    ' articles own it.
                    StockSeriales = ComproStockHelper.StockHelper.ConsultarArticulosPorSerial(txtSerial)
                    If StockSeriales.Rows.Count = 0 Then
                        MsgBox("Serial Inexistente", MsgBoxStyle.Exclamation, Application.ProductName)
                        row.Cells(Campo).Value = SerialAnterior
                    Else
                        ' Each entry is "code - description", and entries are concatenated with no
                        ' separator. In this branch the cell is not restored to SerialAnterior.
                        info = ""
                        For Each row3 As DataRow In StockSeriales.Rows
                            info = info & NNString(row3("ART_CODIGO")) & " - " & NNString(row3("ART_DESCRIPCION"))
                        Next
                        MsgBox("El Serial seleccionado pertenece al Articulo " & CodArt & vbCrLf & "Ingrese uno de los siguientes Seriales :" & vbCrLf & info, MsgBoxStyle.Exclamation, Application.ProductName)
                    End If
                    ' Runs for both outcomes of the multi-article branch.
                    LimpiarFila(row)
                End If
            End If

            ' Clearing the cell resets the bound row's serial id to 0, so a blanked line carries
            ' no stale id.
            If txtSerial.Equals(String.Empty) Then
                drSerial("serial") = 0
            End If

            DGSeriales.Refresh()
        Catch ex As Exception
            ProcesarExcepciones(ex, Nothing)

        Finally
            ' The Finally block releases whichever table the variable holds last, including after
            ' an exception.
            If Not StockSeriales Is Nothing Then
                StockSeriales.Dispose()
                StockSeriales = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Blanks every cell of the row, but only when the parameter read through Ent.PH is set and
    ''' BOOLE1_ is true, and only on serial lines.
    ''' </summary>
    Private Sub LimpiarFila(ByVal row As DataGridViewRow)
        ' Setear is evaluated first; AndAlso makes BOOLE1_ be read only after Setear has returned
        ' true.
        If Ent.PH.Setear("adsdBORRARLINEA") AndAlso Ent.PH.BOOLE1_ Then
            If EsLineaSerial Then
                For Each col As DataGridViewCell In row.Cells
                    col.Value = String.Empty
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Lot quantities are recalculated only for lot-controlled lines without serials, so serial
    ''' lines never trigger CalcularLotes.
    ''' </summary>
    Private Sub DGSeriales_FilaValidada(row As DataGridViewRow, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGSeriales.FilaValidada
        If Not EsLineaSerial AndAlso EsLineaConLote Then
            CalcularLotes()
        End If
    End Sub

    ''' <summary>
    ''' Committing the table removes the deleted row from dtSeriales and marks the remaining rows
    ''' Unchanged.
    ''' </summary>
    Private Sub DGSer_FilaBorrada(ByRef e As DataGridViewRowEventArgs) Handles DGSeriales.FilaBorrada
        dtSeriales.AcceptChanges()
    End Sub


#End Region


#Region "Métodos Protegidos"
    ''' <summary>
    ''' Each worker run does exactly one step, chosen by e.Argument. Ent keeps the worker and event
    ''' args so that other code can report progress or check cancellation.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'Privadas
        Dim bFacturado As Boolean


        ProcesoCancelado = False

        ' Steps whose name starts with "CONSULTAR" (queries) get False as the second argument;
        ' every other step gets True.
        IniciarPaso(e.Argument.ToString, Not e.Argument.ToString.StartsWith("CONSULTAR"))

        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, "Iniciando Proceso")

        Dim Estado As String = String.Empty
        ' Both filter values are optional in diccionarioFP. A missing key gives False and an empty
        ' Estado.
        bFacturado = diccionarioFP.ContainsKey("chkFacturados") AndAlso NNBoolean(diccionarioFP("chkFacturados"))


        If diccionarioFP.ContainsKey("Estados") Then
            Estado = NNString(diccionarioFP("Estados"))
        End If

        Select Case e.Argument.ToString

            Case "CONSULTAR"
                If GC.GetTotalMemory(False) > 524288000 Then 'Si supera los 500MB
                    GC.Collect() 'obliga al GC a liberar la memoria.
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                End If

                ' The current header id is kept in anterior before the order list is reloaded.
                anterior = idCabecera

                Dim Filtro = String.Empty

                ' Modo 0 lists orders that are confirmed or in preparation, plus cancelled ones
                ' when EstadoCancelado is non-zero. Otherwise it lists prepared and controlled
                ' orders, or only invoiced ones when chkFacturados is set. For example, Modo = 1
                ' with chkFacturados True gives "C.COM_ESTADO = " followed by EstadoYaFacturado.
                If Modo = 0 Then
                    If EstadoCancelado <> 0 Then
                        Filtro = String.Format("  C.COM_ESTADO IN ({0}, {1}, {2} ) ", EstadoPedidoConfirmado, EstadoEnPreparacion, EstadoCancelado)
                    Else
                        Filtro = String.Format("  C.COM_ESTADO IN ({0}, {1} ) ", EstadoPedidoConfirmado, EstadoEnPreparacion)
                    End If

                Else
                    If bFacturado Then
                        Filtro = String.Format("  C.COM_ESTADO = {0} ", EstadoYaFacturado)
                    Else
                        Filtro = String.Format("  C.COM_ESTADO IN ({0}, {1} ) ", EstadoYaPreparado, EstadoYaControlado)
                    End If
                End If

                ' The last argument is True only when both ConTransporte and OrdenXTrans equal 1.
                dtMovNoCon = ComproStockHelper.StockHelper.ConsultarPedidos(diccionarioFP, bFacturado, FiltroCom, Estado, Modo, Sucursal, False, Filtro, ConTransporte = 1 AndAlso OrdenXTrans = 1)

            Case "CONSULTARDETALLE"

                ' The detail is stored on the shared helper (DetPed) rather than on the form, so
                ' later steps read it from there.
                ComproStockHelper.StockHelper.DetPed = ComproStockHelper.StockHelper.ConsultarDetallePedidos(idCabecera, String.Empty, nDep1, nDep2, nDep3, False)


            Case "CONSULTARSERIALESVENTA"

                'Destruir Dataset
                If GC.GetTotalMemory(False) > 419430400 Then 'Si supera los 400MB
                    GC.Collect() 'obliga al GC a liberar la memoria.
                    GC.WaitForPendingFinalizers()
                End If

                ' Loads the serial lines of the current header and line (Reglon) as a remito with
                ' normal action. ValidarSerial and the grid later edit this table.
                dtSeriales = ComproStockHelper.StockHelper.ConsultarSerialesArticulo(enuComprobantes.COM_REMITO, COM_ACT_NORMAL, idCabecera, Reglon)

            Case "Grabar"

                Try
                    resultado = String.Empty

                    ' Robot stock adjustments derived from the order's rules are posted before
                    ' positions are updated, with reference "CONTROL". Each robot is handled
                    ' independently.
                    If RowaHelper.HayRobotROWA Then


                        Dim dtReglas = ComproStockHelper.StockHelper.GetReglasXPedido(idCabecera)
                        Dim Lista = RowaHelper.GetListaDeAjusteStockDelPedido(dtReglas)
                        If Lista.Count > 0 Then
                            ComproStockHelper.AjustarStkPosicion(RowaHelper.ComproAJU, RowaHelper.Ubicacion, Lista, RowaHelper.UbicacionCompra, "CONTROL")
                        End If
                    End If

                    If NeoHelper.HayRobotNEO Then
                        Dim dtReglas = ComproStockHelper.StockHelper.GetReglasXPedido(idCabecera)
                        Dim Lista = NeoHelper.GetListaDeAjusteStockDelPedido(dtReglas)

                        If Lista.Count > 0 Then
                            ComproStockHelper.AjustarStkPosicion(NeoHelper.ComproAJU, NeoHelper.Ubicacion, Lista, NeoHelper.UbicacionCompra, "CONTROL")
                        End If
                    End If

                    ' The returned text becomes resultado, and later steps append to it. It is
                    ' checked for the "Hay faltante" marker.
                    resultado = ComproStockHelper.ActualizarPosicionesAPreparar(idCabecera, EstadoEnPreparacion, nDep1, ConPicAlternativo = 1)

                    ' When there is a shortage, each robot gets a shortage adjustment whose
                    ' reference includes the header id, followed by the order itself.
                    If resultado.Contains("Hay faltante") Then

                        If RowaHelper.HayRobotROWA Then

                            Dim Lista = RowaHelper.GetListaDeAjustePorFaltante(idCabecera)
                            If Lista.Count > 0 Then

                                ComproStockHelper.AjustarStkPosicion(RowaHelper.ComproAJU, RowaHelper.Ubicacion, Lista, RowaHelper.UbicacionCompra, "CONTROL" & idCabecera.ToString)
                            End If

                            ' ROWA must connect before sending. NEO is sent to directly, and its
                            ' reply is processed right after a successful send.
                            If RowaHelper.Conectar Then
                                If RowaHelper.EnviarPedido(idCabecera, EstadoEnPreparacion) Then
                                    resultado &= " Se envio mensaje a ROWA."
                                Else
                                    resultado &= " No se puedo enviar el mensaje a ROWA."
                                End If
                            Else
                                resultado &= " No se pudo conectar con ROWA"
                            End If
                        End If

                        If NeoHelper.HayRobotNEO Then
                            Dim Lista = NeoHelper.GetListaDeAjustePorFaltante(idCabecera)
                            If Lista.Count > 0 Then

                                ComproStockHelper.AjustarStkPosicion(NeoHelper.ComproAJU, NeoHelper.Ubicacion, Lista, NeoHelper.UbicacionCompra, "CONTROL" & idCabecera.ToString)
                            End If


                            If NeoHelper.EnviarPedido(idCabecera, EstadoEnPreparacion) Then

                                resultado &= " Se envio mensaje a NEO."
                                NeoHelper.Proceso_Respuesta_NEO(idCabecera)
                                resultado &= " Fin Neo."

                            Else
                                resultado &= " No se pudo enviar el mensaje a NEO"
                            End If

                        End If
                    End If

                    ' The validation text is appended to resultado so the caller sees it along
                    ' with the preparation outcome.
                    If ConValidacion = 1 Then
                        resultado &= ComproStockHelper.ValidarDepYPrecioPedido(idCabecera, nDep1)
                    End If

                Catch ex As Exception
                    ' Exceptions do not leave the worker. They are appended to resultado and
                    ' logged, so the caller must inspect resultado to detect failure.
                    resultado &= "ERROR al actualizar las posiciones. " & ex.Message
                    logger.Error(ex, "¡Error al preparar pedido " & resultado)
                End Try


            Case "ControlarSeriales"
                result = ComproStockHelper.StockHelper.GrabarSerialesVenta(dtSeriales, 0, 0, EsLineaConLote)

            Case "GuardaManual"
                result = ComproStockHelper.GuardaManual()

            Case "ControlarPedidoDirecto"
                ' controlGrabado stays False if any call below throws, which lets the caller tell
                ' whether the control was recorded. Here the validation result is discarded.
                controlGrabado = False

                ComproStockHelper.GrabarEstadoControlado(idCabecera, EstadoYaControlado)
                If ConValidacion = 1 Then
                    IniciarPaso("Validar Depósito y Precio", True)
                    ComproStockHelper.ValidarDepYPrecioPedido(idCabecera, nDep1)
                End If

                controlGrabado = True

            Case "ControlarUnificado"
                controlGrabado = False

                ' Every unified order is marked controlled in turn. A Nothing list records nothing
                ' but still sets controlGrabado to True.
                If ListaPedidosUnificados IsNot Nothing Then
                    For Each pedidoActual In ListaPedidosUnificados
                        ComproStockHelper.StockHelper.ConsultarDetallePedidos(pedidoActual.Id, String.Empty, nDep1, nDep2, nDep3, False)
                        ComproStockHelper.GrabarEstadoControlado(pedidoActual.Id, EstadoYaControlado)
                        If ConValidacion = 1 Then
                            ComproStockHelper.ValidarDepYPrecioPedido(pedidoActual.Id, nDep1)
                        End If
                    Next pedidoActual
                End If


                controlGrabado = True

            Case "AjustarROWA"
                resultado = String.Empty
                DoAjustarRowa()

                ' DoAjustarRowa is expected to set resultado. The worker polls once per second and
                ' stays in this loop until resultado is non-empty; the NEO case below waits the
                ' same way.
                While resultado = String.Empty
                    Threading.Thread.Sleep(1000)
                End While

            Case "AjustarNEO"
                resultado = String.Empty
                DoAjustarNEO()
                While resultado = String.Empty
                    Threading.Thread.Sleep(1000)
                End While
        End Select
    End Sub

#End Region

End Class
