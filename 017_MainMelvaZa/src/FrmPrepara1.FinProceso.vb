' Runs the follow-up work after each background task of the preparation form ends, choosing the
' branch by the name in CurrentAsyncProcess. Grid-loading branches rebuild the columns of the
' orders, detail and serials grids from form-level tables and flags. Action branches report the
' outcome, re-enable sending through AlternarEnvios(True) and refresh the data. The two acceptance
' branches call GenerarComprobantesControlado, which reads the shared fields idCabecera, CCte and
' ComproHelper.Codigo, so those fields must be set before each call.
Imports SylaVel.Entorno.ConfiguracionSistema
Imports Comunes.FuncionesComunes
Imports Serilog
Imports BaseForms

Partial Public Class FrmPrepara1
    Inherits BaseForms.FrmBase

#Region "Parmetros"

#Region "Equivalen a ConfiguracionPrepara1"

#End Region

    ''' <summary>
    ''' Segundos que pueden pasar sin que se reporte avance antes de 
    ''' </summary>
    ''' <remarks></remarks>
    Private Const SegundosPasoDemorado As Integer = 10

    ''' <summary>
    ''' Called when an async process finishes. The Cancelado flag is not read here, so every branch
    ''' runs the same way whether or not the process was cancelled.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Try
            ' Closes the progress step of the task that just ended before any branch runs; the
            ' acceptance branches call FinPaso again because GenerarComprobantesControlado opens a
            ' new step with IniciarPaso.
            FinPaso()
            Select Case CurrentAsyncProcess
                Case "MontarControles", "CONSULTAR"

                    With DGPedidos
                        .PH = Ent.PH
                        .Height = 160
                        .DSource = dtMovNoCon

                        .Items.Clear()
                        .Items.Add("IDCC", "", 7, , GetType(Integer))
                        .Items.Add("FechaEstimada", "Est.", 7, , GetType(Date))
                        .Items.Add("Cta", "Cta", 5, , GetType(Integer))
                        .Items.Add("Compro", "Comprob", 13, , GetType(String))
                        .Items.Add("Detalle", "Cliente", 15, , GetType(String))
                        .Items.Add("Pedido", "Pedido", 13, , GetType(String))
                        .Items.Add("Descripcion", "Descr.", 12, , GetType(String))
                        .Items.Add("Llamado", "Llam.", 12, , GetType(String))
                        .Items.Add("Transporte", "T1", 13, , GetType(String))
                        .Items.Add("Detransporte", "T2", 13, , GetType(String))
                        .Items.Add("Localidad", "Localidad", 13, , GetType(String))
                        .Items.Add("NComproStk", "Id", 5, , GetType(Integer))
                        .Items.Add("IDDetallePedido1", "ID", 7, , GetType(Integer))
                        .Items.Add("dbutton1", "...", 7, , GetType(DBNull))
                        .Items.Add("FechaRegreso", "Reg...", 13, , GetType(Date))
                            ' The second "=" is a comparison, so the return-date column is hidden
                            ' exactly when ConTransporte is 0.
                            .Items("FechaRegreso").Oculto = ConTransporte = 0
                        ' Zero-width hidden columns keep these fields in the grid's item list
                        ' without showing them.
                        .Items.Add("Tipo", "", 0, , GetType(Integer)).Oculto = True
                        .Items.Add("Nombre", "", 0, , GetType(Integer)).Oculto = True
                        .Items.Add("CodAlternativo", "", 0, , GetType(Integer)).Oculto = True
                        .Items.Add("Observaciones", "", 0, , GetType(String)).Oculto = True

                        ' Runs once the column list is complete and before the grid type and
                        ' footer are set.
                        .SetearGrilla()
                        .Tipo = BaseForms.TiposDeGrillas.DetalleConSeleccion
                        ' The footer shows the row count of the bound table; with 12 pending rows
                        ' it reads "Movimientos Pendientes: 12 Fila(s)".
                        .Pie = "Movimientos Pendientes: " & dtMovNoCon.Rows.Count & " Fila(s)"

                        ' Several orders can be selected at once only when UnificaBultos is 1 and
                        ' Modo is 1; in any other combination, selection stays single-row.
                        DGPedidos.DG.MultiSelect = UnificaBultos = 1 AndAlso Modo = 1
                    End With
                Case "MontarDetalleDeComprobantes", "CONSULTARDETALLE"
                    With DGDetallePedidos
                        .PH = Ent.PH
                        .DSource = ComproStockHelper.StockHelper.DetPed
                        .Items.Clear()


                        .Items.Add("pk_id", "", 5, , GetType(System.Int32)).SoloLectura = True
                        .Items.Add("Cantidad", "Cant.", 15, , GetType(System.Decimal)).SoloLectura = True
                        .Items.Add("IDArticulo", "Art.", 7, , GetType(System.Int32)).SoloLectura = True
                        .Items.Add("NumeroParte", "Num.Parte", 15, , GetType(System.String)).SoloLectura = True
                        ' Depot column captions carry the depot numbers. With nDep1 = 1, nDep2 = 4
                        ' and nDep3 = 0 the grid shows "Dep.1" and "Dep.4" and no third depot
                        ' column.
                        .Items.Add("Deposito", "Dep." & nDep1, 7, , GetType(System.Int32)).SoloLectura = True
                        If nDep2 > 0 Then
                            .Items.Add("Deposito2", "Dep." & nDep2, 7, , GetType(System.Int32)).SoloLectura = True
                        End If
                        If nDep3 > 0 Then
                            .Items.Add("Deposito3", "Dep." & nDep3, 7, , GetType(System.Int32)).SoloLectura = True
                        End If
                        .Items.Add("Producto", "Producto", 8, , GetType(System.String)).SoloLectura = True
                        .Items.Add("Detalle", "Detalle", 7, , GetType(System.String)).SoloLectura = True
                        .Items.Add("codbarra1", "Cod.Barra", 7, , GetType(System.String)).SoloLectura = True
                        .Items.Add("dbutton1", "...", 5, , GetType(System.DBNull)).SoloLectura = True
                        ' Serial is the only column left editable in the detail grid; every other
                        ' visible column is read-only.
                        .Items.Add("idSerial", "Serial", 15, , GetType(System.Object)).SoloLectura = False
                        .Items.Add("IDDetallePedido1", "", 0, , GetType(DBNull)).Oculto = True
                        .Items.Add("Iddetallepresupuesto", "", 0, , GetType(DBNull)).Oculto = True
                        .Items.Add("CantidadPendiente", "", 0, , GetType(System.Int32)).Oculto = True
                        .Items.Add("Iddespachoimp", "", 0, , GetType(DBNull)).Oculto = True
                        .Items.Add("requiereserie", "", 0, , GetType(DBNull)).Oculto = True
                        .Items.Add("IDControlCalidad", "", 0, , GetType(System.Int32)).Oculto = True


                        .SetearGrilla()
                        .Tipo = TiposDeGrillas.DetalleConSeleccion
                    End With
                    ' Runs after the detail grid is bound and its columns are set up.
                    CalcularDetalles()
                Case "Reimpresion" 'En Retorno
                    ' The pending quantity of the selected detail row sets how many serial rows
                    ' the grid should hold.
                    Dim CantPendienteGrilla As Integer = NNInt32(DGDetallePedidos.FilaSeleccionada("CantidadPendiente"))
                    ' For serial-tracked lines with fewer serial rows than the pending quantity,
                    ' blank rows are added to make up the difference.
                    If dtSeriales.Rows.Count < NNInt32(DGDetallePedidos.FilaSeleccionada("CantidadPendiente")) And EsLineaSerial Then
                        ' Captured before padding, so the footer reports the serials that existed,
                        ' not the padded total.
                        Dim CantSeriales As Integer = dtSeriales.Rows.Count
                        Dim mIDArt As Integer = NNInt32(DGDetallePedidos.FilaSeleccionada("IDArticulo"))

                        ' With a pending quantity of 5 and 2 existing serial rows the loop runs 1
                        ' To 3 and adds 3 rows, leaving 5 rows.
                        For i = 1 To CantPendienteGrilla - dtSeriales.Rows.Count
                            Dim nr As DataRow
                            nr = dtSeriales.NewRow
                            nr("IddetalleComproEnlazado") = DGDetallePedidos.FilaSeleccionada("pk_id")
                            nr("Cantidad") = DGDetallePedidos.FilaSeleccionada("Cantidad")
                            nr("Articulo") = DGDetallePedidos.FilaSeleccionada("Articulo")
                            nr("FechaElaboracion") = Date.Now
                            nr("Estado") = 1
                            nr("idsucursal") = 0
                            nr("CantidadPendiente") = DGDetallePedidos.FilaSeleccionada("CantidadPendiente")
                            ' Links each new serial row to the preparation selected in the orders
                            ' grid through its NCOMPROSTK value.
                            nr("idComproPreparacion") = DGPedidos.FilaSeleccionada("NCOMPROSTK")
                            nr("TABLA_ORIGEN") = SylaVel.Almacenamiento.TablasOrigenEnDB.COMPROS_STOCK_DETALLESERIES
                            dtSeriales.Rows.Add(nr)
                        Next
                        ' For the example above the footer reads "SERIALES CANT.DISPONIBLE: 2
                        ' CANT.EN DETALLE: 5".
                        DGSeriales.Pie = "SERIALES CANT.DISPONIBLE: " & CantSeriales.ToString & " CANT.EN DETALLE: " & CantPendienteGrilla.ToString

                    End If
                    If EsLineaSerial = False AndAlso dtSeriales.Rows.Count = 0 AndAlso EsLineaConLote Then
                        'Debido a la evaluacion para agregar mas seriales para un mismo detallecomproenlazadoID no se esta llenando la tabla y
                        'no muestra de manera automatica los lotes que no tienen o no precisan seriales
                        Dim nr As DataRow
                        nr = dtSeriales.NewRow
                        dtSeriales.Rows.Add(nr)
                    End If
                    With DGSeriales
                        .Items.Clear()
                        ' The first layout is used when the Setear call for "MDRS" returns False
                        ' or BOOLE1_ is False; otherwise the second layout is built.
                        If Not Ent.PH.Setear("MDRS") OrElse Not Ent.PH.BOOLE1_ Then

                            Dim it As DataItem
                            it = .Items.Add("Cantidad", "Cant.", 50, , GetType(System.Decimal))
                            ' For lines without serials, the quantity column is hidden and given
                            ' width 1.
                            If Not EsLineaSerial Then
                                it.Oculto = True
                                it.Ancho = 1
                            End If


                            .Items.Add("articulo", "Articulo", 17, , GetType(System.Int32))
                            .Items.Add("Detalle", "Detalle", 18, , GetType(System.String))

                            .Items.Add("FechaElaboracion", "Fec.Elab.", 15, , GetType(System.String)).Oculto = EsLineaSerial

                            .Items.Add("idSucursal", "Sucursal ID", TiposDeControl.Numerico).Oculto = True
                            .Items.Add("Estado", "Estado ", TiposDeControl.Numerico).Oculto = True
                            .Items.Add("idComproPreparacion", "Prep.", TiposDeControl.Numerico).Oculto = True

                        Else

                            ' In the second layout only serial lines get the quantity, serial id
                            ' and serial number columns, and their article and detail columns
                            ' become read-only.
                            If EsLineaSerial Then
                                .Items.Add("Cantidad", "Cantidad", 30, , GetType(System.Decimal))
                                .Items.Add("idSerial", "ID Serial", 25, , GetType(System.Int32)).SoloLectura = True
                                .Items.Add("numeroSerie", "Nro.Serie", 25, , GetType(System.String)).SoloLectura = True
                            End If
                            .Items.Add("articulo", "Articulo", 20, , GetType(System.Int32)).SoloLectura = EsLineaSerial
                            .Items.Add("Detalle", "Detalle", 20, , GetType(System.String)).SoloLectura = EsLineaSerial
                            .Items.Add("FechaElaboracion", "F.Elab.", 15, , GetType(System.DateTime)).Oculto = EsLineaSerial

                            .Items.Add("idSucursal", "Sucursal ID", TiposDeControl.Numerico).Oculto = True
                            .Items.Add("Estado", "Estado ", TiposDeControl.Numerico).Oculto = True
                            .Items.Add("idComproPreparacion", "Prep.", TiposDeControl.Numerico).Oculto = True

                        End If
                        .DSource = dtSeriales
                        .SetearGrilla()

                        ' Enter moves to the next cell while editing only for lines without
                        ' serials.
                        .EnterComoTABEdicion = Not EsLineaSerial
                    End With
                Case "EjecutarReImpresion"
                    ' A result containing "CONTINUAR" is the success path: it offers to print the
                    ' linked delivery note and refreshes the data. Any other result is shown as an
                    ' error.
                    If resultado.Contains("CONTINUAR") Then
                        Dim MiMsg As String
                        ' Both flags must be 1 for the fixed picking reprint message to replace
                        ' the returned text.
                        If ConPicAlternativo = 1 AndAlso PreparaSinStk = 1 Then  'Una herencia
                            MiMsg = FuncionesGlobales.MsgReimpresionPicking_Str
                        Else
                            MiMsg = resultado
                        End If
                        If FrmBase.MsgBox(MiMsg & vbCrLf & vbCrLf & "Desea imprimir el Remito asociado a la misma?",
                                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo,
                                          Common.TITULO_MSGBOX,
                                          Common.NombreAplicacion,
                                          , , False) = MsgBoxResult.Yes Then
                            ReImprimir()
                        End If
                        ' Only the success path refreshes; both paths re-enable sending below.
                        ActualizarInformacionAsync()
                    Else
                        FrmBase.MsgBox(resultado, MsgBoxStyle.Critical, Common.TITULO_MSGBOX, Common.NombreAplicacion)
                    End If
                    AlternarEnvios(True)
                Case "GuardarSeriales"
                    ' On success the serials are locked through AlternarEdicionSeriales(True) and
                    ' reloaded, matching the message that they can no longer be changed.
                    If result Then
                        FrmBase.MsgBox("Los seriales fueros actualizados con éxito." & vbNewLine & "A partir de ahora los Seriales no se podrán modificar.", MsgBoxStyle.Information, Common.TITULO_MSGBOX, Common.NombreAplicacion)
                        AlternarEdicionSeriales(True)
                        ConsultarSeriales()
                    Else
                        FrmBase.MsgBox("Los seriales no fueron actualizados. Revise los datos ingresados.", MsgBoxStyle.Exclamation, Common.TITULO_MSGBOX, Common.NombreAplicacion)
                    End If
                Case "AceptarPreparaEditadaManual"

                    If result Then
                        AlternarEdicionManual(True)
                        ' Loading orders starts only if the background worker is idle, since
                        ' RunWorkerAsync throws InvalidOperationException on a busy
                        ' BackgroundWorker.
                        If Not BW1.IsBusy Then
                            BW1.RunWorkerAsync("CargarPedidos")
                        End If
                    End If
                Case "AceptarPreparaEditada"
                    Try

                        ' Comprobantes are generated only when PuedeGenerarComprobantes allows it.
                        If PuedeGenerarComprobantes() Then
                            GenerarComprobantesControlado()
                        End If


                    Catch ex As Exception
                        ' Errors are handled here so the Finally block still closes the step and
                        ' re-enables sending, and the refresh below still runs.
                        Excepciones.ProcesarExcepciones(ex, MetodoActual, ".")
                    Finally
                        FinPaso()
                        AlternarEnvios(True)
                    End Try
                    ActualizarInformacionAsync()
                Case "AceptarPreparaEditadaUnido"
                    Try
                        ' Nothing is generated when there is no list of unified orders.
                        If ListaPedidosUnificados IsNot Nothing Then
                            If PuedeGenerarComprobantes() Then
                                ' Each unified order overwrites the shared fields idCabecera, CCte
                                ' and ComproHelper.Codigo before the call, because
                                ' GenerarComprobantesControlado reads its header, account and
                                ' comprobante code only from them. An Exit Sub inside that method
                                ' ends only the current order, and the loop goes on with the next
                                ' one.
                                For Each item In ListaPedidosUnificados
                                    idCabecera = item.Id
                                    CCte = item.CCte
                                    ComproHelper.Codigo = item.Compro
                                    GenerarComprobantesControlado()

                                Next
                            End If
                        End If
                    Catch ex As Exception
                        Excepciones.ProcesarExcepciones(ex, MetodoActual, ".")
                    Finally
                        FinPaso()
                        AlternarEnvios(True)
                    End Try
                    ActualizarInformacionAsync()
                ' Both serial-association branches show the returned text as a critical message
                ' and then re-enable sending.
                Case "CrearYAsociarSerie"
                    FrmBase.MsgBox(resultado, MsgBoxStyle.Critical, Common.TITULO_MSGBOX, Common.NombreAplicacion)
                    AlternarEnvios(True)
                Case "AsociarSerie"
                    FrmBase.MsgBox(resultado, MsgBoxStyle.Critical, Common.TITULO_MSGBOX, Common.NombreAplicacion)
                    AlternarEnvios(True)
            End Select
        Catch ex As Exception
            ' Catches errors from any branch, including the grid setup branches that have no local
            ' handler.
            Excepciones.ProcesarExcepciones(ex, MetodoActual, ".")
        End Try
    End Sub
    ''' <summary>
    ''' Walks the control rules of the current comprobante and, for each rule of the same type that
    ''' fits the preparation state, either opens the editing form or saves silently. Sending is
    ''' disabled here and re-enabled by the callers in EndAsyncProcess.
    ''' </summary>
    Private Sub GenerarComprobantesControlado()
        ' Se esta controlando el estado de la preparación más abajo, a la altura de crear un comprob basado
        ' ya sea en una regla de control que suma / o una duplicativa
        IniciarPaso("Generando Comprobantes", True)

        ' Runs only when NoGenerarComprobante is 0, the comprobante code is not the null code, and
        ' the comprobante is a sales or purchase one.
        If NoGenerarComprobante = 0 AndAlso ComproHelper.Codigo <> Common.ComproNulo AndAlso (ComproHelper.EsVentas Or ComproHelper.EsCompras) Then

            Dim lista = ComproHelper.GetReglasCon()
            If lista.Count > 0 Then
                Dim efectuadoContable As Boolean = False
                Dim efectuadoNoContable As Boolean = False
                AlternarEnvios(False)
                For Each item In lista
                    auxCom.Codigo = item
                    ' Rules whose code resolves to the null code, or whose type differs from the
                    ' main comprobante's type, are skipped.
                    If auxCom.Codigo <> Common.ComproNulo AndAlso auxCom.Tipo = ComproHelper.Tipo Then

                        ' A rule applies when its allowed state equals EstadoYaControlado or is 0.
                        ' With EstadoYaControlado = 2, rules with allowed state 2 or 0 pass and a
                        ' rule with 3 is skipped.
                        If EstadoYaControlado = NNInt16(auxCom.EstadoPermitido) OrElse NNInt16(auxCom.EstadoPermitido) = 0 Then
                            ' In manual mode only the first matching rule is handled: its form
                            ' opens and the method returns at once.
                            If Automatico = 0 Then
                                ' The use-case key is "MGsc" for accounting rules and "MGsu" for
                                ' the others, and its last argument is "compro" followed by the
                                ' rule's code.
                                Dim Caso = Sis.GetUseCase(IIf(auxCom.EsContable, "MGsc", "MGsu").ToString(), Common.CadenaNULL, Common.CadenaNULL, False, "compro" & auxCom.Codigo)
                                ' With CCte = 15 and idCabecera = 200 the form receives
                                ' "cuenta=15&id=200&Editar=True".
                                FrmMainSabio.frmMain_.AbreForm(Caso, "cuenta=" & CCte.ToString & "&id=" & idCabecera.ToString & "&Editar=True", False)

                                Exit Sub
                            Else

                                If Not efectuadoContable And auxCom.EsContable Then
                                    GrabarContableSilencioso(item)
                                    ' When Etapas_Fac is 1 the accounting flag stays False, so a
                                    ' later accounting rule can still be saved.
                                    efectuadoContable = auxCom.Etapas_Fac <> 1
                                End If
                                If Not efectuadoNoContable And auxCom.EsNOContable Then
                                    GrabarNoContableSilencioso(item)
                                    efectuadoNoContable = True
                                End If
                                ' Once one accounting and one non-accounting save have both been
                                ' recorded, the remaining rules are not processed.
                                If efectuadoContable And efectuadoNoContable Then Exit Sub
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

#End Region
End Class
