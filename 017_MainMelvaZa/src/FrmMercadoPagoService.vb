' Manages the link between this system's local branches and registers and the stores and points of
' sale held by the Mercado Pago payment service, shown on two navigator tabs. Each remote
' operation is started through BW1 with an operation name. RunAsyncProcess performs the remote
' call, and EndAsyncProcess, keyed by the same name, rebinds the grids and writes the local IDMEPA
' link. Grid row changes fill the data panels and record the selected row's ids in fields that the
' edit, delete and worker steps read later. Edits pass Nothing for values the user left unchanged
' and, once the provider accepts, move the external id from whichever local rows held it to the
' one chosen in the panel.
Imports System.IO
Imports System.Net
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes.FuncionesComunes
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class FrmMercadoPagoService
    Inherits FrmBase

#Region "Enums y Property Accessors"

    ''' <summary>
    ''' Cajas takes the value 2 implicitly. TabActual maps navigator page names onto these values.
    ''' </summary>
    Public Enum ETabsMercadoPagoService
        Sucursales = 1
        Cajas
    End Enum

    ''' <summary>
    ''' Declared Default, so indexing the form with an external id, as in Me("S1"), calls this
    ''' lookup. It returns 0 when no local branch holds the id. If several do, the first row
    ''' returned wins.
    ''' </summary>
    Default Public ReadOnly Property NumeroSucursalMelvaZaAsociada(storeExternalId As String) As Short
        Get
            'Buscar en la tabla sucursales el número con el cual fue guardado el ExternalId del local de mercado pago
            Dim numeroSucursal As Short = 0
            ' Single quotes are doubled so the external id can sit inside the SQL literal. The
            ' query reuses the shared dt of sucursalMelvaZa, so it overwrites whatever that table
            ' held.
            sucursalMelvaZa.Consultar(sucursalMelvaZa.dt, "WHERE IDMEPA = '" & Replace(storeExternalId, "'", "''") & "'")

            If sucursalMelvaZa.dt.Rows.Count > 0 Then
                numeroSucursal = NNInt16(sucursalMelvaZa.dt.Rows(0)("NUMERO"))
            End If
            Return numeroSucursal
        End Get
    End Property

    ''' <summary>
    ''' Unlike the branch lookup, this property is not Default, so it must be called by name. Only
    ''' the first matching row is used.
    ''' </summary>
    Public ReadOnly Property NumeroCajaMelvaZaAsociada(posExternalId As String) As Int16
        Get
            'Buscar en la tabla cajas el número con el cual fue guardado el ExternalId de la caja de mercado pago
            Dim numeroCaja As Short = 0
            ' Same lookup for registers. It returns 0 when the point of sale is linked to no local
            ' register, and it overwrites cajaMelvaZa.dt.
            cajaMelvaZa.Consultar(cajaMelvaZa.dt, "WHERE IDMEPA = '" & Replace(posExternalId, "'", "''") & "'")

            If cajaMelvaZa.dt.Rows.Count > 0 Then
                numeroCaja = NNInt16(cajaMelvaZa.dt.Rows(0)("NUMERO"))
            End If
            Return numeroCaja
        End Get
    End Property

    ''' <summary>
    ''' Any page other than pagCajas, including an unexpected name, is reported as Sucursales. The
    ''' branch tab is therefore the fallback for every tab-dependent Select Case.
    ''' </summary>
    Public ReadOnly Property TabActual As ETabsMercadoPagoService
        Get
            Dim selectedNavPageName = navIntegracionMercadoPago.SelectedPage.Name
            Dim retVal As ETabsMercadoPagoService = ETabsMercadoPagoService.Sucursales

            Select Case selectedNavPageName
                Case "pagSucursales"
                    retVal = ETabsMercadoPagoService.Sucursales
                Case "pagCajas"
                    retVal = ETabsMercadoPagoService.Cajas
            End Select

            Return retVal
        End Get
    End Property

#End Region

