' Queries a data cube for a month range in the background and shows the returned table in a pivot
' grid, where named layouts can be saved, loaded or deleted as DETCUBOS records and optionally
' linked to a USECASE entry. The filter panel FP raises Consultar, which stores Filtros and starts
' BW1; RunAsyncProcess fills ds, and EndAsyncProcess then builds the grid through CargaCubo and
' switches to the EDITANDO state. AlternarEdicion moves between the filter state (NORMAL) and the
' viewing state (EDITANDO). The fields Filtros, ds and DetCub carry data between the filter, the
' worker, the layout dialog and the save and delete steps. A nonzero NroVista locks the form to
' one saved layout.
Imports System.IO
Imports SylaVel
Imports BE_Ventas
Imports BaseForms
Imports Comunes.FuncionesComunes
Imports Krypton.Toolkit

Public Class FrmCubos
    Inherits FrmBase
    ''' <summary>
    ''' Zero means normal mode. A nonzero value is a layout number (DETCUBOS NUMERO_) that must be
    ''' set before Load runs: it locks the filters, preselects that section and hides the create,
    ''' edit and delete options.
    ''' </summary>
    Public NroVista As Integer = 0
    Dim Sis As Sistema
    ''' <summary>
    ''' Written on the worker thread by RunAsyncProcess and read only after completion in
    ''' EndAsyncProcess; Nothing there means the query returned no data.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' Current layout record, replaced by several methods: the section combo reload sets it to a
    ''' new empty record, CargarDiseño to the selected layout, CargaCubo to Nothing when no section
    ''' is marked, and GuardarDiseño to a newly inserted record.
    ''' </summary>
    Dim DetCub As DETCUBOS
    ''' <summary>
    ''' Set by the NOMBRE_ default when the layout already has a use case, read and cleared by the
    ''' USECASE default, and reset each time the edit dialog opens.
    ''' </summary>
    Dim ExisteUseCase As Boolean
    ''' <summary>
    ''' Last filter dictionary from FP. The export dialog reads its cube entry, which is reachable
    ''' because btOpciones is enabled only in EDITANDO, after a query has run.
    ''' </summary>
    Dim Filtros As Dictionary(Of String, Object)
    Public Sub New()
        MyBase.New()
        ' Assigned before InitializeComponent creates the pivot grid, so the grid takes its texts
        ' from this provider.
        Telerik.WinControls.Localization.LocalizationProvider(Of Telerik.WinControls.UI.PivotGridLocalizationProvider).CurrentProvider = New MySpanishPivotGridLocalizationProvider
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub
    Private ReadOnly Property ModoVista As Boolean
        Get
            ' For example, NroVista = 5 gives True; only 0 gives normal mode.
            ModoVista = (NroVista <> 0)
        End Get
    End Property
    ''' <summary>
    ''' Each panel is filled with items and then rebuilt with ReCrearControles before any item's
    ''' Control or Valor is touched.
    ''' </summary>
    Private Sub FrmCubosOLAP_Load(sender As Object, e As EventArgs) Handles Me.Load
        Sis = New Sistema(Ent)
        With btOpciones
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(DM.ITEM_VARIOS_EXPORTAR, "Exportar", TiposDeControl.Label_Button_Menu_35_25, 0, True)
            .Items.Add(DM.TABLA_DETCUBOS_CREAR, "Crear nuevo diseño", TiposDeControl.Label_Button_Menu_35_25, 0, True)
            .Items.Add(DM.TABLA_DETCUBOS_EDITAR, "Modificar diseño actual", TiposDeControl.Label_Button_Menu_35_25, 0, True)
            .Items.Add(DM.TABLA_DETCUBOS_ELIMINAR, "Eliminar diseño actual", TiposDeControl.Label_Button_Menu_35_25, 0, True)
            .Items.Add(DM.TABLA_DETCUBOS_DISENO, "Diseño actual ", TiposDeControl.SOLO_TEXTO).Grupo = GRUPO_20N25
            .Items.Add(DM.TABLA_DETCUBOS_LISTA_DISENOS, "Lista Diseños", TiposDeControl.SOLO_TEXTO).Grupo = GRUPO_11N31
            .ReCrearControles()
            If ModoVista Then
                .Items(DM.TABLA_DETCUBOS_CREAR).Control.Visible = False
                .Items(DM.TABLA_DETCUBOS_EDITAR).Control.Visible = False
                .Items(DM.TABLA_DETCUBOS_ELIMINAR).Control.Visible = False
            End If
        End With

        With FP
            .Columnas = 6
            .PH = Ent.PH
            .Items.Add(DM.ENTIDAD_CUBOS, "Cubo", TiposDeControl.PanelEligeEntidad_110)
            .Items.Add(DM.TABLA_CUBOS_SECCIONES, "Sección Cubos", TiposDeControl.PanelEligeEntidad_110, , ModoVista)
            .Items.Add(DM.TIPO_CODIGO_INT, "Desde", TiposDeControl.FechaMes_40)
            .Items.Add(DM.TIPO_CODIGO_INT_HASTA, "Hasta", TiposDeControl.FechaMes_40)
            .ReCrearControles()
            ' Desde defaults to the first day of the current month (any day in March gives March
            ' 1); Hasta is left unset.
            .Items(DM.TIPO_CODIGO_INT).Valor = New Date(Now().Year, Now().Month, 1)
            If ModoVista Then
                .Items(DM.ENTIDAD_CUBOS).Control.Enabled = False
                .Items(DM.TABLA_CUBOS_SECCIONES).Control.Enabled = False
                .Items(DM.TABLA_CUBOS_SECCIONES).Valor(True) = NroVista
            End If
        End With

        With BTSalir
            .Items.Clear()
            .Items.Add(DM.ITEM_SALIR_SALIR, "Salir", TiposDeControl.Label_Button_Menu_35_25, , True).Grupo = GRUPO_SUPERIOR
            .Items.Add(DM.ITEM_SALIR_CANCELAR_EDICION, "Cancelar Edición", TiposDeControl.Label_Button_Menu_35_25, , True)
            .ReCrearControles()
        End With

        WindowState = FormWindowState.Maximized

        ' Entering NORMAL here also loads the section combo and clears the grid.
        AlternarEdicion(ESTADO_EDICION.NORMAL)
        If ModoVista Then
            Me.Text = "Informe >" & NNString(FP.Items(DM.TABLA_CUBOS_SECCIONES).Valor)
        End If
    End Sub
    ''' <summary>
    ''' Requests made while the worker is busy are ignored, so a running query never has Filtros or
    ''' ds replaced under it. The wait cursor is restored in EndAsyncProcess.
    ''' </summary>
    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        If BW1.IsBusy <> True Then
            Filtros = cp
            Cursor.Current = Cursors.WaitCursor
            BW1.RunWorkerAsync(DM.PROCESS_CONSULTAR)
        End If
    End Sub
    Private Sub FP_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles FP.NecesitoComboBox
        Select Case d.Nombre
            Case DM.ENTIDAD_CUBOS
                ' In view mode the cube list is limited to the cube that owns layout NroVista; if
                ' that layout does not validate, every cube is listed.
                If ModoVista Then
                    DetCub = New DETCUBOS(Ent)
                    DetCub.NUMERO_ = NroVista
                    If DetCub.Validar Then
                        cbo.DataSource = Sis.GetTablas(DM.WHERE_CUBOS, DM.cWhereTablaPadre & DetCub.CUBO_ & DM.AND_INCLUIDA_NO_SI)
                    Else
                        cbo.DataSource = Sis.GetTablas(DM.WHERE_CUBOS, DM.NULO)
                    End If

                Else
                    cbo.DataSource = Sis.GetTablas(DM.WHERE_CUBOS, DM.NULO)
                End If

                cbo.DisplayMember = DM.NOMBRE_
                cbo.ValueMember = DM.CODIGO_

            ' Lists the layouts of the selected cube whose NUMERO_ is nonzero, and enables the
            ' combo only when at least one exists. This replaces DetCub with an empty record, so
            ' any layout loaded earlier is dropped.
            Case DM.TABLA_CUBOS_SECCIONES
                Dim dt As New DataTable
                DetCub = New DETCUBOS(Ent)
                DetCub.Consultar(dt, DM.WHERE & FP.Items(DM.ENTIDAD_CUBOS).ValString & DM.AND_NUMERO_ + "<>0")
                cbo.DataSource = dt
                cbo.DisplayMember = DM.NOMBRE_
                cbo.ValueMember = DM.NUMERO_
                FP.Habilitar(d, dt.Rows.Count > 0)

                If ModoVista Then
                    d.Valor(True) = NroVista
                End If
        End Select
    End Sub
    Private Sub FP_ComboChange(d As DataItem) Handles FP.ComboChange
        Select Case d.Nombre
            Case DM.ENTIDAD_CUBOS
                ' Changing the cube reloads the section list for the new cube.
                FP_NecesitoComboBox(FP.Items(DM.TABLA_CUBOS_SECCIONES), CType(FP.Items(DM.TABLA_CUBOS_SECCIONES).Control, KryptonComboBox))
        End Select
    End Sub
    ''' <summary>
    ''' The Cancelar Edición item closes the form, while Salir returns to the filter state;
    ''' EliminarDiseño reuses the Salir branch after a delete.
    ''' </summary>
    Private Sub BTSalir_HizoClick(d As DataItem) Handles BTSalir.HizoClick
        Select Case d.Nombre
            Case DM.ITEM_SALIR_CANCELAR_EDICION
                Me.Close()
            Case DM.ITEM_SALIR_SALIR
                AlternarEdicion(ESTADO_EDICION.NORMAL)
        End Select
    End Sub
    ''' <summary>
    ''' The wait cursor is restored in Finally even when a branch throws, and exceptions go to
    ''' Excepciones instead of escaping the click.
    ''' </summary>
    Private Sub BtOpciones_HizoClick(d As DataItem) Handles btOpciones.HizoClick
        Try

            Cursor.Current = Cursors.WaitCursor

            Select Case d.Nombre
                Case DM.ITEM_VARIOS_EXPORTAR
                    ' The proposed file name is the cube filter value trimmed and uppercased plus
                    ' the extension; for example " ventas" becomes "VENTAS" followed by
                    ' EXTENSION_XML.
                    Dim SaveFileDialog As New SaveFileDialog With {.Filter = ARC_XML,
                                                                 .FilterIndex = 1,
                                                                 .RestoreDirectory = True,
                                                                 .FileName = Filtros(DM.ENTIDAD_CUBOS).ToString.Trim.ToUpper & EXTENSION_XML,
                                                                 .DefaultExt = EXTENSION_XML,
                                                                 .InitialDirectory = MYDOCS_PATH}
                    If SaveFileDialog.ShowDialog() = DialogResult.OK AndAlso SaveFileDialog.FileName <> NULO Then
                    End If

                Case DM.TABLA_DETCUBOS_CREAR
                    Dim OpenFileDialog As New OpenFileDialog With {.Filter = ARC_XML,
                                                                 .FilterIndex = 1,
                                                                 .RestoreDirectory = True,
                                                                 .FileName = Filtros(DM.ENTIDAD_CUBOS).ToString.Trim.ToUpper & EXTENSION_XML,
                                                                 .DefaultExt = EXTENSION_XML,
                                                                 .InitialDirectory = MYDOCS_PATH}
                    If OpenFileDialog.ShowDialog() = DialogResult.OK AndAlso OpenFileDialog.FileName <> NULO Then

                        Exit Select
                    End If

                Case DM.TABLA_DETCUBOS_EDITAR
                    ' Cleared before the dialog opens so a flag left by an earlier dialog cannot
                    ' pre-check the use-case box.
                    ExisteUseCase = False
                    ' The panel values are filled by DialogDP_NecesitoValorPorDefecto, and the
                    ' save button is handled by DialogBT_HizoClick.
                    Dialog = New Dialogos
                    With Dialog
                        .Titulo = MENU_DETCUBOS
                        .Tipo = TiposDeDialogos.Dialogo_Panel_420_280
                        .Estado = EstadosPanel.NUEVO
                        .ItemsDP.Add(DM.NUMERO_, DM.CODIGO_CUBO, TiposDeControl.SoloNumeros_40, 0, True, , , , , True)
                        .ItemsDP.Add(DM.CUBO_, DM.NOMBRE_CUBO, TiposDeControl.SoloNumeros_40, 0, True, , , , , True)
                        .ItemsDP.Add(DM.NOMBRE_, DM.NOMBRE_DISENO, TiposDeControl.SoloNumeros_40)
                        .ItemsDP.Add(DM.USECASE, DM.ENTIDAD_CUBO_USECASE, TiposDeControl.CheckBox_40, , , , Type.GetType(DM.TIPO_BOOLEAN))
                        .ItemsDP.Add(DM.INCLUIDA_EN_CONTABILIDAD, DM.INCLUIR_EN_CONTABILIDAD_AUTOMATICO, TiposDeControl.CheckBox_40, , , , Type.GetType(DM.TIPO_BOOLEAN))
                        .ItemsBT.Clear()
                        .ItemsBT.Add(DM.ITEM_VARIOS_GUARDAR_DISENO, DM.GUARDAR_Y_JSON, TiposDeControl.Label_Button_Menu_35_25, 0, True)
                        .ItemsBT.Add(DM.ITEM_SALIR_SALIR, DM.SALIR, TiposDeControl.Label_Button_Menu_35_25, 0, True)
                        .Mostrar(NULO, 500, 280, ModoDialog.MODAL)
                    End With

                Case DM.TABLA_DETCUBOS_ELIMINAR
                    EliminarDiseño()

                Case DM.TABLA_DETCUBOS_DISENO, DM.TABLA_DETCUBOS_LISTA_DISENOS

            End Select
        Catch ex As Exception
            Call Excepciones.ProcesarExcepciones(ex, NULO, NULO)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' NUMERO_ receives the selected cube code, not a layout number; DialogBT_HizoClick passes that
    ''' value to GuardarDiseño as NumCubo.
    ''' </summary>
    Private Sub DialogDP_NecesitoValorPorDefecto(d As DataItem) Handles Dialog.DP_NecesitoValorPorDefectoEvent
        Select Case d.Nombre
            Case DM.NUMERO_
                d.Valor = FP.Items(DM.ENTIDAD_CUBOS).ValString
            Case DM.CUBO_
                d.Valor = FP.Items(DM.ENTIDAD_CUBOS).Valor
            ' For a saved layout (NUMERO_ nonzero), prefills its name and looks for a use case
            ' coded as the prefix plus the number padded to three digits (layout 7 gives prefix &
            ' "007"). If one exists, the box is hidden and checked. With DetCub Nothing, the
            ' contabilidad box is hidden instead.
            Case DM.NOMBRE_
                If DetCub IsNot Nothing Then
                    If DetCub.NUMERO_ <> 0 Then
                        d.Valor = DetCub.NOMBRE_
                    End If
                    If (New USECASE(Ent) With {.CODIGO_ = TABLA_CUBOS_CUBOS_DETCUBOS & DetCub.NUMERO_.ToString("000")}).Validar Then
                        ExisteUseCase = True
                        Dialog.DP.Ocultar(Dialog.DP.items(DM.USECASE), True)
                        Dialog.DP.items(DM.USECASE).Valor = True
                    End If
                Else
                    Dialog.DP.Ocultar(Dialog.DP.items(DM.INCLUIDA_EN_CONTABILIDAD), True)
                End If

            ' For a saved layout this box starts unchecked. In GuardarDiseño, checked means update
            ' the current layout, and unchecked means insert a new one.
            Case DM.INCLUIDA_EN_CONTABILIDAD
                If DetCub IsNot Nothing AndAlso DetCub.NUMERO_ <> 0 Then
                    d.Valor = False
                End If
            Case DM.USECASE
                ' Relies on ExisteUseCase having been set by the NOMBRE_ case; clearing it
                ' afterwards stops the flag from carrying over.
                If ExisteUseCase Then
                    d.Valor = True
                End If
                ExisteUseCase = False
        End Select
    End Sub
    Private Sub DialogBT_HizoClick(d As DataItem) Handles Dialog.BTOpciones_HizoClick
        Select Case d.Nombre
            Case DM.ITEM_VARIOS_GUARDAR_DISENO
                ' Saving is skipped while any panel item reports a validation error.
                If Not Dialog.DP.HayErrores Then
                    GuardarDiseño(Dialog.DP.items(DM.NUMERO_).ValString, Dialog.DP.items(DM.NOMBRE_).ValString)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Runs on the worker thread, so it only stores results. It hands the worker and event args to
    ''' Ent, reports the start message, and fills ds for EndAsyncProcess; any argument other than
    ''' PROCESS_CONSULTAR does nothing.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, MNS_REALIZANDO_CONSULTA)

        Select Case e.Argument.ToString
            Case DM.PROCESS_CONSULTAR
                ds = Sis.GetDataCUBO(Filtros)
        End Select
    End Sub
    ''' <summary>
    ''' Runs after the worker finishes. With data, it builds the grid and enters EDITANDO; with ds
    ''' Nothing, it shows a message and the form stays in NORMAL. Cancelado is not examined.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case DM.PROCESS_CONSULTAR
                If ds IsNot Nothing Then
                    CargaCubo()
                    AlternarEdicion(ESTADO_EDICION.EDITANDO)
                Else
                    FrmBase.MsgBox(NO_EXISTEN_REGISTROS, MsgBoxStyle.Exclamation, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)
                End If
        End Select
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' NORMAL enables the filters, disables the options and Salir, reloads the section combo (which
    ''' resets DetCub) and empties the grid. EDITANDO locks the filters and enables the options and
    ''' Salir. Any other value changes only Estado.
    ''' </summary>
    Private Sub AlternarEdicion(ByVal Est As String)
        Estado = Est
        If Estado = ESTADO_EDICION.NORMAL Then
            FP.Enabled = True
            splitPanel.Enabled = True

            btOpciones.Enabled = False
            BTSalir.Items(DM.ITEM_SALIR_SALIR).Control.Enabled = False
            FP_NecesitoComboBox(FP.Items(DM.TABLA_CUBOS_SECCIONES), CType(FP.Items(DM.TABLA_CUBOS_SECCIONES).Control, KryptonComboBox))

            InitCube()

        ElseIf Estado = ESTADO_EDICION.EDITANDO Then
            FP.Enabled = False
            splitPanel.Enabled = True

            btOpciones.Enabled = True
            BTSalir.Items(DM.ITEM_SALIR_SALIR).Control.Enabled = True

        End If
    End Sub
#Region "pivot"
    ''' <summary>
    ''' Removes the data source and every description so the next layout starts from an empty grid.
    ''' </summary>
    Private Sub InitCube()
        Me.PG.DataSource = Nothing
        Me.PG.AggregateDescriptions.Clear()
        Me.PG.ColumnGroupDescriptions.Clear()
        Me.PG.RowGroupDescriptions.Clear()
    End Sub
    ''' <summary>
    ''' Builds a default layout from the column types of the first table. Up to two Decimal, String,
    ''' Int32 or Double columns become summed aggregates, the first DateTime column is grouped by
    ''' month as columns, and up to two Boolean columns become row groups; other types are ignored.
    ''' For example, Importe (Decimal), Costo (Double), Cantidad (Int32) and Fecha (DateTime) give
    ''' sums of Importe and Costo, skip Cantidad, and group Fecha by month.
    ''' </summary>
    Private Sub CargaCubo()
        InitCube()

        Dim dt As DataTable = ds.Tables(0)

        With PG
            .DataSource = dt

            For Each column As DataColumn In dt.Columns
                Dim TipoDatos As String = (column.DataType.ToString)
                Select Case TipoDatos
                    Case "System.Decimal", "System.String", "System.Int32", "System.Double"
                        If .AggregateDescriptions.Count < 2 Then
                            .AggregateDescriptions.Add(New Telerik.Pivot.Core.PropertyAggregateDescription() With {.PropertyName = column.ColumnName, .AggregateFunction = Telerik.Pivot.Core.Aggregates.AggregateFunctions.Sum})
                        End If

                    Case "System.DateTime"
                        If .ColumnGroupDescriptions.Count = 0 Then
                            Dim cgd1 As New Telerik.Pivot.Core.DateTimeGroupDescription With {.PropertyName = column.ColumnName, .Step = Telerik.Pivot.Core.DateTimeStep.Month, .GroupComparer = New Telerik.Pivot.Core.GroupNameComparer()}
                            .ColumnGroupDescriptions.Add(cgd1)
                        End If
                    Case "System.Boolean"
                        If .RowGroupDescriptions.Count < 2 Then
                            .RowGroupDescriptions.Add(New Telerik.Pivot.Core.PropertyGroupDescription() With {.PropertyName = column.ColumnName, .GroupComparer = New Telerik.Pivot.Core.GrandTotalComparer()})
                        End If

                End Select
            Next column
        End With

        ' With a section marked, the stored layout is loaded and delete is enabled. Otherwise
        ' DetCub becomes Nothing and delete is disabled, which the null check in EliminarDiseño
        ' also relies on.
        If FP.Items(DM.TABLA_CUBOS_SECCIONES).Marcado Then
            CargarDiseño()
            btOpciones.Items(DM.TABLA_DETCUBOS_ELIMINAR).Control.Enabled = True
        Else
            DetCub = Nothing
            btOpciones.Items(DM.TABLA_DETCUBOS_ELIMINAR).Control.Enabled = False

        End If
    End Sub
#End Region
    ''' <summary>
    ''' Either updates the current DetCub (contabilidad box checked) or inserts a new layout for
    ''' cube NumCubo under a name no other layout uses, then optionally creates or updates its use
    ''' case. Any layout failure shows a message and exits with the dialog still open. Only full
    ''' success closes the dialog and returns to NORMAL.
    ''' </summary>
    Private Sub GuardarDiseño(NumCubo As String, NombreDiseño As String)
        Dim str As MemoryStream = New MemoryStream()

        Dim S As String = NULO
        Dim dt As New DataTable
        Try

            If Dialog.DP.items(DM.INCLUIDA_EN_CONTABILIDAD).ValBoolean Then
                DetCub.NOMBRE_ = NombreDiseño
                DetCub.DISENO_ = str.ToArray
                If Not DetCub.Modificar(NULO, S) Then
                    FrmBase.MsgBox(ERROR_ACTUALIZANDO_DATOS & S, MsgBoxStyle.Information, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)
                    Exit Sub
                End If
            Else
                ' Single quotes are doubled so the name stays one literal in the condition; for
                ' example O'Neil becomes O''Neil.
                Call New DETCUBOS(Ent).Consultar(dt, DM.NOMBRE_ & " = '" & Replace(NombreDiseño, "'", "''") & DM.AND_NUMERO_ + "<>0")
                If dt.Rows.Count > 0 Then
                    Dialog.DP.SetError(Dialog.DP.items(DM.NOMBRE_), MESSAGE_YA_EXISTE & NULO)
                    FrmBase.MsgBox(MESSAGE_YA_EXISTE & NULO, MsgBoxStyle.Information, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)
                    Exit Sub
                End If

                ' The use-case step below reads DetCub.NUMERO_ after this insert.
                DetCub = New DETCUBOS(Ent)
                With DetCub
                    .CUBO_ = NumCubo
                    .NOMBRE_ = NombreDiseño
                    .DISENO_ = str.ToArray
                End With
                If Not DetCub.Agregar(False, S) Then
                    FrmBase.MsgBox(ERROR_INSERTANDO_DATOS & S, MsgBoxStyle.Information, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)
                    Exit Sub
                End If
            End If

            ' UseIni is loaded only to copy its RAMA_ into the layout's entry. A failure here
            ' shows a message but still reaches the saved message and closes the dialog.
            If Dialog.DP.items(DM.USECASE).ValBoolean Then
                Dim UseIni = New USECASE(Ent) With {.CODIGO_ = UseCase}
                UseIni.Validar()

                Dim UseFin = New USECASE(Ent) With {.CODIGO_ = TABLA_CUBOS_CUBOS_DETCUBOS & DetCub.NUMERO_.ToString("000")}
                Dim TieneUsecase As Boolean = UseFin.Validar

                With UseFin
                    .LABEL_ = DetCub.NOMBRE_
                    .DESCRI_ = DetCub.NOMBRE_
                    .RAMA_ = UseIni.RAMA_
                    .NODO_ = .CODIGO_
                    .ESNODO_ = True
                    .FORMUL_ = "Cubo_Detcubos"
                    ' PARAME_ takes the number unpadded while CODIGO_ pads it; for layout 7,
                    ' CODIGO_ ends in "007" and PARAME_ ends in "7".
                    .PARAME_ = TABLA_CUBOS_CUBOS_DETCUBOS_NUMERO_ & DetCub.NUMERO_
                    If TieneUsecase Then
                        If Not .Modificar(NULO, S) Then
                            FrmBase.MsgBox(ERROR_MODIFICANDO_DATOS & S, MsgBoxStyle.Information, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)
                        End If
                    Else
                        If Not .Agregar(False, S) Then
                            FrmBase.MsgBox(ERROR_INSERTANDO_DATOS & S, MsgBoxStyle.Information, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)
                        End If
                    End If
                End With
            End If

            FrmBase.MsgBox(DISENO_GUARDADO, MsgBoxStyle.Information, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)

            Dialog.Cerrar()
            AlternarEdicion(ESTADO_EDICION.NORMAL)

        Catch ex As Exception
            Call Excepciones.ProcesarExcepciones(ex, NULO, NULO)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the layout whose number is the selected section value converted with NNInt32. A layout
    ''' that does not validate, or has no stored design, gets a message instead.
    ''' </summary>
    Private Sub CargarDiseño()

        DetCub = New DETCUBOS(Ent)
        DetCub.NUMERO_ = NNInt32((FP.Items(DM.TABLA_CUBOS_SECCIONES).ValString))

        If DetCub.Validar AndAlso DetCub.DISENO_ IsNot Nothing Then
            Dim str As MemoryStream = New MemoryStream(DetCub.DISENO_)

        Else
            FrmBase.MsgBox(NO_EXISTE_UNA_VARIANTE_SELECCIONADA, MsgBoxStyle.Information, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)
        End If
    End Sub
    ''' <summary>
    ''' Runs only with a current layout and a Yes answer. It deletes the linked use case (prefix
    ''' plus the three-digit number) before the layout, then, on success, returns to NORMAL through
    ''' the Salir branch; a failed layout delete shows a message.
    ''' </summary>
    Private Sub EliminarDiseño()
        Dim S As String = NULO
        Try

            If DetCub IsNot Nothing AndAlso FrmBase.MsgBox(DESEA_ELIMINAR_DISENO, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False) = MsgBoxResult.Yes Then

                Dim UseDet As New USECASE(Ent) With {.CODIGO_ = TABLA_CUBOS_CUBOS_DETCUBOS & DetCub.NUMERO_.ToString("000")}
                UseDet.Validar()
                UseDet.Eliminar()


                If Not DetCub.Eliminar(NULO, False, S) Then
                    FrmBase.MsgBox(ERROR_ELIMINANDO_DATOS & S, MsgBoxStyle.Information, MNS_ATENCION, TXT_CONSULTAR, NULO, 0, False)
                Else
                    BTSalir_HizoClick(BTSalir.Items(DM.ITEM_SALIR_SALIR))
                End If

            End If

        Catch ex As Exception
            Call Excepciones.ProcesarExcepciones(ex, NULO, NULO)
        End Try
    End Sub
    Private Sub toolAgregar_Click(sender As Object, e As EventArgs) Handles toolAgregar.Click

    End Sub

    ''' <summary>
    ''' IsNot compares object references, so the provider's culture is replaced and refreshed only
    ''' when it does not already hold that same culture instance.
    ''' </summary>
    Private Sub PG_UpdateCompleted(sender As Object, e As EventArgs) Handles PG.UpdateCompleted
        Dim r As Telerik.Pivot.Core.LocalDataSourceProvider = TryCast(PG.DataProvider, Telerik.Pivot.Core.LocalDataSourceProvider)
        If r IsNot Nothing AndAlso r.Culture IsNot FrmBase.CulturaArgento Then
            r.Culture = FrmBase.CulturaArgento
            r.Refresh()
        End If
    End Sub
End Class
