' Maintains transport companies together with the vehicles and drivers assigned to each. The list
' grid DG shows the transports; selecting a row binds the detail panel DP and loads that
' transport's vehicles and drivers into DGVehiculos and DGChoferes. Database work runs on the BW1
' background worker: a string argument picks the query, insert, update or delete in
' RunAsyncProcess, results come back through the dtTransportes and ResultadoGrabacion fields, and
' EndAsyncProcess reports them and reloads the list. The Estado field decides which controls are
' editable and whether saving inserts or updates.
Option Explicit On

Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports System.Xml.Serialization
Imports BaseForms
Imports SylaVel
Imports BE_Ventas
Imports BE_Stock
Imports Comunes
Imports System.ComponentModel
Imports System.Text.Json
Imports BE_Contabilidad
Imports MailUtils
Imports JaldaVan

Public Class FrmTransportes
    Inherits FrmBase

    Private Sis As Sistema
    ''' <summary>
    ''' Built on the UI thread by Grabar or Eliminar just before the worker starts, then read by
    ''' RunAsyncProcess on the worker thread.
    ''' </summary>
    Private Transp As TRANSPORTES
    ''' <summary>
    ''' Replaced by a new instance on each validated vehicle cell; only used to look up the plate
    ''' for that row.
    ''' </summary>
    Private Vehicu As VEHICULOS
    ''' <summary>
    ''' Replaced by a new instance on each validated driver cell; only used to look up the DNI for
    ''' that row.
    ''' </summary>
    Private Chofer As CHOFERES
    Private VehTra As VEHXTRA
    Private ChoTra As CHOXTRA
    ''' <summary>
    ''' Filled by the worker query and bound to DG in EndAsyncProcess; the preview prints its
    ''' DefaultView.
    ''' </summary>
    Private dtTransportes As DataTable
    ''' <summary>
    ''' Child rows of the selected transport; replaced on each selection change and read back from
    ''' the grid before saving.
    ''' </summary>
    Private dtVehiculos As DataTable
    Private dtChoferes As DataTable
    ''' <summary>
    ''' Passed unchanged to ConsultarTransportes as the query filter.
    ''' </summary>
    Private ReadOnly DiccionarioFT As Dictionary(Of String, Object)
    ''' <summary>
    ''' Account number of the selected transport, or 0 when no row is selected.
    ''' </summary>
    Private NumTra As Int32
    ''' <summary>
    ''' Written by RunAsyncProcess and read by EndAsyncProcess to choose the success or error
    ''' message.
    ''' </summary>
    Private ResultadoGrabacion As Boolean
    Private ReadOnly strErr As String
    Private frmMain As FrmMainSabio

    ''' <summary>
    ''' Order matters: InicializarForm creates Sis and the child tables, ConfigurarControles defines
    ''' the grid and panel columns, and only then can Consultar start the worker query.
    ''' </summary>
    Private Sub FrmTransportes_Load(sender As Object, e As EventArgs) Handles Me.Load

        InicializarForm()
        ConfigurarControles()
        Consultar()

    End Sub

    ''' <summary>
    ''' Relabels the Aceptar button on each tab change; BTGeneral_Click uses the same page test to
    ''' choose between the vehicles and drivers form.
    ''' </summary>
    Private Sub Nav_SelectedPageChanged(sender As Object, e As EventArgs) Handles nav.SelectedPageChanged
        Try
            If BTGeneral.Items(NameOf(BTGeneral.Aceptar)) IsNot Nothing Then
                If nav.SelectedPage.Name = pagVehiculos.Name Then
                    BTGeneral.Items(NameOf(BTGeneral.Aceptar)).Control.Text = "Aceptar"
                Else
                    BTGeneral.Items(NameOf(BTGeneral.Aceptar)).Control.Text = "Cambiar"

                End If
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

