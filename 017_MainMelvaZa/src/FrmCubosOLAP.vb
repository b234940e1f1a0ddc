' Lets the user pick a cube source and, optionally, a saved view, then loads the data on a
' background worker, builds an OLAP cube from the first returned table and shows it in a pivot
' grid. Saved layouts ("designs") can be stored, opened, exported, printed and deleted. A query
' from FP stores its filters and starts BW1 with CargaCubos. RunAsyncProcess fills ds, and
' EndAsyncProcess builds the cube and switches to the Cubicular state. Returning to Consulta
' discards the grid. A nonzero NroVista locks the form into a read-only view of that design.
Imports BaseForms
Imports SylaVel
Imports RadarSoft.WinForms
Imports RadarSoft.Common
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.WinForms.Analysis
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Comunes
Imports Krypton.Toolkit

Public Class FrmCubosOLAP

  ''' <summary>
  ''' Must be set before the form loads. Any nonzero value turns on ModoVista, which hides the
  ''' design buttons, locks both combos and strips the grid's editing panels.
  ''' </summary>
  Public NroVista As Integer = 0
  Private ReadOnly Property ModoVista As Boolean
    Get
      Return NroVista <> 0
    End Get
  End Property
  Private Sis As Sistema
  ''' <summary>
  ''' Filled on the worker thread by RunAsyncProcess and read on the UI thread by EndAsyncProcess
  ''' and CargaCubo.
  ''' </summary>
  Private ds As DataSet
  ''' <summary>
  ''' Current design record. It is replaced by the view combo fill, CargarDiseño and GuardarDiseño,
  ''' and cleared in CargaCubo when no view is checked. The save dialog defaults and EliminarDiseño
  ''' test it for Nothing.
  ''' </summary>
  Private DetCub As DETCUBOS
  ''' <summary>
  ''' Set by the CM_CD_TO default when the design already has a use case. The CL_FLAG_NO_USE default
  ''' consumes it and resets it, so it does not leak into the next dialog.
  ''' </summary>
  Private ExisteUseCase As Boolean
  ''' <summary>
  ''' Both are rebuilt from scratch by InitCube, so no earlier layout or data survives a return to
  ''' Consulta.
  ''' </summary>
  Private WithEvents Grid1 As TOLAPAnalysis
  Private Cube1 As TOLAPCube
  ''' <summary>
  ''' Dictionary received from the last FP query. The export and open branches read it, and they can
  ''' only run in the Cubicular state, which a query must reach first.
  ''' </summary>
  Private Filtros As Dictionary(Of String, Object)

  ''' <summary>
  ''' Controls exist only after ReCrearControles, so every access to .Control or .Valor comes after
  ''' that call. The closing AlternarEdicion(Consulta) fills the view combo and creates the first
  ''' empty grid.
  ''' </summary>
  Private Sub FrmCubosOLAP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Sis = New Sistema(Ent)
    Dim bot As Botonera = btOpciones
    bot.PH = Ent.PH
    bot.Items.Clear()
    bot.Items.Add(CL_btExportar, epp3x_btExportar, TiposDeControl.DataButtonDDL, , True)
    bot.Items.Add(CL_btAbrir, epp3x_btAbrir, TiposDeControl.DataButtonDDL, , True)
    bot.Items.Add(CL_btGuardar, epp3x_btGuardar, TiposDeControl.DataButtonDDL, , True)
    bot.Items.Add(CL_btEliminar, epp3x_btEliminar, TiposDeControl.DataButtonDDL, , True)
    bot.Items.Add(CL_btImprimir, epp3x_btImprimir, TiposDeControl.DataButtonDDL, , True).Grupo = EntidadesBO.Impresiones
    bot.Items.Add(CL_btCsv, epp3x_btCsv, TiposDeControl.DataButtonDDL, , True).Grupo = EntidadesBO.Importar__Exportar
    bot.ReCrearControles()
    If ModoVista _
    Then
      With bot
        .Items(CL_btAbrir).Control.Visible = False
        .Items(CL_btGuardar).Control.Visible = False
        .Items(CL_btEliminar).Control.Visible = False
      End With
    End If
    bot = Nothing
    Dim filtro = FP
    With filtro
      .Columnas = 6
      .PH = Ent.PH
      .Items.Add(CL_Cub, titlec_Cubo, TiposDeControl.MiComboBox, , False)
      .Items.Add(CL_Vis, titlec_Vista, TiposDeControl.MiComboBox, , Not ModoVista)
      .Items.Add(CL_Desde, titlec_Desde, TiposDeControl.MiDatePiker, , False)
      .Items.Add(CL_Hasta, titlec_Hasta, TiposDeControl.MiDatePiker, , False)
      .ReCrearControles()

      ' Defaults the start date to day 1 of the current month, e.g. day 23 of month 7 becomes day
      ' 1 of month 7 of the same year.
      .Items(CL_Desde).Valor = New DateTime(Now.Year, Now.Month, 1)
      If ModoVista _
      Then
        .Items(CL_Cub).Control.Enabled = False
        .Items(CL_Vis).Control.Enabled = False
        .Items(CL_Vis).Valor = NroVista
      End If
    End With
    filtro = Nothing
    With BTSalir
      .Items.Clear()
      .Items.Add(CL_btSalvarDatosForm, epp2x_btSalvarDatosForm, TiposDeControl.DataButtonDDL, , True).Grupo = EntidadesBO.__Sistema
      .Items.Add(CL_btSalir, epp2x_btSalir, TiposDeControl.DataButtonDDL, , True)
      .ReCrearControles()
    End With
    WindowState = FormWindowState.Maximized
    AlternarEdicion(Estados.Consulta)
    If ModoVista _
    Then Text = Tles_NroCubo & NNString(FP.Items(CL_Vis).Valor)
  End Sub
  ''' <summary>
  ''' A query arriving while BW1 is busy starts no new load. The CargaCubos argument selects the
  ''' matching branch in both RunAsyncProcess and EndAsyncProcess.
  ''' </summary>
  Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
    Filtros = cp
    If Not BW1.IsBusy _
    Then
      Cursor.Current = Cursors.WaitCursor
      BW1.RunWorkerAsync(CargaCubos)
    End If
  End Sub
  ''' <summary>
  ''' Supplies data for the two filter combos when the panel asks for them, and again whenever the
  ''' code re-calls it to refresh the view list.
  ''' </summary>
  Private Sub FP_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles FP.NecesitoComboBox
    Select Case d.Nombre
      Case CL_Vis
        Dim dTTom As New DataTable
        DetCub = New DETCUBOS(Ent)
        ' Lists only the designs of the currently selected cube, so this must run again after the
        ' cube changes.
        DetCub.Consultar(dTTom, Consulta_DecubosDesdeCubo & FP.Items(CL_Cub).ValString & OrdenarPor_CD_TO)
        With cbo
          .DataSource = dTTom
          .DisplayMember = CM_CD_TO
          .ValueMember = CM_CO_TO
          ' The view combo is usable only when the cube has at least one design and the form is
          ' not in view mode.
          FP.Habilitar(d, dTTom.Rows.Count > 0 AndAlso Not ModoVista)
        End With
        If ModoVista _
        Then d.Valor = NroVista
      Case CL_Cub
        ' In view mode, the cube list is narrowed to the cube owning design NroVista. If that
        ' design does not validate, the full list is shown instead.
        If ModoVista _
        Then
          DetCub = New DETCUBOS(Ent) With {
            .NUMERO_ = NroVista
          }
          If DetCub.Validar _
          Then
            cbo.DataSource = Sis.GetTablas(TablaCubos, where_CUBO_ & DetCub.CUBO_ & OrdenarPor_CD_TO)
          Else
            cbo.DataSource = Sis.GetTablas(TablaCubos)
          End If
        Else
          cbo.DataSource = Sis.GetTablas(TablaCubos)
        End If
        With cbo
          .DisplayMember = CM_LABEL
          .ValueMember = CM_CO_TA
        End With
    End Select
  End Sub
  ''' <summary>
  ''' Changing the cube reloads the view combo with that cube's designs.
  ''' </summary>
  Private Sub FP_ComboChange(d As DataItem) Handles FP.ComboChange
    Select Case d.Nombre
      Case CL_Cub
        FP_NecesitoComboBox(FP.Items(CL_Vis), CType(FP.Items(CL_Vis).Control, KryptonComboBox))
    End Select
  End Sub
  Private Sub BTSalir_HizoClick(d As DataItem) Handles BTSalir.HizoClick
    Select Case d.Nombre

      Case CL_btSalir
        Close()

      Case CL_btSalvarDatosForm
        ' Going back to Consulta throws away the current grid through InitCube and re-enables the
        ' filters.
        AlternarEdicion(Estados.Consulta)

    End Select
  End Sub
  ''' <summary>
  ''' The wait cursor is restored in Finally for every branch. Any exception goes to
  ''' ProcesarExcepciones.
  ''' </summary>
  Private Sub BtOpciones_HizoClick(d As DataItem) Handles btOpciones.HizoClick
    Try
      Cursor.Current = Cursors.WaitCursor
      Select Case d.Nombre

        Case CL_btExportar
          ' The suggested file name is the selected cube value, trimmed and upper-cased, plus
          ' ext_odc, e.g. " ventas " becomes "VENTAS" followed by the extension.
          Dim dlg_Save As New Windows.Forms.SaveFileDialog() With {
            .Filter = titlec_Diseno,
            .FilterIndex = 1,
            .RestoreDirectory = True,
            .FileName = (Filtros(CL_Cub).ToString.Trim.ToUpper + ext_odc),
            .DefaultExt = ext_odc,
            .InitialDirectory = MYDOCS_PATH
          }

          If dlg_Save.ShowDialog() = DialogResult.OK Then
            If dlg_Save.FileName = "" _
            Then Return

            Grid1.SaveCompressed(dlg_Save.FileName)

          End If

        Case CL_btAbrir
          Dim dlg_Open As New Windows.Forms.OpenFileDialog() With {
            .Filter = titlec_Diseno,
            .FilterIndex = 1,
            .RestoreDirectory = True,
            .FileName = (Filtros(CL_Cub).ToString.Trim.ToUpper + ext_odc),
            .DefaultExt = ext_odc,
            .InitialDirectory = MYDOCS_PATH
          }
          If dlg_Open.ShowDialog() = DialogResult.OK Then
            If dlg_Open.FileName = "" _
            Then Return

            Grid1.Load(dlg_Open.FileName)
          End If

        ' Field defaults come from DialogDP_NecesitoValorPorDefecto, and the save button is
        ' handled in DialogBT_HizoClick. ExisteUseCase is cleared first so the defaults start from
        ' a known state.
        Case CL_btGuardar
          ExisteUseCase = False
          Dialog = New Dialogos
          With Dialog
            .Titulo = epp3x_btGuardar
            .Tipo = TiposDeDialogos.General
            .Estado = EstadosPanel.Maximizado
            .ItemsDP.Add(CL_CO_TO, titled_Cubo, TiposDeControl.MiTexto, , True, , , , , True)
            .ItemsDP.Add(CL_CO_TA, titled_CodigoTabla, TiposDeControl.MiTexto, , True, , , , , True)
            .ItemsDP.Add(CM_CD_TO, titled_BreveDescripcion, TiposDeControl.MiTexto, , False)
            .ItemsDP.Add(CL_FLAG_NO_USE, titled_CreaUseCase, TiposDeControl.MiCheckBox, , False, , Type.GetType(TipoValorLogico))
            .ItemsDP.Add(CL_w_stipar, titled_ModificaDiseno, TiposDeControl.MiCheckBox, , False, , Type.GetType(TipoValorLogico))
            .ItemsBT.Clear()
            .ItemsBT.Add(CL_btGuardarDiseno, epp2x_btGuardarDiseno, TiposDeControl.DataButtonDDL, , True)
            .ItemsBT.Add(CL_btSalirDialogo, epp2x_btSalirDialogo, TiposDeControl.DataButtonDDL, , True)
            .Mostrar(, 500, 280, ModoDialog.Nuevo)
          End With

        Case CL_btEliminar
          EliminarDiseño()

        Case CL_btImprimir
          Dim dt As New DataTable(myOLAPView)
          ' Takes only the cells currently selected in the grid as a flat table. A report is built
          ' only with more than one column and at least one row.
          Grid1.GetOLAPData(dt, Grid1.Selection, TCellsetTableMode.ModeAsDataTable)
          If dt.Columns.Count > 1 And dt.Rows.Count > 0 _
          Then
            Dim FR = New FastReportes With {
              .Tipo = TiposDeReportes.ListadoVertical_m,
              .PH = Ent.PH,
              .dv = dt.DefaultView
            }
            FR.Items.Clear()

            'Para crear la primer columna usamos la 1ra columna de fecha encontrada y la 1ra columna numerica
            Dim colFecha = vacio
            Dim colValor = vacio
            ' Pairs each date column with the non-date columns that follow it. For columns [X, D
            ' (date), A, B]: X sets colValor but there is no date yet, D resets colValor, A adds
            ' the pair D/A in group A, and B adds D/B in group B. Columns before the first date
            ' column add nothing.
            For Each column As DataColumn In (FR.dv.Table.Columns())
              If column.DataType Is Type.GetType(TipoColumnaFecha) _
              Then
                colFecha = column.ColumnName
                colValor = vacio
              End If
              If column.DataType IsNot Type.GetType(TipoColumnaFecha) _
              Then colValor = column.ColumnName
              If colFecha <> vacio And colValor <> vacio Then

                Dim G = colValor
                ' Widths are 30 for the date column and 10 for the value column. Each pair is
                ' grouped under the value column's name.
                FR.Items.Add(colFecha, colFecha, 30, vacio, Nothing).Grupo = G
                FR.Items.Add(colValor, colValor, 10, vacio, Nothing).Grupo = G

              End If
            Next
            FR.Imagen = ByteToImage(Ent.Logo)
            FR.Titulo = Me.Text
            FR.Filtros = FP.FiltrosAplicados
            FR.PieDePagina = Ent.Empresa.NOMBRE_ & SeparadorPie & Ent.Usuario.NOMBRE_
            FR.PreView()
            FR = Nothing
          Else
            MsgBox(InfMsg_NoHayDatos)
          End If

        ' Same pairing as the print branch, but Exit For stops after the first pair. For [D, A, B]
        ' only D/A is added, into a Libre report.
        Case CL_btCsv
          Dim dt As New DataTable(myOLAPView)
          Grid1.GetOLAPData(dt, Grid1.Selection, TCellsetTableMode.ModeAsDataTable)
          If dt.Columns.Count > 1 And dt.Rows.Count > 0 _
          Then
            Dim FR = New FastReportes With {
              .Tipo = TiposDeReportes.Libre,
              .PH = Ent.PH,
              .dv = dt.DefaultView
            }
            FR.Items.Clear()

            'Para crear la primer columna usamos la 1ra columna de fecha encontrada y la 1ra columna numerica
            Dim colFecha = vacio
            Dim colValor = vacio
            For Each column As DataColumn In (FR.dv.Table.Columns())
              If column.DataType Is Type.GetType(TipoColumnaFecha) _
              Then
                colFecha = column.ColumnName
                colValor = vacio
              End If
              If column.DataType IsNot Type.GetType(TipoColumnaFecha) _
              Then colValor = column.ColumnName
              If colFecha <> vacio And colValor <> vacio Then

                Dim G = colValor
                FR.Items.Add(colFecha, colFecha, 30, vacio, Nothing).Grupo = G
                FR.Items.Add(colValor, colValor, 10, vacio, Nothing).Grupo = G
                Exit For

              End If
            Next
            FR.Imagen = ByteToImage(Ent.Logo)
            FR.Titulo = Me.Text
            FR.Filtros = FP.FiltrosAplicados
            FR.PieDePagina = Ent.Empresa.NOMBRE_ & SeparadorPie & Ent.Usuario.NOMBRE_
            FR.PreView()
            FR = Nothing
          Else
            MsgBox(InfMsg_NoHayDatos)
          End If

      End Select
    Catch ex As Exception
      ProcesarExcepciones(ex)
    Finally
      Cursor.Current = Cursors.Default
    End Try
  End Sub
  ''' <summary>
  ''' Fills the save dialog's defaults. The cube code shows the combo text, and the table code shows
  ''' the combo value.
  ''' </summary>
  Private Sub DialogDP_NecesitoValorPorDefecto(d As DataItem) Handles Dialog.DP_NecesitoValorPorDefectoEvent
    Select Case d.Nombre
      Case CL_CO_TO
        d.Valor = FP.Items(CL_Cub).ValString
      Case CL_CO_TA
        d.Valor = FP.Items(CL_Cub).Valor
      Case CM_CD_TO
        If DetCub IsNot Nothing _
        Then
          ' NUMERO_ is used as a Boolean here, so any nonzero design number defaults the
          ' description to the loaded design's name.
          If DetCub.NUMERO_ Then d.Valor = DetCub.NOMBRE_
          ' The use case code is USECASE_E followed by the design number formatted with fc2n. If
          ' it already exists, the create flag is hidden and forced on.
          If (New USECASE(Ent) With {
              .CODIGO_ = USECASE_E & DetCub.NUMERO_.ToString(fc2n)
            }).Validar() _
          Then
            ExisteUseCase = True
            Dialog.DP.Ocultar(Dialog.DP.items(CL_FLAG_NO_USE))
            Dialog.DP.items(CL_FLAG_NO_USE).Valor = ExisteUseCase
          End If
        Else
          ' With no loaded design, the modify option is hidden, so GuardarDiseño can only take the
          ' add path.
          Dialog.DP.Ocultar(Dialog.DP.items(CL_w_stipar))
        End If
      Case CL_w_stipar
        If DetCub IsNot Nothing _
        Then If DetCub.NUMERO_ Then d.Valor = False
      Case CL_FLAG_NO_USE
        If ExisteUseCase _
        Then d.Valor = True
        ExisteUseCase = False
    End Select
  End Sub
  Private Sub DialogBT_HizoClick(d As DataItem) Handles Dialog.BTOpciones_HizoClick
    Select Case d.Nombre
      Case CL_btGuardarDiseno
        ' Saves only when the dialog panel reports no validation errors.
        If Not Dialog.DP.HayErrores _
        Then GuardarDiseño(Dialog.DP.items(CL_CO_TO).ValString, Dialog.DP.items(CM_CD_TO).ValString)
    End Select
  End Sub
  ''' <summary>
  ''' Runs on the worker thread, so it only fetches data. The result is left in ds for
  ''' EndAsyncProcess, and progress 0 is reported with a message before the fetch.
  ''' </summary>
  Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
    Ent.Worker = Worker
    Ent.WEvent = e
    Worker.ReportProgress(0, msg_GetDatos)
    Select Case e.Argument.ToString
      Case CargaCubos

        ds = Sis.GetDataCUBO(Filtros)

    End Select
  End Sub
  Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
    Select Case CurrentAsyncProcess
      Case CargaCubos
        ' Builds the cube only when the first table has at least one row. Otherwise it warns and
        ' the form stays in Consulta.
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 _
        Then
          CargaCubo()
          AlternarEdicion(Estados.Cubicular)
        Else
          MsgBox(CubicularMsgNoDatos, MsgBoxStyle.Exclamation, AT_Informacion)
        End If
    End Select
    Cursor.Current = Cursors.Default
  End Sub
  ''' <summary>
  ''' Consulta enables the filters, disables the grid panel, the options bar and the save-form
  ''' button, refreshes the view combo and resets the grid. Cubicular reverses those enables. Any
  ''' other value only updates Estado.
  ''' </summary>
  Private Sub AlternarEdicion(Est As String)
    Estado = Est
    If Estado = Estados.Consulta _
    Then
      FP.Enabled = True
      kPanel.Enabled = False
      btOpciones.Enabled = False
      BTSalir.Items(CL_btSalvarDatosForm).Control.Enabled = False
      FP_NecesitoComboBox(FP.Items(CL_Vis), CType(FP.Items(CL_Vis).Control, KryptonComboBox))
      InitCube()

    ElseIf Estado = Estados.Cubicular _
    Then
      FP.Enabled = False
      kPanel.Enabled = True
      btOpciones.Enabled = True
      BTSalir.Items(CL_btSalvarDatosForm).Control.Enabled = True
    End If
  End Sub
  ''' <summary>
  ''' Disposes the previous grid and cube before creating new ones, so each load starts empty. The
  ''' panel is hidden during the swap.
  ''' </summary>
  Private Sub InitCube()
    kPanel.Visible = False
    kPanel.Controls.Clear()
    If Grid1 IsNot Nothing _
    Then
      Grid1.Dispose()
      Grid1 = Nothing
    End If
    If Cube1 IsNot Nothing _
    Then
      Cube1.Dispose()
      Cube1 = Nothing
    End If
    Grid1 = New TOLAPAnalysis
    Cube1 = New TOLAPCube
    kPanel.Controls.Add(Grid1)
    With Grid1
      .Dock = DockStyle.Fill
      ' Maps the global Krypton palette to a grid skin. Any palette not listed falls back to
      ' stSogeShadows.
      Select Case KryptonManager.GlobalPaletteMode
        Case PaletteMode.Office2007Black
          .Skin = TSkinType.stWindows
        Case PaletteMode.Office2007Blue
          .Skin = TSkinType.stOffice2007
        Case PaletteMode.Office2007Silver
          .Skin = TSkinType.stLightOrange
        Case PaletteMode.Office2010Black
          .Skin = TSkinType.stWindows
        Case PaletteMode.Office2010Blue
          .Skin = TSkinType.stOffice2007
        Case PaletteMode.Office2010Silver
          .Skin = TSkinType.stLightOrange
        Case PaletteMode.Office2013White
          .Skin = TSkinType.stLightOrange
        Case PaletteMode.ProfessionalOffice2003
          .Skin = TSkinType.stPlatina
        Case Else
          .Skin = TSkinType.stSogeShadows
      End Select
    End With
    kPanel.Visible = True

    ' View mode hides every design panel but keeps the toolbox visible.
    If ModoVista _
    Then
      With Grid1
        .AllowEditing = False
        .ShowColumn = False
        .ShowCubeStructureTreeCheckBoxes = False
        .ShowHierarchyCloseButton = False
        .ShowMeasure = False
        .ShowMeasureCloseButton = False
        .ShowModificator = False
        .ShowModificatorsSettings = False
        .ShowPage = False
        .ShowRow = False
        .ShowToolbox = True
        .ShowTree = False
      End With
    End If

  End Sub
  ''' <summary>
  ''' Builds the cube from ds.Tables(0) by column type. With measure columns M1 and M2, a text
  ''' column C and a date column D: M1 gets six measures (sum, min, max, avg, one shared count,
  ''' median) and M2 gets five. C becomes a hierarchy with a distinct count, and D becomes five time
  ''' hierarchies. By default C goes on columns, D on rows, and "sum of M1" is shown.
  ''' </summary>
  Private Sub CargaCubo()
    InitCube()

    Dim DN = vacio
    Dim UD = vacio
    Dim DM = vacio
    With Cube1

      .DataSource = ds
      Dim TDM = ds.Tables(0).TableName
      Dim dt As DataTable = ds.Tables(0)

      Dim MD = False
      For Each column As DataColumn In dt.Columns
        Select Case column.DataType.ToString
          Case TipoCuboMedida1, TipoCuboMedida2, TipoCuboMedida3, TipoCuboMedida4
            Dim cm1 = .AddMeasure(dt, column.ColumnName, TitlemesSum & column.ColumnName)
            cm1.AggregateFunction = TFunction.fSum
            cm1.DefaultFormat = Fc2S
            If DM = vacio Then DM = TitlemesSum & column.ColumnName
            Dim cm2 = .AddMeasure(dt, column.ColumnName, TitlemesMin & column.ColumnName)
            cm2.AggregateFunction = TFunction.fMin
            cm2.DefaultFormat = Fc2S

            Dim cm3 = .AddMeasure(dt, column.ColumnName, TitlemesMax & column.ColumnName)
            cm3.AggregateFunction = TFunction.fMax
            cm3.DefaultFormat = Fc2S

            Dim cm4 = .AddMeasure(dt, column.ColumnName, TitlemesAvg & column.ColumnName)
            cm4.AggregateFunction = TFunction.fAvg
            cm4.DefaultFormat = Fc2S

            ' MD makes sure only one count measure is created, attached to the first measure-typed
            ' column.
            If MD = False Then
              Dim cm5 = .AddMeasure(dt, column.ColumnName, TitlemesCount)
              cm5.AggregateFunction = TFunction.fCount
              cm5.DefaultFormat = Fc2S
              MD = True
            End If
            Dim cm6 = .AddMeasure(dt, column.ColumnName, TitlemesduploCoun & column.ColumnName)
            cm6.AggregateFunction = TFunction.fMedian
            cm6.DefaultFormat = Fc2S
            .AddHierarchy(TDM, dt, column.ColumnName, vacio, column.ColumnName)
          Case TipoCuboFecha
            .AddBIHierarchy(column.ColumnName, dt, bi_Days, column.ColumnName, TBIMembersType.bmtDay)
            .AddBIHierarchy(column.ColumnName, dt, bi_semaines, column.ColumnName, TBIMembersType.bmtWeek)
            .AddBIHierarchy(column.ColumnName, dt, bi_Months, column.ColumnName, TBIMembersType.bmtMonth)
            .AddBIHierarchy(column.ColumnName, dt, bi_Quarters, column.ColumnName, TBIMembersType.bmtQuarter)
            .AddBIHierarchy(column.ColumnName, dt, bi_annees, column.ColumnName, TBIMembersType.bmtYear)
            ' Combines the five time levels, day through year, into one composite hierarchy named
            ' after the date column.
            .MakeUpCompositeHierarchy(column.ColumnName, column.ColumnName, New String() {bi_Days, bi_semaines, bi_Months, bi_Quarters, bi_annees})
            If DN = vacio Then DN = column.ColumnName
          Case Else
            .AddHierarchy(TDM, dt, column.ColumnName, vacio, column.ColumnName)
            If UD = vacio Then UD = column.ColumnName
            Dim cm1 = .AddMeasure(dt, column.ColumnName, TitlemesDistinctCount & column.ColumnName)
            cm1.AggregateFunction = TFunction.fDistinctCount
            cm1.DefaultFormat = Fc2S
        End Select
      Next
      ' The cube is activated only after every measure and hierarchy has been added, and it is
      ' attached to the grid after that.
      .Active = True
    End With
    With Grid1
      .Cube = Cube1
      .AllowEditing = Not ModoVista
      .ShowTree = Not ModoVista
      ' BeginUpdate and EndUpdate bracket the default pivot so it is applied as a single change.
      .BeginUpdate()

      Dim Hdn = .Dimensions.FindHierarchyByDisplayName(UD)
      Dim Hdu = .Dimensions.FindHierarchyByDisplayName(DN)
      Dim MDI = .Measures.FindByDisplayName(DM)
      .PivotingLast(Hdn, TLayoutArea.laColumn)
      .PivotingLast(Hdu, TLayoutArea.laRow)
      If MDI IsNot Nothing Then MDI.Visible = True
      .EndUpdate()

    End With
    ' When a view is checked, its stored layout replaces the default one and deletion is enabled.
    ' Otherwise DetCub is cleared, so the save dialog offers only "add", and deletion is disabled.
    If FP.Items(CL_Vis).Marcado _
    Then
      CargarDiseño()
      btOpciones.Items(CL_btEliminar).Control.Enabled = True
    Else
      DetCub = Nothing
      btOpciones.Items(CL_btEliminar).Control.Enabled = False
    End If
  End Sub
  ''' <summary>
  ''' Serializes the current grid layout to memory. The modify branch overwrites the loaded DetCub,
  ''' and that option is only visible when a design is loaded. The add branch rejects a name that
  ''' already exists.
  ''' </summary>
  Private Sub GuardarDiseño(NumCubo As String, NombreDiseño As String)
    Dim ms As New IO.MemoryStream
    Dim msg = vacio
    Dim dt As New DataTable
    Try
      Grid1.SaveUncompressed(ms)
      If Dialog.DP.items(CL_w_stipar).ValBoolean _
      Then
        'Modificamos mediante dialogo
        DetCub.NOMBRE_ = NombreDiseño
        DetCub.DISENO_ = ms.ToArray()
        If Not DetCub.Modificar("", msg) _
        Then
          MsgBox(Msg1_No_Modifico_Diseño & msg, MsgBoxStyle.Information, AT_Informacion)
          Return
        End If
      Else
        'Agregamos
        Dim dl As New DETCUBOS(Ent)
        ' Single quotes in the name are doubled before it goes into the query, e.g. a'b becomes
        ' a''b.
        dl.Consultar(dt, Consulta_DecubosSeleccionadoPorNombre & Replace(NombreDiseño, "'", "''") & OrdenarPor_CD_TO)
        If dt.Rows.Count > 0 _
        Then
          Dialog.DP.SetError(Dialog.DP.items(CM_CD_TO), error3_ExisteDiseno)
          MsgBox(error3_ExisteDiseno, MsgBoxStyle.Information, AT_Informacion)
          Return
        Else
          DetCub = New DETCUBOS(Ent) With {
            .CUBO_ = NumCubo,
            .NOMBRE_ = NombreDiseño,
            .DISENO_ = ms.ToArray()
          }
          If Not DetCub.Agregar(False, msg) _
          Then
            MsgBox(Msg1_No_Modifico_Diseño & msg, MsgBoxStyle.Information, AT_Informacion)
            Return
          End If
        End If
      End If
      ' Optionally creates or updates a use case pointing to this design. Its branch is copied
      ' from the UseCase parent, and its parameter is OLAPV__ followed by the design number. A
      ' failure here only warns, because the design is already stored.
      If Dialog.DP.items(CL_FLAG_NO_USE).ValBoolean _
      Then
        'Creamos el Usecase si no NO existe.
        Dim ucp As New USECASE(Ent) With {
          .CODIGO_ = UseCase
        }
        ' Called for its loading effect. RAMA_ is read from ucp right afterwards.
        ucp.Validar()
        Dim uc = New USECASE(Ent) With {
          .CODIGO_ = USECASE_E & DetCub.NUMERO_.ToString(fc2n)
        }
        Dim Existe = uc.Validar()
        uc.LABEL_ = DetCub.NOMBRE_
        uc.DESCRI_ = DetCub.NOMBRE_
        uc.RAMA_ = ucp.RAMA_
        uc.NODO_ = uc.CODIGO_
        uc.ESNODO_ = True
        uc.FORMUL_ = COMPROBA__U
        uc.PARAME_ = OLAPV__ & DetCub.NUMERO_
        If Existe _
        Then
          If Not uc.Modificar("", msg) _
          Then MsgBox(Msg1_No_Modifico_UseCase & msg, MsgBoxStyle.Information, AT_Informacion)
        Else
          If Not uc.Agregar(False, msg) _
          Then MsgBox(Msg1_No_Modifico_UseCase & msg, MsgBoxStyle.Information, AT_Informacion)
        End If
      End If
      MsgBox(msg3TOODSueperad, MsgBoxStyle.Information, AT_Informacion)
      Dialog.Cerrar()

      ' After saving, the dialog closes and the form returns to Consulta, which resets the grid.
      AlternarEdicion(Estados.Consulta)
    Catch ex As Exception
      ProcesarExcepciones(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Loads the design whose number is in the view combo and applies its stored layout to Grid1. If
  ''' the record does not validate or has no layout, a message appears and the default layout stays.
  ''' </summary>
  Private Sub CargarDiseño()
    DetCub = New DETCUBOS(Ent) With {
      .NUMERO_ = NNInt32(FP.Items(CL_Vis).ValString)
    }
    If DetCub.Validar AndAlso DetCub.DISENO_ IsNot Nothing _
    Then
      Dim ms As New IO.MemoryStream(DetCub.DISENO_)
      Grid1.Load(ms)
    Else
      MsgBox(msg_noHayDatosDeLaVista, MsgBoxStyle.Information, AT_Informacion)
    End If
  End Sub
  ''' <summary>
  ''' Acts only when a design is loaded and the user confirms. It removes the design's use case
  ''' first, then the design.
  ''' </summary>
  Private Sub EliminarDiseño()
    Dim msg = vacio
    Try
      If DetCub IsNot Nothing Then
        If MsgBox(Msg1_Eliminar_Diseño, MsgBoxStyle.Question + MsgBoxStyle.YesNo, AT_Informacion) = MsgBoxResult.Yes _
        Then
          Dim uc = New USECASE(Ent) With {
            .CODIGO_ = USECASE_E & DetCub.NUMERO_.ToString(fc2n)
          }
          uc.Validar()
          uc.Eliminar()
          If Not DetCub.Eliminar("", False, msg) _
          Then MsgBox(Msg1_No_Elimino_Diseño & msg, MsgBoxStyle.Information, AT_Informacion)
          ' Runs the exit button's handler, which closes the form, even after a failed deletion,
          ' once that failure has been reported.
          BTSalir_HizoClick(BTSalir.Items(CL_btSalir))
        End If

      End If
    Catch ex As Exception
      ProcesarExcepciones(ex)
    End Try
  End Sub
End Class