#Region "Variables Miembro"

    Private Sis As SylaVel.Sistema
    Private Log As LOGS
    Private _mercadoPagoHelper As SylaVel.BEServicioMP
    Private dtSucursales As DataTable
    Private dtCajas As DataTable

    ''' <summary>
    ''' Id and external id of the row last selected in the visible grid, written by
    ''' SetDatosSucursalSeleccionada or SetDatosCajaSeleccionada. The worker uses them to address
    ''' the remote element and to clear old local links.
    ''' </summary>
    Private elementoActualId As String
    Private elementoActualExternalId As String

    ''' <summary>
    ''' Values passed to the worker. The Modificar methods set each to Nothing when the panel
    ''' matches the grid, which tells the helper to leave that field as is. The add dialog fills all
    ''' three.
    ''' </summary>
    Private nuevoElementoName As String
    Private nuevoElementoExternalId As String
    Private nuevoElementoStoreExternalId As String

    ''' <summary>
    ''' Written inside RunAsyncProcess and read by EndAsyncProcess after the worker finishes, so the
    ''' local update is skipped when the provider rejects a change.
    ''' </summary>
    Private resultadoModificacion As Boolean

    ''' <summary>
    ''' Entity objects created once in InicializarForm and reused by the lookups, the link writes
    ''' and the cleanup loops. Their field values and dt change with each use.
    ''' </summary>
    Private sucursalMelvaZa As SUCURSALES
    Private cajaMelvaZa As CAJAS

#End Region

#Region "Propiedades"

    Public Property MercadoPagoHelper() As SylaVel.BEServicioMP
        Get
            ' Created on first access with the current Ent, so no helper exists until a query or
            ' action needs it. Assigning a value replaces it.
            If _mercadoPagoHelper Is Nothing Then

                _mercadoPagoHelper = New SylaVel.BEServicioMP(Ent)
            End If
            Return _mercadoPagoHelper
        End Get
        Set(ByVal value As SylaVel.BEServicioMP)
            _mercadoPagoHelper = value
        End Set
    End Property

#End Region

