' Lists delivery guides (GUIAS) in a grid, filtered by a panel, and lets the user add, modify or
' delete one through a detail panel, then list them or print an export ticket. Loading runs on a
' BackgroundWorker: Consultar copies the filters on the UI thread, RunAsyncProcess fills dtGuias
' on the worker, and EndAsyncProcess binds the grid and enables buttons. The selected grid row
' feeds Guia.NUMERO_ and the detail panel, and PasoValores copies the panel into Guia before
' saving. Search helpers for dependent fields (remito, factura, destination, driver, vehicle) are
' rebuilt whenever their account or transport changes. Crud1's state decides which save branch
' runs when Aceptar is pressed.
Imports System.ComponentModel
Imports Comunes
Imports BaseForms
Imports SylaVel
Imports BE_Ventas
Imports Krypton.Toolkit

Public Class FrmGuias
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Export number used for ticket printing; when nonzero the ticket option is added to
    ''' BTOpciones and offered after each save. It must be set before the form loads, because
    ''' ConfigurarControles reads it during Load.
    ''' </summary>
    Public NumExp As Integer = 0
    ''' <summary>
    ''' When nonzero, Sis.ValidarGuia is skipped on add and modify, so only DP.HayErrores guards the
    ''' save.
    ''' </summary>
    Public SinValidar As Integer = 0

    Private ReadOnly Sis As SylaVel.Sistema
    Private ReadOnly Guia As GUIAS
    ''' <summary>
    ''' Written by RunAsyncProcess on the worker thread and read on the UI thread by EndAsyncProcess
    ''' and by the listing report.
    ''' </summary>
    Private dtGuias As DataTable
    ''' <summary>
    ''' Filter snapshot taken by Consultar so RunAsyncProcess can build its query without reading
    ''' FP.
    ''' </summary>
    Private DiccionarioFP As Dictionary(Of String, Object)
    ''' <summary>
    ''' Controls are built first so Crud1 and the grid exist before the initial state is set and the
    ''' first query runs.
    ''' </summary>
    Private Sub FrmTalonarios_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ConfigurarControles()
        Crud1.PH = Ent.PH
        Crud1.CambiarEstado(clslocal.Iniciando)
        Consultar()
    End Sub

    Public Sub New()
        InitializeComponent()
        Sis = New SylaVel.Sistema(Ent2)
        Guia = New GUIAS(Ent)
    End Sub

    Private Sub ConfigurarControles()

        ' Filter panel in three columns; the two date items are defaulted in
        ' FP_NecesitoValorPorDefecto and the three search items get helpers from
        ' FP_NecesitoBuscadorHelper.
        With FP
            .PH = Ent.PH
            .Height = 115
            .Columnas = 3
            .Items.Add(CamposGUIAS.NUMERO_, "Número", TiposDeControl.Numerico, 0, True)
            .Items.Add(CamposGUIAS.CUENTA_, clsLocal.CUENTA_op_, TiposDeControl.BuscadorTXT, 0, True)
            .Items.Add(clsLocal.FILTRO_FechaDesde, "Emitido", TiposDeControl.DTP, 0, False)
            .Items.Add(CamposGUIAS.NUMRUT_, "Remito", TiposDeControl.BuscadorTXT, 0, True)
            .Items.Add(CamposGUIAS.TRANSP_, "Transportista", TiposDeControl.BuscadorTXT, 0, True)
            .Items.Add(clsLocal.FILTRO_FechaHasta, "Entrega", TiposDeControl.DTP, 0, False)
            .ReCrearControles()
        End With

        With DG
            .PH = Ent.PH
            .Items.Add(CamposGUIAS.NUMERO_, "Número", 15)
            .Items.Add(CamposGUIAS.DESCRI_, "Mercadería", 65)
            .SetearGrilla()
        End With

        ' Manual binding of search items means DP_EnlazaDato, not the panel, fills them from the
        ' selected grid row.
        With DP
            .conEnlaceManualDeBuscadores = True
            .columnas = 3
            .PH = Ent.PH
            .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm

            .items.Add(CamposGUIAS.NUMERO_, "Número", TiposDeControl.Numerico, 0, False)
            .items.Add(CamposGUIAS.CUENTA_, clsLocal.CUENTA_op_, TiposDeControl.BuscadorTXT, 0, False)
            .items.Add(CamposGUIAS.FECCAR_, "Emitido", TiposDeControl.DTP, 0, False)
            .items.Add(CamposGUIAS.TRANSP_, "Transportista", TiposDeControl.BuscadorTXT, 0, False)
            .items.Add(CamposGUIAS.CHOFER_, "Chofer", TiposDeControl.BuscadorTXT, 0, False)

            .items.Add(CamposGUIAS.VEHICU_, "Vehículo", TiposDeControl.BuscadorTXT, 0, False)

            ' Remito and factura items have Valida turned off, so DP.HayErrores does not reject
            ' them.
            .items.Add(CamposGUIAS.REMITO_, "Remito", TiposDeControl.BuscadorTXT, 0, True).Valida = False
            .items.Add(CamposGUIAS.FACTUR_, "Factura", TiposDeControl.BuscadorTXT, 0, True).Valida = False
            .items.Add(CamposGUIAS.NUMRUT_, "Entrega", TiposDeControl.BuscadorTXT, 0, False)
            .items.Add(CamposGUIAS.BULTOS_, "Bultos", TiposDeControl.Numerico, 0, False)
            .items.Add(CamposGUIAS.KILOS_, "Kilos", TiposDeControl.Numerico, 0, False)
            .items.Add(CamposGUIAS.MONTO_, "Monto", TiposDeControl.Numerico, 0, False)
            .items.Add(CamposGUIAS.DESCRI_, "Mercadería", TiposDeControl.TextoLargo, 0, True, Nothing, Nothing, Nothing, Nothing, False, 5)
            .items.Add(CamposGUIAS.DESPAG_, "Con despacho", TiposDeControl.Check, 0, True)
            .items.Add(CamposGUIAS.ENVASE_, "Via envase", TiposDeControl.Check, 0, True, Nothing, Nothing, Nothing, Nothing, False, 3)
            .items.Add(CamposGUIAS.ORIGEN_, "Depósito", TiposDeControl.ComboBox, 0, False)
            .items.Add(CamposGUIAS.DESTIN_, "Transportado a", TiposDeControl.BuscadorTXT, 0, False, Nothing, Nothing, Nothing, Nothing, False, 3)

            .ReCrearControles()
        End With

        ' The ticket item exists only when NumExp is nonzero, which is why EndAsyncProcess checks
        ' NumExp before touching it; ReCrearControles applies the removal and addition.
        With BTOpciones
            .Items.Remove(.Items(clslocal.BOPCIONES_GuiasDespacho))
            If NumExp <> 0 Then .Items.Add(clsLocal.BOPCIONES_ImpresionCT_Ticket, Mensajes.ImprimirTickets, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Mensajes.TipExportar)
            .ReCrearControles()
        End With
    End Sub

    ''' <summary>
    ''' Copies every detail field into Guia with the typed getter matching its column: driver,
    ''' vehicle and depot as Int16, weight and amount as Decimal, and both checkboxes as strings. DT
    ''' is just a second name for DP. Add and modify both call this before validation, so Guia
    ''' reflects the panel at save time.
    ''' </summary>
    Private Sub PasoValores()
        Dim DT = DP
        Guia.NUMERO_ = DP.items(CamposGUIAS.NUMERO_).ValInt32
        Guia.CUENTA_ = DP.items(CamposGUIAS.CUENTA_).ValInt32
        Guia.FECCAR_ = DT.items(CamposGUIAS.FECCAR_).ValDateTime
        Guia.TRANSP_ = DT.items(CamposGUIAS.TRANSP_).ValInt32
        Guia.CHOFER_ = DT.items(CamposGUIAS.CHOFER_).ValInt16
        Guia.VEHICU_ = DT.items(CamposGUIAS.VEHICU_).ValInt16
        Guia.REMITO_ = DT.items(CamposGUIAS.REMITO_).ValInt32
        Guia.FACTUR_ = DT.items(CamposGUIAS.FACTUR_).ValInt32
        Guia.NUMRUT_ = DT.items(CamposGUIAS.NUMRUT_).ValInt32
        Guia.BULTOS_ = DT.items(CamposGUIAS.BULTOS_).ValInt32
        Guia.KILOS_ = DT.items(CamposGUIAS.KILOS_).ValDecimal
        Guia.MONTO_ = DT.items(CamposGUIAS.MONTO_).ValDecimal
        Guia.DESCRI_ = DT.items(CamposGUIAS.DESCRI_).ValString
        Guia.DESPAG_ = DT.items(CamposGUIAS.DESPAG_).ValString
        Guia.ENVASE_ = DT.items(CamposGUIAS.ENVASE_).ValString
        Guia.ORIGEN_ = DT.items(CamposGUIAS.ORIGEN_).ValInt16
        Guia.DESTIN_ = DT.items(CamposGUIAS.DESTIN_).ValInt32
    End Sub

    ''' <summary>
    ''' The filters are copied here on the UI thread, so the worker never touches FP. RunWorkerAsync
    ''' raises InvalidOperationException if a query is still running, so FP_Consultar calls this
    ''' only when BW1 is idle.
    ''' </summary>
    Private Sub Consultar()
        ' Clears the grid before the worker refills dtGuias.
        DG.Reset()
        DiccionarioFP = FP.Filtros

        ' The Iniciando key selects the query branch in RunAsyncProcess and the grid-binding
        ' branch in EndAsyncProcess.
        BW1.RunWorkerAsync(clsLocal.Iniciando)
    End Sub

    Private Sub FP_Consultar(cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar
        ' A filter request arriving while a query is running is dropped, not queued.
        If Not BW1.IsBusy Then Consultar()
    End Sub

    ''' <summary>
    ''' Search helpers for the filter panel: accounts, routes from the RUTAS table, and transports.
    ''' </summary>
    Private Sub FP_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case CamposGUIAS.CUENTA_
                bh = Sis.GetBusHelperCuentas(1, Nothing, False, False)
            Case CamposGUIAS.NUMRUT_
                bh = Sis.GetBuscadorHelperXTabla(TABLAS.RUTAS, "", Nothing, "", 500, "", "")
            Case CamposGUIAS.TRANSP_
                bh = Sis.GetBusHelperTransportes()
        End Select
    End Sub

    ''' <summary>
    ''' The date filters default to a one-month window ending on the server date, not on the local
    ''' clock.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case clsLocal.FILTRO_FechaDesde
                d.Valor = Ent.FechaServer.AddMonths(-1)
            Case clsLocal.FILTRO_FechaHasta
                d.Valor = Ent.FechaServer
        End Select
    End Sub

    ''' <summary>
    ''' Keeps Guia.NUMERO_ on the chosen row, which the delete branch and ticket printing read
    ''' later. Row changes are ignored while the worker reloads the grid.
    ''' </summary>
    Private Sub DG_CambioFilaSeleccionada(ByVal r As System.Windows.Forms.DataGridViewRow) Handles DG.CambioFilaSeleccionada
        Try
            If Not r Is Nothing And Not BW1.IsBusy Then
                Guia.NUMERO_ = NNInt32(r.Cells(CamposGUIAS.NUMERO_).Value)
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each search item is filled from the same-named column of the selected row. Setting the
    ''' account reloads the remito, factura and destination helpers, and setting the transport
    ''' reloads driver and vehicle, because DP_NecesitoBuscadorHelper filters those by the value
    ''' just set.
    ''' </summary>
    Private Sub DP_EnlazaDato(d As BaseForms.DataItem) Handles DP.EnlazaDato
        Select Case d.Nombre
            Case CamposGUIAS.CUENTA_
                d.Valor(True) = NNInt32(DG.FilaSeleccionada(CamposGUIAS.CUENTA_))
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.REMITO_))
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.FACTUR_))
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.DESTIN_))
            Case CamposGUIAS.TRANSP_
                d.Valor(True) = NNInt32(DG.FilaSeleccionada(CamposGUIAS.TRANSP_))
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.CHOFER_))
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.VEHICU_))
            Case CamposGUIAS.CHOFER_
                d.Valor(True) = NNInt32(DG.FilaSeleccionada(CamposGUIAS.CHOFER_))
            Case CamposGUIAS.VEHICU_
                d.Valor(True) = NNInt32(DG.FilaSeleccionada(CamposGUIAS.VEHICU_))
            Case CamposGUIAS.REMITO_
                d.Valor(True) = NNInt32(DG.FilaSeleccionada(CamposGUIAS.REMITO_))
            Case CamposGUIAS.FACTUR_
                d.Valor(True) = NNInt32(DG.FilaSeleccionada(CamposGUIAS.FACTUR_))
            Case CamposGUIAS.NUMRUT_
                d.Valor(True) = NNInt32(DG.FilaSeleccionada(CamposGUIAS.NUMRUT_))
            Case CamposGUIAS.DESTIN_
                ' Destination is shown as text taken from the row's TABLAS.CUENTAS column rather
                ' than set as a value.
                CType(d.Control, BuscadorTextBox).Texto = NNString(DG.FilaSeleccionada(TABLAS.CUENTAS))
        End Select
    End Sub

    ''' <summary>
    ''' Emission date defaults to the local clock through Now(); every other detail item starts
    ''' empty.
    ''' </summary>
    Private Sub DP_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles DP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case CamposGUIAS.FECCAR_
                d.Valor = Now()
            Case Else
                d.Valor = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Helpers here depend on the panel's current account or transport. Account 0 adds no filter,
    ''' so remitos, facturas and destinations are not restricted; account 1234 gives Filtros
    ''' {FILTRO_Cuenta: 1234}, or FILTRO_CuentaDestino for destinations. Driver and vehicle always
    ''' receive the transport number, even 0.
    ''' </summary>
    Private Sub DP_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case CamposGUIAS.CUENTA_
                bh = Sis.GetBusHelperCuentas(1, Nothing, False, False)
            Case CamposGUIAS.REMITO_
                Dim Filtros As New Dictionary(Of String, Object)
                If DP.items(CamposGUIAS.CUENTA_).ValInt32 <> 0 Then
                    Filtros.Add(clsLocal.FILTRO_Cuenta, DP.items(CamposGUIAS.CUENTA_).ValInt32)
                End If
                bh = Sis.GetBuscadorHelper(clsLocal.BUSCADOR_RemitosXCuenta, Filtros)
            Case CamposGUIAS.FACTUR_
                Dim Filtros As New Dictionary(Of String, Object)
                If DP.items(CamposGUIAS.CUENTA_).ValInt32 <> 0 Then
                    Filtros.Add(clsLocal.FILTRO_Cuenta, DP.items(CamposGUIAS.CUENTA_).ValInt32)
                End If
                bh = Sis.GetBuscadorHelper(clsLocal.BUSCADOR_FacturasXCuenta, Filtros)
            Case CamposGUIAS.NUMRUT_
                bh = Sis.GetBuscadorHelperXTabla(TABLAS.RUTAS, CamposRUTAS.NOMBRE_, Nothing, "", 500, "", "")
            Case CamposGUIAS.TRANSP_
                bh = Sis.GetBusHelperTransportes()
            Case CamposGUIAS.CHOFER_
                bh = Sis.GetBusHelperChoferesXTransporte(DP.items(CamposGUIAS.TRANSP_).ValInt32)
            Case CamposGUIAS.VEHICU_
                bh = Sis.GetBusHelperVehiculosXTransporte(DP.items(CamposGUIAS.TRANSP_).ValInt32)
            Case CamposGUIAS.DESTIN_
                Dim Filtros As New Dictionary(Of String, Object)
                If DP.items(CamposGUIAS.CUENTA_).ValInt32 <> 0 Then
                    Filtros.Add(clsLocal.FILTRO_CuentaDestino, DP.items(CamposGUIAS.CUENTA_).ValInt32)
                End If
                bh = Sis.GetBuscadorHelper(clsLocal.BUSCADOR_DestinosXCuenta, Filtros)
        End Select
    End Sub

    ''' <summary>
    ''' Confirming a new transport reloads the driver and vehicle helpers and clears both values,
    ''' since they belonged to the previous transport. Confirming an account reloads its three
    ''' dependent helpers and puts back the destination held in Guia.DESTIN_.
    ''' </summary>
    Private Sub DPDatos_BuscadorPresionaEnter(d As BaseForms.DataItem) Handles DP.BuscadorPresionaEnter
        Select Case d.Nombre

            Case CamposGUIAS.TRANSP_
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.CHOFER_))
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.VEHICU_))
                DP.items(CamposGUIAS.CHOFER_).Valor = ""
                DP.items(CamposGUIAS.VEHICU_).Valor = ""
            Case CamposGUIAS.CUENTA_
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.REMITO_))
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.FACTUR_))
                DP.RecargarBuscadorHelper(DP.items(CamposGUIAS.DESTIN_))
                DP.items(CamposGUIAS.DESTIN_).Valor = Guia.DESTIN_
        End Select
    End Sub

    ''' <summary>
    ''' The depot combo is filled with every DEPOSITOS row on each request, storing NUMERO_ and
    ''' showing NOMBRE_.
    ''' </summary>
    Private Sub DP_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As KryptonComboBox) Handles DP.NecesitoComboBox
        If d.Nombre = CamposGUIAS.ORIGEN_ Then
            Dim obj As New DEPOSITOS(Ent)
            obj.Consultar(obj.dt)
            cbo.DataSource = obj.dt
            cbo.ValueMember = CamposDEPOSITOS.NUMERO_
            cbo.DisplayMember = CamposDEPOSITOS.NOMBRE_
        End If
    End Sub

    ''' <summary>
    ''' Aceptar runs in order: panel errors, permission, PasoValores, optional ValidarGuia, save
    ''' with a LOGS entry, optional ticket. Validation failures show a message and exit without
    ''' reloading; a failed save is thrown so the catch shows ERROR_Guardar with the reason from
    ''' Cancelar.
    ''' </summary>
    Private Sub BTGeneral_HizoClick(d As BaseForms.DataItem) Handles BTGeneral.HizoClick
        Try
            Dim Cancelar As String = ""
            Select Case d.Nombre
                Case clslocal.BGENERAL_Aceptar
                    If DP.HayErrores() Then Exit Sub
                    Dim obj As New LOGS(Ent2)
                    If Crud1.Estado = clslocal.Agregando Then

                        ' The permission is checked again at save time even though the Agregar
                        ' button already checked it.
                        If Not Ent.UH.TienePermiso(clsLocal.PERMISO_ABM_Datos) Then
                            SinPermiso("") : Exit Sub
                        End If

                        Me.PasoValores()

                        If Me.SinValidar = 0 Then
                            If Not Sis.ValidarGuia(Guia, Cancelar) Then
                                MsgBox(clsLocal.AVISO_No_puede + Cancelar, MsgBoxStyle.Information, clsLocal.AVISO_Titulo, clsLocal.ERROR_Titulo, "", 0, False)
                                Exit Sub
                            End If
                        End If


                        ' The number read from the panel is replaced by zero before adding, so the
                        ' panel's number is not passed to Agregar.
                        Guia.NUMERO_ = 0

                        obj.CASOUS_ = clsLocal.LOGS_Agrego
                        ' Log observation is the fixed prefix followed by the description and a
                        ' closing quote.
                        obj.OBSERV_ = clsLocal.LOGS_ObservacionesAgrego + Guia.DESCRI_ + "'"

                        If Not Guia.Agregar(False, Cancelar, obj) Then
                            Throw New Exception(clsLocal.AVISO_NoSePudoAgregar + Cancelar)
                        Else
                            ' Yes triggers the same path as the ticket button, which prints export
                            ' NumExp.
                            If Me.NumExp <> 0 AndAlso MsgBox(clsLocal.AVISO_seguroImprimir, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, clsLocal.AVISO_Titulo, clsLocal.ERROR_Titulo, "", 0, False) = MsgBoxResult.Yes Then
                                Me.BTOpciones_HizoClick(Me.BTOpciones.Items(clsLocal.BOPCIONES_ImpresionCT_Ticket))
                            End If


                        End If
                    End If
                    If Crud1.Estado = clslocal.Modificando Then
                        If Not Ent.UH.TienePermiso(clsLocal.PERMISO_ABM_Modificar) Then
                            SinPermiso("") : Exit Sub
                        End If
                        Me.PasoValores()
                        If SinValidar = 0 Then
                            If Not Sis.ValidarGuia(Guia, Cancelar) Then
                                MsgBox(clsLocal.AVISO_No_puede + Cancelar, MsgBoxStyle.Information, clsLocal.AVISO_Titulo, clsLocal.ERROR_Titulo, "", 0, False)
                                Exit Sub
                            End If
                        End If

                        ' Modify mirrors add but keeps the number copied from the panel, so
                        ' Modificar targets that guide.
                        obj.CASOUS_ = clsLocal.LOGS_Modifico
                        obj.OBSERV_ = clsLocal.LOGS_ObservacionesModifico + Guia.DESCRI_ + "'"

                        If Not Guia.Modificar("", Cancelar, obj) Then
                            Throw New Exception(clsLocal.AVISO_NoSePudoModificar + Cancelar)

                        Else

                            If Me.NumExp <> 0 AndAlso MsgBox(clsLocal.AVISO_seguroImprimir, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, clsLocal.AVISO_Titulo, clsLocal.ERROR_Titulo, "", 0, False) = MsgBoxResult.Yes Then
                                Me.BTOpciones_HizoClick(Me.BTOpciones.Items(clsLocal.BOPCIONES_ImpresionCT_Ticket))
                            End If

                        End If

                    End If
                    If Crud1.Estado = clslocal.Eliminando Then

                        If Not Ent.UH.TienePermiso(clsLocal.PERMISO_ABM_Borrar) Then
                            SinPermiso("") : Exit Sub
                        End If
                        obj.CASOUS_ = clsLocal.LOGS_Elimino
                        ' Runs with Guia.NUMERO_ set from the selected grid row, before DESCRI_ is
                        ' read into the log text; PasoValores is not called on delete.
                        Guia.Validar()
                        obj.OBSERV_ = clsLocal.LOGS_ObservacionesElimino + Guia.DESCRI_ + "'"
                        ' DefaultButton2 makes No the default answer, so pressing Enter does not
                        ' delete.
                        If MsgBox(clsLocal.AVISO_seguro, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, clsLocal.AVISO_Titulo, clsLocal.ERROR_Titulo, "", 0, False) = MsgBoxResult.Yes Then

                            If Not Guia.Eliminar("", False, Cancelar, obj) Then
                                Throw New Exception(clsLocal.AVISO_NoSePudoEliminar + Cancelar)
                            End If

                        End If

                    End If
                    ' Reached after any branch that did not exit early, including a declined
                    ' deletion; it returns Crud1 to its idle state and reloads the grid.
                    Crud1.CambiarEstado(clslocal.Iniciando)
                    Consultar()

            End Select
        Catch ex As Exception
            Excepciones.MostrarError(clsLocal.ERROR_Guardar, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. Worker and event are stored on Ent before the query, and the
    ''' Iniciando branch reads only DiccionarioFP, the snapshot taken on the UI thread.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Select Case e.Argument.ToString
            Case clsLocal.Iniciando
                Worker.ReportProgress(0, clsLocal.MensajeInicio)
                Me.dtGuias = Sis.ConsultarGuias(DiccionarioFP)
            Case clsLocal.Finalizando
                Worker.ReportProgress(0, clsLocal.MensajeInicio)

        End Select
    End Sub

    ''' <summary>
    ''' Binds the fetched table and enables modify, delete, listing and, when present, ticket only
    ''' if rows came back; zero rows disables them all.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case clsLocal.Iniciando
                    DG.DSource = Me.dtGuias
                    DG.SetearGrilla()
                    BTOpciones.Items(clsLocal.BOPCIONES_Modificar).Control.Enabled = dtGuias.Rows.Count > 0
                    BTOpciones.Items(clsLocal.BOPCIONES_Eliminar).Control.Enabled = dtGuias.Rows.Count > 0
                    BTOpciones.Items(mensajes.ListarDocumentos).Control.Enabled = dtGuias.Rows.Count > 0

                    If Me.NumExp <> 0 Then
                        BTOpciones.Items(clsLocal.BOPCIONES_ImpresionCT_Ticket).Control.Enabled = dtGuias.Rows.Count > 0
                    End If
                Case clsLocal.Finalizando

            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Crud1's button bar, not BTOpciones's own event. Add, modify and delete only check
    ''' permission here, and on denial the form returns to Iniciando.
    ''' </summary>
    Private Sub BTOpciones_HizoClick(d As BaseForms.DataItem) Handles Crud1.BotoneraABMClick
        Select Case d.Nombre
            Case clsLocal.BOPCIONES_Agregar
                If Not Ent.UH.TienePermiso(clsLocal.PERMISO_ABM_Datos) Then
                    SinPermiso(clsLocal.SINPERMISO_Agregar)
                    Crud1.CambiarEstado(clslocal.Iniciando)
                    Exit Sub
                End If
            Case clsLocal.BOPCIONES_Modificar
                If Not Ent.UH.TienePermiso(clsLocal.PERMISO_ABM_Modificar) Then
                    SinPermiso(clsLocal.SINPERMISO_Modificar)
                    Crud1.CambiarEstado(clslocal.Iniciando)
                    Exit Sub
                End If
            Case clsLocal.BOPCIONES_Eliminar
                If Not Ent.UH.TienePermiso(clsLocal.PERMISO_ABM_Borrar) Then
                    SinPermiso(clsLocal.SINPERMISO_Eliminar)
                    Crud1.CambiarEstado(clslocal.Iniciando)
                    Exit Sub
                End If
            Case Mensajes.ListarDocumentos
                If Not Ent.UH.TienePermiso(clsLocal.PERMISO_Listar) Then
                    SinPermiso(clsLocal.SINPERMISO_Listar)
                    Crud1.CambiarEstado(clsLocal.Iniciando)
                    Exit Sub
                End If
                Cursor.Current = Cursors.WaitCursor
                Dim Rep As New BaseForms.FastReportes
                With Rep
                    .PH = Ent.PH
                    .Tipo = TiposDeReportes.Listado
                    .Items.Clear()
                    ' Rows are grouped by client in the listing.
                    .Items.Add(clsLocal.COLUMNA_Cliente, [REM].CLIENTE, 50).Grupo = clsLocal.COLUMNA_Cliente
                    .Items.Add(CamposGUIAS.NUMERO_, [REM].NUMERO, 5)
                    .Items.Add(clsLocal.COLUMNA_Transportista, "Transportista", 15)
                    .Items.Add(CamposGUIAS.CUENTA_, [REM].CUENTA, 5)
                    .Items.Add(clsLocal.COLUMNA_Emitido, [REM].EMITIDO, 19)
                    .Items.Add(TABLAS.CUENTAS, [REM].DESTINO, 45)
                    .Items.Add(CamposGUIAS.BULTOS_, [REM].BULTOS, 6)
                    .Items.Add(CamposGUIAS.NUMRUT_, [REM].ENTREGA, 5)
                    .FontSize = 8
                    ' Rows are sorted by ORDEN_Guias into a copy; CopyToDataTable throws on an
                    ' empty selection, and this button is enabled only when dtGuias has rows.
                    .dv = dtGuias.Select("", clsLocal.ORDEN_Guias).CopyToDataTable().DefaultView
                    .Apaisada = False
                    .Titulo = TitulosReportes.listaDeGuias
                    ' The report header shows the filters that produced the grid.
                    .Filtros = Me.FP.FiltrosAplicados
                    .FontSize = 8
                    .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                    .PieDePagina = Ent.Empresa.NOMBRE_ & " - " & Ent.Empresa.DOMICI_ & " - " & Ent.Empresa.TELEFO_
                    .SinTotales = True
                    .CortaPalabras = True
                    .PreView()
                End With
                Cursor.Current = Cursors.Default
            Case clsLocal.BOPCIONES_ImpresionCT_Ticket
                ' Prints the export stored in NumExp, not one chosen from the grid.
                IntelliReport(Me.NumExp)
        End Select
    End Sub
    ''' <summary>
    ''' Builds a report from a stored export definition: the export must validate, its detail rows
    ''' are loaded, each valid detail contributes one query result named after it, and the export's
    ''' FASTRE_ layout renders the DataSet.
    ''' </summary>
    Private Sub IntelliReport(ByVal Numero As Integer)
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim BEExp As New SylaVel.BEExportaciones(Ent), Exportacion As New EXPORTACIONES(Ent), DetalleExp As New DETEXPORTACIONES(Ent)

            Exportacion.NUMERO_ = Numero

            If Not Exportacion.Validar Then
                MsgBox(clsLocal.AVISO_TEXTO_NumeroDeExportacion, MsgBoxStyle.Information, clsLocal.AVISO_Titulo, clsLocal.ERROR_Titulo, "", 0, False)
                Exit Sub
            End If

            Dim dtDetalles As New System.Data.DataTable
            ' Selects detail rows whose PLANTI_ equals the export number, with the where clause
            ' built by concatenating clsLocal pieces and the number.
            DetalleExp.Consultar(dtDetalles, clsLocal.WHER + CamposDETEXPORTACIONES.PLANTI_ & clsLocal.IGUAL & Exportacion.NUMERO_)

            If dtDetalles Is Nothing OrElse dtDetalles.Rows.Count = 0 Then
                MsgBox(Mensajes.noHayDetalles_, MsgBoxStyle.Information, clsLocal.AVISO_Titulo, clsLocal.ERROR_Titulo, "", 0, False)
                Exit Sub
            End If

            Dim Dataset As New System.Data.DataSet

            ' Each detail query receives the selected guide's number as its numeric parameter.
            Dim Filtros As New Dictionary(Of String, Object) From
      {
         {clsLocal.XML_Parametro_Numero, Guia.NUMERO_}
      }

            For Each r As System.Data.DataRow In dtDetalles.Rows
                DetalleExp.NUMERO_ = NNInt32(r(CamposDETEXPORTACIONES.NUMERO_))
                ' Details that fail Validar are skipped, so the DataSet can hold fewer tables than
                ' there are detail rows.
                If DetalleExp.Validar Then
                    Dim dt = BEExp.ConsultarQueryExportacion(Filtros, DetalleExp.NUMERO_)
                    ' Tables are named after the detail so the layout can bind each one by name.
                    dt.TableName = DetalleExp.NOMBRE_
                    Dataset.Tables.Add(dt)
                End If
            Next

            Dim Rep As New BaseForms.FastReportes
            Rep.DSource = Dataset
            Rep.xml = Exportacion.FASTRE_
            Rep.PreView()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

End Class