#Region "ControlesEventos"
    ''' <summary>
    ''' Raised by DG when the selection moves, and also called from AlternarEdicion when returning
    ''' to consult mode, so the panel and both child grids always mirror the current row.
    ''' </summary>
    Private Sub DG_CambioFilaSeleccionada(ByVal r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        Try
            If r IsNot Nothing Then
                ' CUENTA_ is a hidden DG column, so the key is available even though the user
                ' never sees it.
                NumTra = NNInt32(r.Cells(NameOf(TRANSPORTES.CUENTA_)).Value)
                DP.EnlazarDatos(r)
                dtVehiculos = Sis.ConsultarVehiculosTransporte(NumTra)
                dtChoferes = Sis.ConsultarChoferesTransporte(NumTra)
            Else
                ' With no row, the existing tables are emptied instead of requeried, so their
                ' columns remain for the grids rebuilt below.
                NumTra = 0
                DP.Limpiar()
                dtVehiculos.Rows.Clear()
                dtChoferes.Rows.Clear()
            End If
            ' Both child grids are rebound on either path; the footer shows the row count, for
            ' example 3 rows gives "3 Vehiculos".
            With DGVehiculos
                .DSource = dtVehiculos
                .Pie = dtVehiculos.Rows.Count & " Vehiculos"
                .SetearGrilla()
            End With
            With DGChoferes
                .DSource = dtChoferes
                .Pie = dtChoferes.Rows.Count & " Choferes"
                .SetearGrilla()
            End With
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies the lookup used by the DESCRI_ DetailBuscador column; other columns get no helper
    ''' and BH stays as passed in.
    ''' </summary>
    Private Sub DGVehiculos_NecesitoBuscadorHelper(d As DataItem, ByRef BH As IBuscadorHelper) Handles DGVehiculos.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case "DESCRI_"
                    BH = Sis.GetBuscadorHelperXTabla(VEHXTRA.NombreTabla, "DESCRI_", Nothing, , 500)
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the driver lookup and adjusts its columns before handing it back through BH.
    ''' </summary>
    Private Sub DGChoferes_NecesitoBuscadorHelper(d As DataItem, ByRef BH As IBuscadorHelper) Handles DGChoferes.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case NameOf(CHOXTRA.NOMBRE_)
                    Dim bh1 As BuscadorHelper = Sis.GetBuscadorHelperXTabla(CHOXTRA.NombreTabla, NameOf(CHOXTRA.NOMBRE_), Nothing, , 500)

                    ' Tags the lookup columns with the data type used for searching: the name as
                    ' text and the number as numeric.
                    For Each c As DataColumn In bh1.Campos
                        If c.ColumnName = NameOf(CHOXTRA.NOMBRE_) Then
                            c.ExtendedProperties(NameOf(DataItem.Tipo)) = TiposDeDatos.Cadena
                        Else
                            If c.ColumnName = NameOf(CHOXTRA.NUMERO_) Then
                                c.ExtendedProperties(NameOf(DataItem.Tipo)) = TiposDeDatos.Numeros
                            End If
                        End If
                    Next
                    ' Adds a DNI column to the lookup with a looser text type, so drivers can also
                    ' be searched by document number.
                    Dim cn As New DataColumn("DNI", GetType(String)) With {
                        .Caption = "DNI"
                    }
                    cn.ExtendedProperties.Add(NameOf(DataItem.Tipo), TiposDeDatos.CadenaLaxa)
                    bh1.Campos.Add(cn)
                    ' Widens the lookup window to fit the extra DNI column.
                    bh1.Ancho_ = 640
                    BH = bh1
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' After the user picks a vehicle by description, reloads it by the hidden NUMERO_ cell and
    ''' copies its plate into the read-only PATCHA_ column.
    ''' </summary>
    Private Sub DGVehiculos_CeldaValidada(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGVehiculos.CeldaValidada
        Try
            If Campo = "DESCRI_" Then
                Vehicu = New VEHICULOS(Ent)
                Vehicu.NUMERO_ = NNInt16(row.Cells(NameOf(VEHXTRA.NUMERO_)).Value)
                ' When Validar returns False the plate cell keeps its previous value.
                If Vehicu.Validar Then
                    row.Cells(NameOf(VEHXTRA.PATCHA_)).Value = Vehicu.PATCHA_

                End If
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the vehicles grid: the chosen driver number is looked up and its DNI_ is
    ''' copied into the read-only DNI cell.
    ''' </summary>
    Private Sub DGChoferes_CeldaValidada(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGChoferes.CeldaValidada
        Try
            If Campo = NameOf(CHOXTRA.NOMBRE_) Then
                Chofer = New CHOFERES(Ent)
                Chofer.NUMERO_ = NNInt16(row.Cells(NameOf(CHOXTRA.NUMERO_)).Value)
                If Chofer.Validar Then
                    row.Cells("DNI").Value = Chofer.DNI_
                End If
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each option checks its own permission first; on denial it shows the message, drops back to
    ''' consult mode and leaves without running the action.
    ''' </summary>
    Private Sub BTOpciones_Click(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case NameOf(BTOpciones.Editar)
                If Not Ent.UH.TienePermiso(PermisosWindows.Modificacion) Then
                    SinPermiso("efectuar modificaciones")
                    AlternarEdicion(Constantes.ConsultarModo)
                    Return
                End If
                AlternarEdicion(Constantes.AgregarModo)
            Case NameOf(BTOpciones.Borrar)
                If Not Ent.UH.TienePermiso(PermisosWindows.Borrar) Then
                    SinPermiso("efectuar bajas")
                    AlternarEdicion(Constantes.ConsultarModo)
                    Return
                End If
                AlternarEdicion(Constantes.ModificarModo)
            Case NameOf(BTOpciones.Eliminar)
                If Not Ent.UH.TienePermiso(PermisosWindows.Eliminacion) Then
                    SinPermiso("eliminar registros")
                    AlternarEdicion(Constantes.ConsultarModo)
                    Return
                End If
                ' Deletion only runs after the user answers Yes; Eliminar then queues the delete
                ' on the worker.
                If MsgBox(AREUSTED, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Eliminar()
            Case NameOf(BTOpciones.Preview)
                If Not Ent.UH.TienePermiso(PermisosWindows.Consultas) Then
                    SinPermiso("ver el preview")
                    AlternarEdicion(Constantes.ConsultarModo)
                    Return
                End If
                Cursor.Current = Cursors.WaitCursor
                ' Builds a list report of number, name, CUIT and phone with column widths 10, 50,
                ' 20 and 20.
                Dim FRPT As New FastReportes With {.PH = Me.Ent.PH, .Tipo = TiposDeReportes.Listados}
                FRPT.Items.Clear()
                FRPT.Items.Add(NameOf(TRANSPORTES.CUENTA_), "Numero", 10)
                FRPT.Items.Add(NameOf(TRANSPORTES.NOMBRE_), "Nombre", 50)
                FRPT.Items.Add("CUIT_", "CUIT_", 20)
                FRPT.Items.Add(NameOf(TRANSPORTES.TELEFO_), "Teléfono", 20)
                FRPT.FontSize = 8
                ' Uses the DefaultView, so any sort or filter applied to the transports table is
                ' what gets printed.
                FRPT.dv = dtTransportes.DefaultView

                FRPT.Titulo = CAPTION_FORM

                FRPT.Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                FRPT.PieDePagina = Ent.Empresa.NOMBRE_ + "  -  Impreso por " + Ent.Usuario.NOMBRE_
                FRPT.PreView()
                ' The wait cursor is restored only after PreView returns.
                Cursor.Current = Cursors.Default


        End Select
    End Sub
    ''' <summary>
    ''' Aceptar opens the vehicle or driver maintenance form for the current tab; Cambiar validates
    ''' and saves; Cancelar leaves edit mode or closes the form.
    ''' </summary>
    Private Sub BTGeneral_Click(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case NameOf(BTGeneral.Aceptar)
                If nav.SelectedPage.Name = pagVehiculos.Name Then
                    AbrirFormulario(NameOf(FrmVehiculos))
                Else
                    AbrirFormulario(NameOf(FrmChoferes))
                End If
            Case NameOf(BTGeneral.Cambiar)
                dtVehiculos = DGVehiculos.GetDataTable
                ' AcceptChanges drops rows the user deleted in the grid, so the counts below only
                ' see rows that remain.
                dtVehiculos.AcceptChanges()
                dtChoferes = DGChoferes.GetDataTable
                dtChoferes.AcceptChanges()
                ' A transport cannot be saved without at least one vehicle and at least one
                ' driver.
                If dtVehiculos.Rows.Count = 0 Then
                    MsgBox(MSG_FALTA_DATO, MsgBoxStyle.Information)
                    Return
                End If
                If dtChoferes.Rows.Count = 0 Then
                    MsgBox("Debe cargar al menos un chofer", MsgBoxStyle.Information)
                    Return
                End If

                ' Panel validation runs last, after the child grid checks.
                If DP.HayErrores Then Return
                Grabar()
            Case NameOf(BTGeneral.Cancelar)
                ' In consult mode Cancelar closes the form; in an edit mode it only returns to
                ' consult mode and reloads the selected row.
                If Estado = ConsultarModo Then
                    Me.Dispose()
                    Return
                End If
                AlternarEdicion(ConsultarModo)
        End Select
    End Sub
#End Region
#Region "MetodosHeredados"

    ''' <summary>
    ''' Runs on the worker thread: the argument passed to RunWorkerAsync picks the operation, and
    ''' results are stored in fields for EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        ' The same progress text is reported for every operation, including saves and deletes.
        Worker.ReportProgress(0, "Consultando Transportes...")
        Select Case e.Argument.ToString
            Case AP_Consulta
                dtTransportes = Sis.ConsultarTransportes(DiccionarioFT)
            Case AP_Grabar
                ResultadoGrabacion = Sis.GrabarTransporte(Transp, dtVehiculos, dtChoferes)
            Case AP_Modificar
                ResultadoGrabacion = Sis.ModificarTransporte(Transp, dtVehiculos, dtChoferes)
            Case AP_Borrar
                ' Delete needs only the account number, which is why Eliminar fills nothing else
                ' on Transp.
                ResultadoGrabacion = Sis.EliminarTransporte(Transp.CUENTA_)
        End Select

    End Sub
    ''' <summary>
    ''' Runs after the worker finishes and switches on the same operation name that was passed in as
    ''' the argument.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case AP_Consulta
                    ' With no rows the grid is not rebound and keeps the empty state left by
                    ' DG.Reset in Consultar.
                    If dtTransportes.Rows.Count > 0 Then
                        With DG
                            .DSource = dtTransportes
                            .Pie = ESPACIO & dtTransportes.Rows.Count & " Transpores"
                            .SetearGrilla()
                        End With
                    Else
                        MsgBox(MSG_CONSULTA_SIN_DATOS, MsgBoxStyle.Information)
                    End If
                Case AP_Grabar
                    ' A successful save reloads the whole list through Consultar, which also
                    ' returns the form to consult mode.
                    If ResultadoGrabacion Then
                        Me.MsgBox(MSG_GRABAR_OK, MsgBoxStyle.Information)
                        Consultar()
                    Else
                        Me.MsgBox(MSG_GRABAR_ERROR, MsgBoxStyle.Critical)
                    End If
                Case AP_Modificar
                    If ResultadoGrabacion Then
                        Me.MsgBox(MSG_MODIFICAR_OK, MsgBoxStyle.Information)
                        Consultar()
                    Else
                        Me.MsgBox(MSG_MODIFICAR_ERROR, MsgBoxStyle.Critical)
                    End If
                Case AP_Borrar

                    If ResultadoGrabacion Then
                        Me.MsgBox(MSG_BORRAR_OK, MsgBoxStyle.Information)
                        Consultar()
                    Else
                        Me.MsgBox(MSG_BORRAR_ERROR, MsgBoxStyle.Critical)

                    End If
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try

    End Sub


#End Region
#Region "Metodos"

    ''' <summary>
    ''' Any exception here is only reported, so later code can meet a Nothing Sis or table if
    ''' creation fails.
    ''' </summary>
    Private Sub InicializarForm()
        Try
            Sis = New Sistema(Ent)
            ChoTra = New CHOXTRA(Ent)
            VehTra = New VEHXTRA(Ent)
            dtTransportes = New DataTable
            ' Queried with 0 so the fields already hold tables with the grid columns before any
            ' transport is selected; the Rows.Clear calls in the selection handler and
            ' AlternarEdicion depend on that.
            dtVehiculos = Sis.ConsultarVehiculosTransporte(0)
            dtChoferes = Sis.ConsultarChoferesTransporte(0)

        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Defines the columns of the list, the panel and both child grids, and the button bars;
    ''' ReCrearControles builds the controls from those items.
    ''' </summary>
    Private Sub ConfigurarControles()

        Me.Text = NOMBRE_FORM
        frmMain = FrmMainSabio.frmMain_
        With DG
            .PH = Ent.PH
            .Tipo = TiposDeGrillas.Consulta
            .Items.Clear()
            ' The account key is kept as a hidden column so the selection handler can read it.
            .Items.Add(NameOf(TRANSPORTES.CUENTA_), "").Oculto = True
            .Items.Add(NameOf(TRANSPORTES.NOMBRE_), "Nombre")

        End With

        With DP
            .PH = Ent.PH
            .items.Clear()
            .items.Add(NameOf(TRANSPORTES.CUENTA_), "Cuenta").Oculto = True
            .items.Add(NameOf(TRANSPORTES.NOMBRE_), "Nombre", , , False)
            ' CUIT_ uses the CuitAFIP control type, so the panel validates that input as a CUIT.
            .items.Add("CUIT_", "CUIT_", TiposDeControl.CuitAFIP, , False)
            .items.Add(NameOf(TRANSPORTES.LOCALI_), "Localidad")
            .items.Add(NameOf(TRANSPORTES.DOMICI_), "Domicilio")
            .items.Add(NameOf(TRANSPORTES.TELEFO_), "Telefono")
            .items.Add(NameOf(TRANSPORTES.SALIDA_), "Salida")
            .items.Add(NameOf(TRANSPORTES.OBSERV_), "Observaciones", TiposDeControl.MultiLinea)
            .items.Add(NameOf(TRANSPORTES.PRIORI_), "Prioridad", TiposDeControl.Enteros)
            .items.Add(NameOf(TRANSPORTES.COLOR_), "Color")
            .ReCrearControles()
        End With

        With DGVehiculos
            .PH = Ent.PH
            .Items.Clear()
            ' The name column is a DetailBuscador lookup, whose helper comes from
            ' DGVehiculos_NecesitoBuscadorHelper.
            With .Items.Add("DESCRI_", "Nombre", 70, "Numero")
                .TipoControl = TiposDeControl.DetailBuscador
            End With
            .Items.Add(NameOf(VEHXTRA.NUMERO_), "Nro").Oculto = True
            ' Read-only because the plate is filled from the chosen vehicle in
            ' DGVehiculos_CeldaValidada.
            .Items.Add(NameOf(VEHXTRA.PATCHA_), "Pantente", 30).SoloLectura = True
            .Tipo = TiposDeGrillas.Consulta

        End With

        With DGChoferes
            .PH = Ent.PH
            .Items.Clear()
            With .Items.Add(NameOf(CHOXTRA.NOMBRE_), "Nombre", 70, "Numero")
                .TipoControl = TiposDeControl.DetailBuscador
            End With
            .Items.Add(NameOf(CHOXTRA.NUMERO_), "Nro").Oculto = True
            ' DNI is not a CHOXTRA field name; the cell is filled from the driver record in
            ' DGChoferes_CeldaValidada.
            .Items.Add("DNI", "DNI", 30).SoloLectura = True
            .Tipo = TiposDeGrillas.Consulta
        End With

        With BTOpciones
            .Items.Clear()
            .Items.Add(NameOf(BTOpciones.Editar), BTOPCIONES_MODIFICAR, TiposDeControl.Boton)
            .Items.Add(NameOf(BTOpciones.Borrar), BTOPCIONES_BORRAR, TiposDeControl.Boton)
            .Items.Add(NameOf(BTOpciones.Eliminar), BTOPCIONES_ELIMINAR, TiposDeControl.Boton)
            .Items.Add(NameOf(BTOpciones.Preview), BTOPCIONES_PREVIEW, TiposDeControl.Boton)
            .ReCrearControles()
        End With

        With BTGeneral
            .Items.Clear()
            .Items.Add(NameOf(BTGeneral.Aceptar), "Aceptar", TiposDeControl.Boton).Grupo = 2
            .Items.Add(NameOf(BTGeneral.Cambiar), BTGENERAL_GRABAR, TiposDeControl.Boton)
            .Items.Add(NameOf(BTGeneral.Cancelar), BTGENERAL_CANCELAR, TiposDeControl.Boton)
            .ReCrearControles()
            ' Save stays disabled until AlternarEdicion enters an edit mode.
            .Items(NameOf(BTGeneral.Cambiar)).Control.Enabled = False
        End With

        ' Links FT to the list grid.
        FT.Grilla = DG
        Estado = Constantes.ConsultarModo
    End Sub

    ''' <summary>
    ''' Resets the list and starts the query; if the worker is already busy the request is ignored
    ''' and the grid stays empty until the running job ends.
    ''' </summary>
    Private Sub Consultar()

        AlternarEdicion(Constantes.ConsultarModo)
        DG.Reset()
        If Not BW1.IsBusy Then BW1.RunWorkerAsync(AP_Consulta)
    End Sub

    ''' <summary>
    ''' Copies every panel field into a new Transp and collects the child tables from the grids for
    ''' the worker.
    ''' </summary>
    Private Sub Grabar()
        Try

            Transp = New TRANSPORTES(Ent) With {
                .CUENTA_ = DP.items(NameOf(TRANSPORTES.CUENTA_)).ValInt32,
                .NOMBRE_ = DP.items(NameOf(TRANSPORTES.NOMBRE_)).ValString,
                .CUIT_ = DP.items("CUIT_").ValString,
                .DOMICI_ = DP.items(NameOf(TRANSPORTES.DOMICI_)).ValString,
                .LOCALI_ = DP.items(NameOf(TRANSPORTES.LOCALI_)).ValString,
                .TELEFO_ = DP.items(NameOf(TRANSPORTES.TELEFO_)).ValString,
                .SALIDA_ = DP.items(NameOf(TRANSPORTES.SALIDA_)).ValString,
                .OBSERV_ = DP.items(NameOf(TRANSPORTES.OBSERV_)).ValString,
                .PRIORI_ = DP.items(NameOf(TRANSPORTES.PRIORI_)).ValInt16,
                .COLOR_ = DP.items(NameOf(TRANSPORTES.COLOR_)).ValString
            }
            dtVehiculos = DGVehiculos.GetDataTable()
            dtChoferes = DGChoferes.GetDataTable()
            ' The current mode picks insert or update; in any other mode nothing is queued.
            If Estado = Constantes.AgregarModo Then
                If Not BW1.IsBusy Then BW1.RunWorkerAsync(AP_Grabar)
            Else
                If Estado = Constantes.ModificarModo Then
                    If Not BW1.IsBusy Then BW1.RunWorkerAsync(AP_Modificar)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the account number is copied, since the delete works by key alone.
    ''' </summary>
    Private Sub Eliminar()
        Try

            Transp = New TRANSPORTES(Ent) With {
                .CUENTA_ = DP.items(NameOf(TRANSPORTES.CUENTA_)).ValInt32
            }
            If Not BW1.IsBusy Then BW1.RunWorkerAsync(AP_Borrar)

        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Estado is set before the Try, so it changes even if updating the controls throws.
    ''' </summary>
    Private Sub AlternarEdicion(ByVal est As String)
        Estado = est
        Try
            Select Case Estado
                Case Constantes.AgregarModo
                    ' Add mode empties the child tables and the panel so a new transport starts
                    ' blank; edit mode keeps the loaded data.
                    dtVehiculos.Rows.Clear()
                    dtChoferes.Rows.Clear()
                    DP.Limpiar()
                    DP.Estado = EstadosPanel.Agregando

                    ' The list is disabled while editing so the selection, and with it the panel
                    ' and child grids, cannot change under unsaved edits.
                    DG.Enabled = False
                    With DGVehiculos
                        .Tipo = TiposDeGrillas.Agregar
                        .PuedeAgregar = True
                        .PuedeEliminar = True
                        .DSource = dtVehiculos
                        .SetearGrilla()

                    End With
                    With DGChoferes
                        .Tipo = TiposDeGrillas.Agregar
                        .PuedeAgregar = True
                        .PuedeEliminar = True
                        .DSource = dtChoferes
                        .SetearGrilla()

                    End With

                    BTOpciones.Enabled = False
                    BTGeneral.Items(NameOf(BTGeneral.Aceptar)).Control.Enabled = True
                    BTGeneral.Items(NameOf(BTGeneral.Cambiar)).Control.Enabled = True
                    BTGeneral.Items(NameOf(BTGeneral.Cancelar)).Control.Text = BTGENERAL_CANCELAR_A
                Case Constantes.ModificarModo
                    DP.Estado = EstadosPanel.Agregando
                    DG.Enabled = False
                    With DGVehiculos
                        .Tipo = TiposDeGrillas.Agregar
                        .PuedeAgregar = True
                        .PuedeEliminar = True
                        .DSource = dtVehiculos
                        .SetearGrilla()

                    End With
                    With DGChoferes
                        .Tipo = TiposDeGrillas.Agregar
                        .PuedeAgregar = True
                        .PuedeEliminar = True
                        .DSource = dtChoferes
                        .SetearGrilla()

                    End With
                    BTOpciones.Enabled = False
                    BTGeneral.Items(NameOf(BTGeneral.Aceptar)).Control.Enabled = True
                    BTGeneral.Items(NameOf(BTGeneral.Cambiar)).Control.Enabled = True
                    BTGeneral.Items(NameOf(BTGeneral.Cancelar)).Control.Text = BTGENERAL_CANCELAR_A

                Case Constantes.ConsultarModo
                    ' Back in consult mode the grids become read-only and the option buttons
                    ' return.
                    DP.Estado = EstadosPanel.Consulta
                    DG.Enabled = True
                    With DGVehiculos
                        .Tipo = TiposDeGrillas.Consulta
                        .SetearGrilla()
                    End With
                    With DGChoferes
                        .Tipo = TiposDeGrillas.Consulta
                        .SetearGrilla()
                    End With
                    BTOpciones.Enabled = True
                    BTGeneral.Items(NameOf(BTGeneral.Aceptar)).Control.Enabled = False
                    BTGeneral.Items(NameOf(BTGeneral.Cambiar)).Control.Enabled = False
                    BTGeneral.Items(NameOf(BTGeneral.Cancelar)).Control.Text = BTGENERAL_CANCELAR
                    ' Re-running the selection handler reloads the panel and child grids from the
                    ' database, discarding any unsaved edits.
                    If DG.FilasSeleccionadas.Count > 0 Then DG_CambioFilaSeleccionada(DG.FilasSeleccionadas(0))
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

#End Region

End Class