#Region "Eventos"

    ''' <summary>
    ''' InicializarForm runs first. It creates the entities that the lookups use and starts the
    ''' first branch query.
    ''' </summary>
    Private Sub FrmArticulosNew_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '---- Inicializa form y sus colecciones de controles ----
        InicializarForm()

        '---- Configura los controles----
        ConfigurarControles()
    End Sub

    ''' <summary>
    ''' Each tab switch reloads that tab's list from the provider. The request is dropped if the
    ''' worker is already busy.
    ''' </summary>
    Private Sub NavIntegracionMercadoPago_SelectedPageChanged(sender As Object, e As EventArgs) Handles navIntegracionMercadoPago.SelectedPageChanged
        Select Case TabActual
            Case ETabsMercadoPagoService.Sucursales
                ConsultarSucursales()
            Case ETabsMercadoPagoService.Cajas
                ConsultarCajas()
        End Select
    End Sub

    ''' <summary>
    ''' Fills the STOREID list of the add-register dialog with the remote stores, keeping each
    ''' store's external id as the value. This call runs directly in the handler, not through the
    ''' worker.
    ''' </summary>
    Private Sub Dialog_DPNecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles dialog.DP_NecesitoComboBoxEvent
        Select Case d.Nombre
            Case "STOREID"
                Dim sucursales = MercadoPagoHelper.BuscarSucursales()

                cbo.DataSource = sucursales
                cbo.ValueMember = "IDMEPA"
                cbo.DisplayMember = "NOMBRE"
        End Select
    End Sub

    ''' <summary>
    ''' The dialog stays open here, and EndAsyncProcess closes it once AgregarCaja finishes. If the
    ''' worker is busy, the click does nothing and the values can be submitted again.
    ''' </summary>
    Private Sub Dialog_BTOpciones_HizoClick(d As BaseForms.DataItem) Handles dialog.BTOpciones_HizoClick
        If d.Nombre = ACCEPT AndAlso Not dialog.DP.HayErrores() Then

            nuevoElementoExternalId = dialog.DP.items("IDMEPA").ValString
            nuevoElementoStoreExternalId = dialog.DP.items("STOREID").ValString
            nuevoElementoName = dialog.DP.items("NOMBRE").ValString

            If Not BW1.IsBusy Then BW1.RunWorkerAsync("AgregarCaja")
        End If
    End Sub

    ''' <summary>
    ''' The QR address from the data panel is handed to the shell, which opens it with the default
    ''' handler for that address.
    ''' </summary>
    Private Sub PB_Click(sender As Object, e As EventArgs) Handles PB.Click
        Cursor = Cursors.WaitCursor

        'Abrir ventana QR al hacer click
        System.Diagnostics.Process.Start(dpDatosCaja.items("URLQR").ValString)

        Cursor = Cursors.Default
    End Sub

    Private Sub PB_MouseEnter(sender As Object, e As EventArgs) Handles PB.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub PB_MouseLeave(sender As Object, e As EventArgs) Handles PB.MouseLeave
        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Eventos de Grillas"

    ''' <summary>
    ''' Grid rows are bound to DataRowView items, so the underlying DataRow is passed on to fill the
    ''' panel.
    ''' </summary>
    Private Sub DgSucursales_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgSucursales.CambioFilaSeleccionada
        SetDatosSucursalSeleccionada(DirectCast(r.DataBoundItem, DataRowView).Row)
    End Sub

    Private Sub DgCajas_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgCajas.CambioFilaSeleccionada
        SetDatosCajaSeleccionada(DirectCast(r.DataBoundItem, DataRowView).Row)
    End Sub

#End Region

#Region "Eventos DataPanel"

    ''' <summary>
    ''' CODSUC lists every local branch, with its NUMERO as value. After a branch edit,
    ''' EndAsyncProcess reads the chosen NUMERO to decide which branch receives the external id.
    ''' </summary>
    Private Sub DpDatosSucursal_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles dpDatosSucursal.NecesitoComboBox
        Dim dt As New DataTable

        Select Case d.Nombre
            Case "CODSUC"
                Call New SUCURSALES(Ent).Consultar(dt)
                cbo.DataSource = dt
                cbo.ValueMember = "NUMERO"
                cbo.DisplayMember = "DESCRIPCION"
            Case C_CADENAVACIA
        End Select
    End Sub

    Private Sub DpDatosCaja_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles dpDatosCaja.NecesitoComboBox
        Dim dt As New DataTable

        Select Case d.Nombre
            Case "CODCAJA"
                Call New CAJAS(Ent).Consultar(dt)
                ' An extra row with every column empty is added after the query, so the list has
                ' an entry with no register number.
                dt.Rows.Add()
                cbo.DataSource = dt
                cbo.ValueMember = "NUMERO"
                cbo.DisplayMember = "DESCRIPCION"
        End Select
    End Sub

#End Region

#Region "Eventos de Botoneras"

    ''' <summary>
    ''' EDIT, ADD and REPORT act on the visible tab. On the branches tab, ADD and REPORT open
    ''' provider web pages instead of running local actions. On the registers tab, they open the add
    ''' dialog or delete the selected register after a Yes answer.
    ''' </summary>
    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case EDIT
                '---Alterna edición---
                AlternarEdicion(True)
            Case ADD
                If TabActual = ETabsMercadoPagoService.Sucursales Then
                    System.Diagnostics.Process.Start(SylaVel.BEServicioMP.MP_URL_LOCALES_CREAR)
                Else
                    AgregarCaja()
                End If
            Case REPORT
                If TabActual = ETabsMercadoPagoService.Sucursales Then
                    System.Diagnostics.Process.Start(SylaVel.BEServicioMP.MP_URL_LOCALES_CONSULTAR)
                Else
                    If MsgBox(USTED_DESEA_ELIMINAR, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, C_ADVERTENCIA, ATENCION) = MsgBoxResult.Yes Then
                        EliminarCaja()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' ACCEPT leaves edit mode before starting the save, so the panel and grid are back in pointer
    ''' mode while the worker runs. CANCEL reloads the tab's list from the provider instead of
    ''' restoring the panel directly.
    ''' </summary>
    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case ACCEPT
                '---Alterna edición---
                AlternarEdicion(False)

                Select Case TabActual
                    Case ETabsMercadoPagoService.Sucursales
                        ModificarSucursal()
                    Case ETabsMercadoPagoService.Cajas
                        ModificarCaja()
                End Select
            Case CANCEL
                '---Alterna edición---
                AlternarEdicion(False)

                Select Case TabActual
                    Case ETabsMercadoPagoService.Sucursales
                        ConsultarSucursales()
                    Case ETabsMercadoPagoService.Cajas
                        ConsultarCajas()
                End Select
            Case [EXIT]
                Me.Close()
        End Select
    End Sub

#End Region

#Region "Procesos Async"

    ''' <summary>
    ''' Receives the DoWork event args with the argument given to RunWorkerAsync. Each name here
    ''' matches a Case in EndAsyncProcess, which does the grid and local-table work afterwards. Ent
    ''' is given the worker and its event args before any call.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, C_INICIANDO)

        Select Case e.Argument.ToString
            Case "ConsultarSucursales"
                dtSucursales = MercadoPagoHelper.BuscarSucursales()
            Case "CrearSucursal"
                MercadoPagoHelper.CrearSucursal()
            Case "ModificarSucursal"
                ' The old external id is cleared from every local branch only after the provider
                ' has accepted the change. If ModificarSucursal returns False or throws, the local
                ' link is kept as it was.
                ' Name and external id are Nothing when they were not edited.
                resultadoModificacion = MercadoPagoHelper.ModificarSucursal(elementoActualId, nuevoElementoExternalId, nuevoElementoName)
                If resultadoModificacion Then LimpiarReferenciasASucursalMP(elementoActualExternalId)
            Case "ConsultarCajas"
                dtCajas = MercadoPagoHelper.BuscarCajas(C_CADENAVACIA)
            Case "AgregarCaja"
                MercadoPagoHelper.CrearCaja(nuevoElementoExternalId, nuevoElementoStoreExternalId, nuevoElementoName, False)
            Case "ModificarCaja"
                ' Only the register's id, store and name go to the provider here.
                ' nuevoElementoExternalId is used later, only for the local link in
                ' EndAsyncProcess.
                resultadoModificacion = MercadoPagoHelper.ModificarCaja(elementoActualId, nuevoElementoStoreExternalId, nuevoElementoName)
                If resultadoModificacion Then LimpiarReferenciasACajaMP(elementoActualExternalId)
            Case "EliminarCaja"
                MercadoPagoHelper.EliminarCaja(elementoActualId)
        End Select
    End Sub

    ''' <summary>
    ''' CurrentAsyncProcess carries the same operation name given to RunWorkerAsync. Any exception
    ''' thrown in these steps, including the DataException for a rejected change, goes to
    ''' ProcesarExcepciones and leaves the rest of that Case undone.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case "ConsultarSucursales"
                    With dgSucursales
                        .DSource = dtSucursales
                        .Pie = C_TOTAL_FILAS & NNInt32(dtSucursales.Rows.Count)
                        .SetearGrilla()
                        ' Reselecting the remembered row lets the panel and the stored ids follow
                        ' the reloaded data. With no rows, the call is skipped.
                        If dtSucursales.Rows.Count > 0 Then
                            dgSucursales.SeleccionarFila(dgSucursales.FilaSeleccionada)
                        End If
                    End With
                Case "ConsultarCajas"
                    With dgCajas
                        .DSource = dtCajas
                        .Pie = C_TOTAL_FILAS & NNInt32(dtCajas.Rows.Count)
                        .SetearGrilla()
                        If dtCajas.Rows.Count > 0 Then
                            dgCajas.SeleccionarFila(dgCajas.FilaSeleccionada)
                        End If
                    End With
                ' Worked case: branch 3 held external id S1, and the user picks branch 5 while
                ' keeping S1. The worker has already cleared S1 from branch 3, and the lines below
                ' write S1 to branch 5. When the id was not edited, nuevoElementoExternalId is
                ' Nothing, so the current one is written back.
                Case "ModificarSucursal"
                    If Not resultadoModificacion Then Throw New DataException(SE_DETECTO_UN_ERROR_EN_LA_BASE_DE_DATOS)

                    If nuevoElementoExternalId Is Nothing Then
                        nuevoElementoExternalId = elementoActualExternalId
                    End If

                    With sucursalMelvaZa
                        .NUMERO_ = dpDatosSucursal.items("CODSUC").ValInt16
                        .Validar()
                        .IDMEPA_ = nuevoElementoExternalId

                        .Modificar()
                    End With
                    ConsultarSucursales()
                ' The add dialog is closed only after the creation call has returned, and then the
                ' register list is reloaded.
                Case "AgregarCaja"
                    dialog.Cerrar()
                    ConsultarCajas()
                Case "ModificarCaja"
                    ' Same sequence for registers. The number chosen in CODCAJA receives the new
                    ' or unchanged external id after the worker has cleared the old one from every
                    ' other register.
                    If Not resultadoModificacion Then Throw New DataException(SE_DETECTO_UN_ERROR_EN_LA_BASE_DE_DATOS)

                    If nuevoElementoExternalId Is Nothing Then
                        nuevoElementoExternalId = elementoActualExternalId
                    End If

                    With cajaMelvaZa
                        .NUMERO_ = dpDatosCaja.items("CODCAJA").ValInt16
                        .Validar()
                        .IDMEPA_ = nuevoElementoExternalId

                        .Modificar()
                    End With
                    ConsultarCajas()
                Case "EliminarCaja"
                    ConsultarCajas()
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

#End Region

#Region "Inicia Forms"

    ''' <summary>
    ''' The entities must exist before the first query returns, because row selection calls the
    ''' lookup properties that use them.
    ''' </summary>
    Private Sub InicializarForm()
        'Inicializar variables miembro
        Sis = New SylaVel.Sistema(Ent)
        Log = New LOGS(Ent)

        sucursalMelvaZa = New SUCURSALES(Ent)
        cajaMelvaZa = New CAJAS(Ent)

        ConsultarSucursales()
    End Sub

    Private Sub ConfigurarControles()
        '-------------------------------------------
        'inicio la grilla de sucursales
        '-------------------------------------------
        With dgSucursales
            .PH = Ent.PH
            .Items.Clear()
            ' Column keys match the row fields read on selection. The location field, also read
            ' there, is not shown as a column.
            .Items.Add("ID", "Id interno", 20, C_CADENAVACIA)
            .Items.Add("IDMEPA", "Id Externo", 20, C_CADENAVACIA)
            .Items.Add("NOMBRE", "Nombre", 40, C_CADENAVACIA)
            .Tipo = TiposDeGrillas.General
        End With
        '-------------------------------------------
        'inicio el datapanel de sucursales
        '-------------------------------------------
        With dpDatosSucursal
            .columnas = 2
            .PH = Ent.PH
            .items.Clear()
            .items.Add("IDMEPA", "Id Externo", TiposDeControl.TextBox, , True, Nothing, GetType(String))
            .items.Add("NOMBRE", "Nombre", TiposDeControl.TextBox, , True, Nothing, GetType(String))
            .items.Add("CODSUC", "Sucursal", TiposDeControl.ComboBox_TipoLista, , True, Nothing, GetType(String))
            ' The VACIO items have no caption and are never read or written in this form.
            .items.Add("VACIO1", C_CADENAVACIA, TiposDeControl.ComboBox, , True)
            .items.Add("VACIO2", C_CADENAVACIA, TiposDeControl.ComboBox, , True)
            .items.Add("VACIO3", C_CADENAVACIA, TiposDeControl.ComboBox, , True)
            ' STATE, address_line, city_name and unit_price are filled from the branch's location
            ' JSON on row selection, not from grid columns.
            .items.Add("STATE", "Provincia", TiposDeControl.TextBox, , True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add("address_line", "Dirección", TiposDeControl.TextBox, , True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add("city_name", "Ciudad", TiposDeControl.TextBox, , True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add("unit_price", "Precio unitario", TiposDeControl.TextBox, , True, Nothing, GetType(String), Nothing, Nothing, True)
            .ReCrearControles()
        End With

        '-------------------------------------------
        'inicio la grilla de cajas
        '-------------------------------------------
        With dgCajas
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("ID", "Id interno", 15, C_CADENAVACIA)
            .Items.Add("IDMEPA", "Id Externo", 15, C_CADENAVACIA)
            .Items.Add("STOREID", "Sucursal", 15, C_CADENAVACIA)
            .Items.Add("NOMBRE", "Nombre", 45, C_CADENAVACIA)
            .Tipo = TiposDeGrillas.General
        End With
        '-------------------------------------------
        'inicio el datapanel de cajas
        '-------------------------------------------
        With dpDatosCaja
            .columnas = 1
            .PH = Ent.PH
            .items.Clear()
            .items.Add("IDMEPA", "Id Externo", TiposDeControl.TextBox, , True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add("NOMBRE", "Nombre", TiposDeControl.TextBox, , True, Nothing, GetType(String))
            .items.Add("VACIO1", C_CADENAVACIA, TiposDeControl.ComboBox, , True)
            .items.Add("STOREID", "Sucursal", TiposDeControl.TextBox, , True, Nothing, GetType(String))
            ' CODCAJA picks the local register number that EndAsyncProcess links to the edited
            ' point of sale.
            .items.Add("CODCAJA", "Nro caja", TiposDeControl.ComboBox_TipoLista, , True, Nothing, GetType(String))
            ' URLQR holds the QR address that PB_Click opens and that SetDatosCajaSeleccionada
            ' downloads.
            .items.Add("URLQR", "QR", TiposDeControl.TextBox, , False, Nothing, GetType(String), Nothing, Nothing, True)
            .ReCrearControles()
        End With

        '-------------------------------------------
        'inicio la botonera de opciones
        '-------------------------------------------
        With BTOpciones
            .Items.Clear()
            .Items.Add(EDIT, MODIFICAR, TiposDeControl.ButtonClásico)
            .Items.Add(ADD, NUEVO, TiposDeControl.ButtonClásico)
            .Items.Add(REPORT, ELIMINAR, TiposDeControl.ButtonClásico)
            .ReCrearControles()
        End With

        ' The form starts in view mode on the branch tab. A reload raised by this page change is
        ' dropped while the query started in InicializarForm is still running, because
        ' ConsultarSucursales checks BW1.IsBusy.
        AlternarEdicion(False)
        navIntegracionMercadoPago.SelectedPage = pagSucursales
    End Sub

#End Region

    ''' <summary>
    ''' Only the visible tab's panel and grid are switched, and the other tab's controls keep their
    ''' current state. BTGeneral is rebuilt each time, with Accept and Cancel while editing and Exit
    ''' otherwise.
    ''' </summary>
    Private Sub AlternarEdicion(editando As Boolean)
        BTOpciones.Enabled = Not editando

        Select Case TabActual
            Case ETabsMercadoPagoService.Sucursales
                dpDatosSucursal.Estado = If(editando, EstadosPanel.Edicion, EstadosPanel.Puntero)
                dgSucursales.Enabled = Not editando
            Case ETabsMercadoPagoService.Cajas
                dpDatosCaja.Estado = If(editando, EstadosPanel.Edicion, EstadosPanel.Puntero)
                dgCajas.Enabled = Not editando
        End Select

        If editando Then
            With BTGeneral
                .Items.Clear()
                .Items.Add(ACCEPT, ACEPTAR, TiposDeControl.ButtonClásico)
                .Items.Add(CANCEL, CANCELAR, TiposDeControl.ButtonClásico)
                .ReCrearControles()
            End With
        Else
            With BTGeneral
                .Items.Clear()
                .Items.Add([EXIT], SALIR, TiposDeControl.ButtonClásico)
                .ReCrearControles()
            End With
        End If
    End Sub

