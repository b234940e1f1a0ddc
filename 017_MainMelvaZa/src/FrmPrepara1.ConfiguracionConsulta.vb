' Builds the order-query form's filter panel, general button bar and operations button bar
' according to Modo and several option flags, then switches grids and buttons between the
' Consulta, Edicion and Agregando states. Searches are handed to BW1 with a Worker1Args value and
' are not started while it is busy; two of the three state toggles also refuse to change anything
' while it is busy. Imprimir previews a report from the orders grid, and CalcularDetalles writes a
' summary of the detail rows into the detail grid's footer. ConfigurarControles must run before
' any button is looked up by key.
Imports BaseForms
Imports BE_Comprobantes
Imports BE_Stock
Imports SylaVel
Imports System.Speech.Synthesis
Imports Telerik.WinControls.UI.Docking
Imports Telerik.WinControls
Imports UtilData
Imports Comunes
Imports Comunes.FuncionesComunes
Imports System.Runtime.CompilerServices
Imports System.Data.Entity
Imports System.Security.Claims

Partial Public Class FrmPrepara1
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Declares every filter and button, recreates the controls, and only then disables the
    ''' selection-dependent buttons, because each Control reference exists only after
    ''' ReCrearControles. It ends by putting the serial grid into Consulta state.
    ''' </summary>
    Private Sub ConfigurarControles()
        With FP
            .Columnas = 4
            .PH = Ent.PH
            .Height = 124


            'Cargo los filtros
            .Items.Add("IDORDENPED", "Nro. Pedido", TiposDeControl.TextoCorto, 0, True)
            ' The filter layout uses four columns. The Modo-dependent slot below is always filled,
            ' either with the DESUSUARIO combo or an empty placeholder. That keeps twelve slots,
            ' three rows of four, so the three timing filters stay in the same positions in both
            ' modes.
            .Items.Add("FECHA", "Fecha", TiposDeControl.FechaTextBox, 0, True)
            .Items.Add("RAZON_SOCIAL", "Razón Social Cliente", TiposDeControl.TextoLargo, 0, True)
            .Items.Add("PEDIDOCLI", "Nro Orden Compra", TiposDeControl.TextoCorto, 0, True)

            .Items.Add("TIPOCOMPRO", "Tipo", TiposDeControl.TextoCorto, 0, True)
            .Items.Add("C", "Comprobante", TiposDeControl.TextoCorto, 0, True)
            .Items.Add("ESTADO", "Estado", TiposDeControl.TextoMedio, 0, True)
            .Items.Add("NOMBREUSUARIO", "Usuario Asignado", TiposDeControl.TextoMedio, 0, True)
            ' Only in Modo 1 is the current-user combo added, and it is the only filter added with
            ' False as the last argument.
            If Modo = 1 Then
                .Items.Add("DESUSUARIO", "Usuario Actual", TiposDeControl.Combo, 0, False)
            Else
                .Items.Add(String.Empty, String.Empty, TiposDeControl.Vacio, 0, True)
            End If


            .Items.Add("Fecha_Hora_Inicio_Pick", "Fecha y Hora Inicio", TiposDeControl.TextoCorto, 0, True)
            .Items.Add("Fecha_Hora_Fin_Pick", "Fecha y Hora Fin", TiposDeControl.TextoMedio, 0, True)
            .Items.Add("TIEMPO_TOTAL_EN_MINUTOS", "Tiempo Total", TiposDeControl.TextoNumerico, 0, True)
            .ReCrearControles()
        End With
        '-----------------------------------------------------------------------------------------------
        '-----------------------------------------------------------------------------------------------
        'BOTONES GENERALES
        With BTGeneral
            ' Items.Clear runs before the adds, so calling this method again rebuilds the bar
            ' rather than appending duplicate buttons.
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("BTConsultar", "C&onsultar", TiposDeControl.Boton, 0)
            .Items.Add("BTImprimir", "&Imprimir", TiposDeControl.Boton, 0)
            .Items.Add("BTConsultarSeriales", "&Buscar Seriales", TiposDeControl.Boton, 0)
            .ReCrearControles()
        End With
        '-----------------------------------------------------------------------------------------------
        '-----------------------------------------------------------------------------------------------
        'BOTONES OPERACIONES
        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            ' Modo 0 gets the reservation and picking workflow buttons. Any other Modo gets the
            ' modification buttons plus a set of hidden buttons. Each button added conditionally
            ' here has to be added under exactly the same condition in the disabling block further
            ' down, because that block looks buttons up by key.
            If Modo = 0 Then

                .Items.Add("BTComprarTodo", "Reservar Todo", TiposDeControl.Boton, 0).Grupo = "Reserva"
                .Items.Add("BTComprarParcial", "&Reservar", TiposDeControl.Boton, 0)

                If AceptaModificacion = 1 Then
                    ' The modify-reservation button exists in Modo 0 only when AceptaModificacion
                    ' is 1. In the other mode it is always added.
                    .Items.Add("BTModificarReserva", "Modificar Reserva", TiposDeControl.Boton, 0).Grupo = GrupoReservas
                End If

                If PickeaSeriales Then
                    .Items.Add("BTAsignarPicker", "Asignación", TiposDeControl.Boton, 0)
                End If
                .Items.Add("BTCambiarEstado", "Cambiar Estado", TiposDeControl.Boton, 0).Grupo = "Valores"
                .Items.Add("BTPreEntrega", "Pre-Entrega", TiposDeControl.Boton, 0).Grupo = GrupoReservas

                ' The four timing buttons come as a pair of start/finish actions for picking and
                ' for pre-delivery. Both start buttons share the GRupoIniciarFin group.
                If MuestraBotonesTiempo = 1 Then
                    .Items.Add("BTIniciarPick", "Iniciar PickeoX", TiposDeControl.Boton, 0).Grupo = GRupoIniciarFin
                    .Items.Add("BTFinalizarPick", "Finalizar PickeoX", TiposDeControl.Boton, 0).Grupo = "Valores"
                    .Items.Add("BTIniciarPreEntrega", "Iniciar Pre-ent.", TiposDeControl.Boton, 0).Grupo = GRupoIniciarFin
                    .Items.Add("BTFinalizarPreEntrega", "Finalizar Pre-ent.", TiposDeControl.Boton, 0).Grupo = "Valores"
                End If

                ' The cancel-order button is hidden when EstadoCancelado is 0, so it only shows
                ' when a cancelled-state value is configured.
                .Items.Add("BTAnularOrden", "Anular Orden", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, "AA").Oculto = EstadoCancelado = 0
            Else
                .Items.Add("BTAsignarPicker", "&Modifica Picker", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, esoculto)
                .Items.Add("BTModificarReserva", "Modificar Reserva", TiposDeControl.Boton, 0).Grupo = "Valores"
                .Items.Add("BTCambiarEstado", "Cambiar Estado", TiposDeControl.Boton, 0).Grupo = "Valores"
                If ConSeriales Then
                    .Items.Add("BTModificarSeriales", "Modifica Seriales", TiposDeControl.Boton, 0).Grupo = "A"
                    .Items.Add("BTIrAPedidosCli", "Ir a Pedidos de Cliente", TiposDeControl.Boton, 0).Grupo = "Reserva"
                End If

                ' These buttons are created hidden under GrupoReservas, so they have keys that can
                ' be addressed in code without appearing on the bar.
                .Items.Add("BTAnular", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
                .Items.Add("BTInfoPer", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
                .Items.Add("BTPickearSeriales", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
                .Items.Add("BTPreEntregar", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
                .Items.Add("BTDespachar", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
                .Items.Add("BTEntregar", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
                .Items.Add("BTValidarCuentaCorriente", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
                .Items.Add("BTValidarIngresoCliente", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
                .Items.Add("BTValidarPedidoPago", "Anular", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, GrupoReservas).Oculto = True
            End If
            ' The document-view button is added in both modes and is disabled after the rebuild,
            ' along with the other selection-dependent buttons.
            .Items.Add("BTImprimir", "Ver Doc", TiposDeControl.Boton, 0, True)
            ' The robot export buttons appear only in Modo 0 and only when the corresponding
            ' helper reports a robot. Both share GrupoExportaRobots.
            If RowaHelper.HayRobotROWA AndAlso Modo = 0 Then
                .Items.Add("BTPasajeRowa", "Exportar a Rowa", TiposDeControl.Boton, 0).Grupo = GrupoExportaRobots
            End If
            If NeoHelper.HayRobotNEO AndAlso Modo = 0 Then
                .Items.Add("BTPasajeNeo", "Exportar a Neobox", TiposDeControl.Boton, 0).Grupo = GrupoExportaRobots
            End If
            .ReCrearControles()

            ' Every button that acts on a selected order starts disabled until the user selects
            ' one. The keys used here mirror the conditions used when the buttons were added, such
            ' as AceptaModificacion, PickeaSeriales and ConSeriales.
            If Modo = 0 Then

                'recorro y pongo los botones de Seleccion en Falso
                .Items("BTComprarTodo").Control.Enabled = False
                .Items("BTComprarParcial").Control.Enabled = False
                If AceptaModificacion = 1 Then
                    .Items("BTModificarReserva").Control.Enabled = False
                End If
                If PickeaSeriales Then
                    .Items("BTAsignarPicker").Control.Enabled = False
                End If
                .Items("BTCambiarEstado").Control.Enabled = False
                .Items("BTAnularOrden").Control.Enabled = False
            Else
                .Items("BTAsignarPicker").Control.Enabled = False
                If ConSeriales Then
                    .Items("BTModificarSeriales").Control.Enabled = False
                    .Items("BTIrAPedidosCli").Control.Enabled = False
                End If
                .Items("BTModificarReserva").Control.Enabled = False
                .Items("BTCambiarEstado").Control.Enabled = False
            End If

            .Items("BTImprimir").Control.Enabled = False


        End With
        '-----------------------------------------------------------------------------------------------
        '-----------------------------------------------------------------------------------------------
        AlternarEdicionSeriales(Modos.Consulta)
    End Sub

    ''' <summary>
    ''' Switches the form between consulting and editing serials. It returns without any change
    ''' while BW1 is busy, so the state cannot flip in the middle of background work. In Edicion the
    ''' orders grid, filters and operations bar are locked, and only the serial grid is editable.
    ''' </summary>
    Private Sub AlternarEdicionSeriales(Est As String)
        If BW1.IsBusy Then
            Exit Sub
        End If


        Me.Estado = Est
        BTOpciones.Enabled = (Me.Estado = Modos.Consulta)
        FP.Enabled = (Me.Estado = Modos.Consulta)
        DGPedidos.Enabled = (Me.Estado = Modos.Consulta)
        ' The detail grid stays enabled in every state except Edicion, unlike the orders grid,
        ' which is enabled only in Consulta.
        DGDetallePedidos.Enabled = (Me.Estado <> Modos.Edicion)

        With DGSeriales
            If (Me.Estado = Modos.Edicion) Then
                .Tipo = TiposDeGrillas.Libre_Con_Filas_Fijas
                ' Rows can be added or deleted only on lot-tracked lines that are not serial
                ' lines. Serial lines keep their fixed rows and can only be edited in place.
                .PuedeAgregar = Not EsLineaSerial AndAlso EsLineaConLote
                .PuedeEliminar = Not EsLineaSerial AndAlso EsLineaConLote
                BTGeneral.Controls("BTConsultarSeriales").Enabled = (Me.Estado <> Modos.Edicion)
            Else
                .Tipo = TiposDeGrillas.SoloLectura
                BTGeneral.Controls("BTConsultarSeriales").Enabled = (Me.Estado <> Modos.Edicion)
            End If
            ' SetearGrilla is called after Tipo and the add/delete flags change, so the grid
            ' applies the new mode.
            .SetearGrilla()
        End With
        'envio el foco a la grilla 
        BTGeneral.Controls("BTConsultar").Enabled = (Me.Estado <> Modos.Consulta)
        ' Consultar and Imprimir are enabled only outside the Consulta state.
        BTGeneral.Controls("BTImprimir").Enabled = (Me.Estado <> Modos.Consulta)


        ' Focus moves to the serial grid only when entering Edicion with at least one serial row
        ' loaded.
        If (Me.Estado = Modos.Edicion) AndAlso dtSeriales.Rows.Count > 0 Then
            BTGeneral.Controls("BTConsultarSeriales").Enabled = (Me.Estado <> Modos.Edicion)

            DGSeriales.TomarFoco(True)
        End If
    End Sub

    ''' <summary>
    ''' Does for the detail grid in the Agregando state what AlternarEdicionSeriales does for
    ''' serials. The whole body is skipped while BW1 is busy. In Agregando the existing detail rows
    ''' become editable, but rows cannot be added or removed.
    ''' </summary>
    Private Sub AlternarEdicionManual(Est As String)
        If Not BW1.IsBusy Then
            Me.Estado = Est
            FP.Enabled = (Me.Estado = Modos.Consulta)
            BTOpciones.Enabled = (Me.Estado = Modos.Consulta)
            DGPedidos.Enabled = (Me.Estado = Modos.Consulta)

            With DGDetallePedidos
                If Me.Estado = Modos.Agregando Then
                    .Tipo = TiposDeGrillas.Libre_Con_Filas_Fijas
                    .PuedeAgregar = False
                    .PuedeEliminar = False
                Else
                    .Tipo = TiposDeGrillas.SoloLectura
                End If
                .SetearGrilla()
            End With

            ' The serial search is available only in Consulta, so it cannot run while details are
            ' being edited.
            BTGeneral.Controls("BTConsultarSeriales").Enabled = (Me.Estado = Modos.Consulta)

            BTGeneral.Controls("BTConsultar").Enabled = (Me.Estado = Modos.Agregando)
            BTGeneral.Controls("BTImprimir").Enabled = (Me.Estado = Modos.Agregando)


            ' Focus moves to the detail grid only when StockHelper.DetPed already has rows to
            ' edit.
            If (Me.Estado = Modos.Agregando) AndAlso ComproStockHelper.StockHelper.DetPed.Rows.Count > 0 Then
                DGDetallePedidos.TomarFoco(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Locks or unlocks the filters, operations bar and all three grids together for a sending
    ''' step. Unlike the other toggles it does not check BW1 first, and it calls SafeDoEvents after
    ''' the changes.
    ''' </summary>
    Private Sub AlternarEnvios(Est As String)
        Me.Estado = Est
        FP.Enabled = (Me.Estado = Modos.Consulta)
        BTOpciones.Enabled = (Me.Estado = Modos.Consulta)
        DGPedidos.Enabled = (Me.Estado = Modos.Consulta)
        DGDetallePedidos.Enabled = (Me.Estado = Modos.Consulta)
        DGSeriales.Enabled = (Me.Estado = Modos.Consulta)
        BTGeneral.Controls("BTConsultarSeriales").Enabled = (Me.Estado = Modos.Consulta)
        SafeDoEvents()
    End Sub