#Region "Integración Sucursal"

    ''' <summary>
    ''' The grid is reset even when the worker is busy and the query is dropped. EndAsyncProcess
    ''' rebinds it when a query does run.
    ''' </summary>
    Private Sub ConsultarSucursales()
        dgSucursales.Reset()
        If Not BW1.IsBusy Then BW1.RunWorkerAsync("ConsultarSucursales")
    End Sub

    ''' <summary>
    ''' Worked case: the grid name is Centro, the panel name is Centro Norte and the external id is
    ''' unchanged. nuevoElementoName becomes Centro Norte, and nuevoElementoExternalId stays
    ''' Nothing.
    ''' </summary>
    Private Sub ModificarSucursal()
        Try
            nuevoElementoName = Nothing
            'Si el nombre grabado en la grilla es distinta al del datapanel
            If Not dgSucursales.FilaSeleccionada("NOMBRE").Equals(dpDatosSucursal.items("NOMBRE").ValString) Then
                nuevoElementoName = dpDatosSucursal.items("NOMBRE").ValString
            End If

            'Si el external id grabado en la grilla es distinta al del datapanel
            nuevoElementoExternalId = Nothing
            ' If no row has been selected yet, elementoActualExternalId is Nothing, so Equals
            ' throws and the Catch shows the message.
            If Not elementoActualExternalId.Equals(dpDatosSucursal.items("IDMEPA").ValString) Then
                nuevoElementoExternalId = dpDatosSucursal.items("IDMEPA").ValString
            End If

            If Not BW1.IsBusy Then BW1.RunWorkerAsync("ModificarSucursal")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, C_ADVERTENCIA, ATENCION)
        End Try
    End Sub

    ''' <summary>
    ''' The location column is read as a JSON object. Its state_name key feeds the STATE item, while
    ''' the other keys share their item's name. The selected row's ids are saved last, after the
    ''' panel is filled.
    ''' </summary>
    Private Sub SetDatosSucursalSeleccionada(r As DataRow)

        Dim jsonData As JObject = JsonConvert.DeserializeObject(NNString(r("location")))

        With dpDatosSucursal
            .items("NOMBRE").Valor() = r("NOMBRE")
            .items("IDMEPA").Valor() = r("IDMEPA")

            .items("STATE").Valor() = jsonData("state_name")
            .items("city_name").Valor() = jsonData("city_name")
            .items("unit_price").Valor() = jsonData("unit_price")
            .items("address_line").Valor() = jsonData("address_line")

            ' 0 is set when no local branch holds this external id.
            .items("CODSUC").Valor(True) = NumeroSucursalMelvaZaAsociada(NNString(r("IDMEPA")))
        End With

        elementoActualId = dgSucursales.FilaSeleccionada("ID").ToString()
        elementoActualExternalId = dgSucursales.FilaSeleccionada("IDMEPA").ToString()
    End Sub

    'Buscar en la tabla sucursales el número con el cual fue guardado el ExternalId del local de mercado pago
    'y limpiar la columna IDMEPA
    Private Sub LimpiarReferenciasASucursalMP(storeExternalId As String)
        ' A separate table is used, so the loop does not read sucursalMelvaZa.dt, which the lookup
        ' property also overwrites. Every matching branch is cleared: if branches 2 and 4 both
        ' hold S1, both end with an empty IDMEPA. This runs inside RunAsyncProcess.
        Dim dt As New DataTable
        sucursalMelvaZa.Consultar(dt, "WHERE IDMEPA = '" & Replace(storeExternalId, "'", "''") & "'")

        If dt.Rows.Count > 0 Then
            For Each r As DataRow In dt.Rows
                With sucursalMelvaZa
                    .NUMERO_ = NNInt16(r("NUMERO"))
                    .Validar()
                    .IDMEPA_ = String.Empty
                    .Modificar()
                End With
            Next
        End If
    End Sub

#End Region

#Region "Integración Cajas"

    Private Sub ConsultarCajas()
        dgCajas.Reset()
        If Not BW1.IsBusy Then BW1.RunWorkerAsync("ConsultarCajas")
    End Sub

    ''' <summary>
    ''' A new Dialogos is assigned to dialog each time, and since the field is used in Handles
    ''' clauses, the handlers attach to the new instance. Dialog_DPNecesitoComboBox fills the
    ''' STOREID list, and Dialog_BTOpciones_HizoClick reads the values.
    ''' </summary>
    Private Sub AgregarCaja()
        dialog = New Dialogos
        With dialog
            .Titulo = NUEVO_REGISTRO
            .AceptarOnEnter = True
            .CancelarOnEscape = True
            .Tipo = TiposDeDialogos.ConDataPanel
            .Estado = EstadosPanel.Edicion
            .DPTipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroupTab
            '---- agrego items al dp interno ----
            .ItemsDP.Add("IDMEPA", "Id Externo", TiposDeControl.TextBox, , False)
            .ItemsDP.Add("NOMBRE", "Nombre", TiposDeControl.TextBox, , False)
            .ItemsDP.Add("STOREID", "Sucursal", TiposDeControl.ComboBox_TipoLista, , False)

            '---- agrego botones ----
            .ItemsBT.Add(ACCEPT, ACEPTAR, TiposDeControl.ButtonClásico)
            .ItemsBT.Add(CANCEL, CANCELAR, TiposDeControl.ButtonClásico)

            .ItemFocus = "IDMEPA"

            '---- muestro dialogo ----
            .Mostrar(, 400, 170)
        End With
    End Sub

    ''' <summary>
    ''' Worked case: grid STOREID is S1 and panel STOREID is S2, with the rest unchanged. Only
    ''' nuevoElementoStoreExternalId is set, to S2. An empty panel IDMEPA stops the save with a
    ''' message instead of starting the worker, after the three values have been computed.
    ''' </summary>
    Private Sub ModificarCaja()
        Try
            nuevoElementoName = Nothing
            'Si el nombre grabado en la grilla es distinta al del datapanel
            If Not dgCajas.FilaSeleccionada("NOMBRE").Equals(dpDatosCaja.items("NOMBRE").ValString) Then
                nuevoElementoName = dpDatosCaja.items("NOMBRE").ValString
            End If

            'Si el IDMEPA grabado en la grilla es distinta al del datapanel
            nuevoElementoExternalId = Nothing
            If Not dgCajas.FilaSeleccionada("IDMEPA").Equals(dpDatosCaja.items("IDMEPA").ValString) Then
                nuevoElementoExternalId = dpDatosCaja.items("IDMEPA").ValString
            End If

            'Si la sucursal grabada en la grilla es distinta a la del datapanel
            nuevoElementoStoreExternalId = Nothing
            If Not dgCajas.FilaSeleccionada("STOREID").Equals(dpDatosCaja.items("STOREID").ValString) Then
                nuevoElementoStoreExternalId = dpDatosCaja.items("STOREID").ValString
            End If

            If String.IsNullOrEmpty(dpDatosCaja.items("IDMEPA").ValString) Then
                MsgBox(USTED_NO_PUEDE_MODIFICAR_UN_LUGAR_INEXISTENTE, MsgBoxStyle.Exclamation, INFORMACION_INVALIDA, ATENCION)
            Else
                If Not BW1.IsBusy Then BW1.RunWorkerAsync("ModificarCaja")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, C_ADVERTENCIA, ATENCION)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the remote point of sale by its internal id, elementoActualId, which the last row
    ''' selection set.
    ''' </summary>
    Private Sub EliminarCaja()
        If Not BW1.IsBusy Then BW1.RunWorkerAsync("EliminarCaja")
    End Sub

    Private Sub SetDatosCajaSeleccionada(r As DataRow)
        Cursor = Cursors.WaitCursor

        ' The fixed_amount column is read as a JSON object whose qr member is the QR address used
        ' for both the panel item and the picture.
        Dim jsonData As JObject = JsonConvert.DeserializeObject(NNString(r("fixed_amount")))

        With dpDatosCaja
            .items("IDMEPA").Valor() = r("IDMEPA")
            .items("NOMBRE").Valor() = r("NOMBRE")
            .items("STOREID").Valor() = r("STOREID")
            .items("URLQR").Valor() = jsonData("qr")
            .items("CODCAJA").Valor(True) = NumeroCajaMelvaZaAsociada(NNString(r("IDMEPA")))
        End With

        ' The image is downloaded synchronously on each row change, and the wait cursor covers the
        ' delay. A download error leaves the picture empty.
        Dim imagen As System.Drawing.Image = Nothing
        Try
            Using cliente As New WebClient()
                Dim bytes As Byte() = cliente.DownloadData(jsonData("qr").ToString())

                ' The stream is left open because an Image made by Image.FromStream needs its
                ' stream for as long as the image is in use.
                Dim ms As New MemoryStream(bytes)
                imagen = System.Drawing.Image.FromStream(ms)
            End Using
        Catch ex As Exception
            imagen = Nothing
        End Try
        ' The old picture is disposed only after PB shows the new one, so the control never holds
        ' a disposed image.
        Dim imagenAnterior = PB.Image
        PB.Image = imagen
        If imagenAnterior IsNot Nothing Then imagenAnterior.Dispose()

        elementoActualId = dgCajas.FilaSeleccionada("ID").ToString()
        elementoActualExternalId = dgCajas.FilaSeleccionada("IDMEPA").ToString()
        Cursor = Cursors.Default
    End Sub

    'Buscar en la tabla pos el número con el cual fue guardado el ExternalId de la caja de mercado pago
    'y limpiar la columna IDMEPA
    Private Sub LimpiarReferenciasACajaMP(posExternalId As String)
        ' Same cleanup for registers: every local register holding the old external id gets an
        ' empty IDMEPA, through a separate table. This runs inside RunAsyncProcess.
        Dim dt As New DataTable
        cajaMelvaZa.Consultar(dt, "WHERE IDMEPA = '" & Replace(posExternalId, "'", "''") & "'")

        If dt.Rows.Count > 0 Then
            For Each r As DataRow In dt.Rows
                With cajaMelvaZa
                    .NUMERO_ = NNInt16(r("NUMERO"))
                    .Validar()
                    .IDMEPA_ = String.Empty
                    .Modificar()
                End With
            Next
        End If
    End Sub

#End Region

End Class