#Region "Variables de IAs"
#End Region

#Region "Variables locales"
#End Region

#Region "Timers estandares"
    Private Const SegundosAvisoGraylog As Integer = 60
#End Region

#Region "Procedimientos de Busqueda"

    ''' <summary>
    ''' Stores the panel's current filters in diccionarioFP before starting the master-grid query.
    ''' If BW1 is already busy, the request is dropped, but the filters are still stored. Exceptions
    ''' go to the shared handler instead of propagating.
    ''' </summary>
    Private Sub Consultar()
        Try
            diccionarioFP = FP.Filtros
            If Not BW1.IsBusy Then
                BW1.RunWorkerAsync(Worker1Args.GridMaestro)
            End If
        Catch ex As Exception
            BaseForms.Excepciones.ProcesarExcepciones(ex, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the detail or serial data through BW1 only when ConSeriales is set. A request made
    ''' while the worker is busy is ignored.
    ''' </summary>
    Private Sub ConsultarSeriales()
        If ConSeriales Then
            If Not BW1.IsBusy Then
                BW1.RunWorkerAsync(Worker1Args.GridDetalle)
            End If
        End If
    End Sub

#End Region
#Region "Procedimientos estandares"

    ''' <summary>
    ''' Previews the orders grid's current DefaultView, so the rows and sort order match what the
    ''' grid shows. The agrupado flag chooses a grouped or simple layout. Nine columns are always
    ''' added, so the landscape test of more than six columns is true.
    ''' </summary>
    Private Sub Imprimir(Optional agrupado As Boolean = False)
        Try
            With FastReportes1
                .PH = Ent.PH

                If agrupado Then
                    .Tipo = TiposDeReportes.Agrupados

                Else
                    .Tipo = TiposDeReportes.Simple
                End If
                .Items.Clear()
                .Items.Add("IDORDENPED", "Ped.", 8)
                .Items.Add("C", "Cpte.", 5)
                .Items.Add("FECHA", "Fecha", 14)
                .Items.Add("RAZON_SOCIAL", "Razon Social", 15)

                .Items.Add("ESTADO", "Estado", 13)
                .Items.Add("NOMBREUSUARIO", "Usuario Asignado", 13)

                .Items.Add("TIPOCOMPRO", "Tipo", 12)

                .Items.Add("PEDIDOCLI", "Nro Orden Compra", 12)
                .Items.Add("CODIGO", "Codigo", 12)



                .dv = DGPedidos.GetDataTable.DefaultView
                .SinTotales = True
                .Apaisada = .Items.Count > 6
                .Imagen = BaseForms.FuncionesFront.ByteToImage(Ent.Logo)
                ' The title and date come from the RAZON_SOCIAL filter value and today's short
                ' date. The footer combines the company name and the current user.
                .Titulo = "Libro - " & FP.Items("RAZON_SOCIAL").ValString
                .Filtros = FP.FiltrosAplicados
                .Fecha = "Remitos al " & Date.Now.ToShortDateString
                .PieDePagina = Ent.Empresa.NOMBRE_ & " - Usuario: " & Ent.Usuario.NOMBRE_
                .PreView()
            End With
        Catch ex As Exception
            BaseForms.Excepciones.ProcesarExcepciones(ex, String.Empty, String.Empty)

        End Try
    End Sub

    ''' <summary>
    ''' Sums the rows of StockHelper.DetPed and writes a one-line summary to the detail grid's
    ''' footer. The Pend figure is the sum of CANTPREPARADA, and a line counts as having no article
    ''' when CODART is zero. For example, two rows with CANTIDAD_ 3 and 5, CANTPREPARADA 1 and 0,
    ''' and one CODART of 0 give "Lineas (2) -Cantidad:8-Pend:1-Sin Articulo:1".
    ''' </summary>
    Private Sub CalcularDetalles()
        Try
            Dim Cantidad As Decimal = 0
            Dim CantidadPendiente As Decimal = 0
            Dim Peso As Decimal = 0
            Dim LineasSinArt As Integer = 0
            ' Null values count as zero through NNDecimal. When DetPed is Nothing or empty, the
            ' totals stay zero.
            If ComproStockHelper.StockHelper.DetPed IsNot Nothing Then
                If ComproStockHelper.StockHelper.DetPed.Rows.Count > 0 Then
                    For Each row As DataRow In ComproStockHelper.StockHelper.DetPed.Rows
                        Cantidad = Cantidad + NNDecimal(row("CANTIDAD_"))
                        CantidadPendiente = CantidadPendiente + NNDecimal(row("CANTPREPARADA"))
                        Peso = Peso + NNDecimal(row("TOTPESO_"))
                        If NNDecimal(row("CODART")) = 0 Then
                            LineasSinArt = LineasSinArt + 1
                        End If
                    Next
                End If
            End If
            ' The line count shows 0 instead of failing when DetPed is Nothing.
            DGDetallePedidos.Pie = "Lineas (" & If(ComproStockHelper.StockHelper.DetPed Is Nothing, 0, ComproStockHelper.StockHelper.DetPed.Rows.Count).ToString & ") -Cantidad:" & Cantidad.ToString & "-Pend:" & CantidadPendiente.ToString
            ' The no-article suffix is appended only when at least one such line exists, so a
            ' normal footer stays shorter.
            If LineasSinArt > 0 Then
                DGDetallePedidos.Pie = DGDetallePedidos.Pie & "-Sin Articulo:" & LineasSinArt.ToString
            End If

        Catch ex As Exception
            BaseForms.Excepciones.ProcesarExcepciones(ex, String.Empty, String.Empty)

        End Try

    End Sub


#End Region

End Class
