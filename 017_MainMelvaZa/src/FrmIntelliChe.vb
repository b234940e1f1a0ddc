' Maintains TIPOCHEQUERAS records and the report layout stored with each one in XMLLAY_. Field
' values are edited through DP, the list is shown in DG, and Crud1 holds the current state.
' Reading the list and fetching report data both go through BW1: Consultar or GenReport starts a
' run, RunAsyncProcess does the query, and EndAsyncProcess binds the result according to
' CurrentAsyncProcess. GenReport creates a new FastReport Report from the stored layout and shows
' it in DC1 either at once, read-only, or after its data has been loaded. TipCheq, report,
' dsReport and mostrarVistaPrevia are shared by these handlers.
Imports BaseForms
Imports SylaVel
Imports Comunes
Imports Comunes.FuncionesComunes
Imports BE_Tesoreria
Imports FastReport
Imports FastReport.Export.Pdf
Imports FastReport.Utils
Public Class FrmIntelliChe

    Dim Sis As SylaVel.Sistema
    Dim tesoHelper As BE_Tesoreria.BETesoreria
    Dim TipCheq As TIPOCHEQUERAS
    Public Desde As Integer = 50
    Dim dt As DataTable
    Dim report As Report
    Dim dsReport As DataSet
    ''' <summary>
    ''' Set by the preview option and cleared by the C_Modificar completion branch of
    ''' EndAsyncProcess, so report.Show runs at most once for each request.
    ''' </summary>
    Dim mostrarVistaPrevia As Boolean

    Private Sub FrmIntelliCheq_Load(sender As Object, e As EventArgs) Handles Me.Load
        Sis = New Sistema(Ent)
        tesoHelper = New BETesoreria(Ent)

        TipCheq = New TIPOCHEQUERAS(Ent)
        dt = New DataTable

        ' Al inicializar el control:
        Select Case KryptonManager.GlobalPaletteMode
            Case Krypton.Toolkit.PaletteMode.Office2007Black
                DC1.UIStyle = UIStyle.Office2007Black
            Case Krypton.Toolkit.PaletteMode.Office2007Blue
                DC1.UIStyle = UIStyle.Office2007Blue
            Case Krypton.Toolkit.PaletteMode.Office2007Silver
                DC1.UIStyle = UIStyle.Office2007Silver
            Case Krypton.Toolkit.PaletteMode.Office2010Black
                DC1.UIStyle = UIStyle.VisualStudio2012Light
            Case Krypton.Toolkit.PaletteMode.Office2010Blue
                DC1.UIStyle = UIStyle.VisualStudio2005
            Case Krypton.Toolkit.PaletteMode.Office2010Silver
                DC1.UIStyle = UIStyle.VisualStudio2010
            Case Krypton.Toolkit.PaletteMode.Office2013White
                DC1.UIStyle = UIStyle.VistaGlass
            Case Krypton.Toolkit.PaletteMode.ProfessionalOffice2003
                DC1.UIStyle = UIStyle.Office2003
            Case Else
                DC1.UIStyle = UIStyle.VisualStudio2005
        End Select

        ' Must run after TipCheq is created, because every DP item and DG column is named from
        ' TipCheq.Fields.
        ConfigurarControles()

        ' The state is left at C_Leer so that the first Consultar, called from Shown, passes
        ' C_Leer to RunAsyncProcess.
        Crud1.CambiarEstado(C_Leer)
    End Sub

    Private Sub FrmIntelliCheq_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Consultar()
    End Sub

    ''' <summary>
    ''' Fills the combo only for the ORIENT_ and TIPHOJ_ items, showing Nombre and storing Numero.
    ''' The local dt hides the form-level table, so the grid data is not touched.
    ''' </summary>
    Private Sub DP_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DP.NecesitoComboBox

        Dim dt As New DataTable
        Select Case d.Nombre
            Case TipCheq.Fields.ORIENT_.Name
                Dim ORIENT As New ORIENTACIONES(Ent)
                ORIENT.Consultar(dt)
                cbo.DataSource = dt
                cbo.DisplayMember = ORIENT.Fields.Nombre.Name
                cbo.ValueMember = ORIENT.Fields.Numero.Name
            Case TipCheq.Fields.TIPHOJ_.Name
                Dim TIPHOJ As New TIPO_HOJA(Ent)
                TIPHOJ.Consultar(dt)
                cbo.DataSource = dt
                cbo.DisplayMember = TIPHOJ.Fields.Nombre.Name
                cbo.ValueMember = TIPHOJ.Fields.Numero.Name
        End Select
    End Sub

    Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        If r IsNot Nothing Then
            ' The record changes, and the design is rebuilt, only when the selected row holds a
            ' different NUMERO_. Selecting the same row again does nothing.
            If TipCheq.NUMERO_ <> NNInt16(r.Cells(TipCheq.Fields.NUMERO_.Name).Value) Then
                TipCheq.NUMERO_ = NNInt16(r.Cells(TipCheq.Fields.NUMERO_.Name).Value)
                If TipCheq.Validar Then
                    ' Once Validar succeeds, the stored layout is shown read-only in DC1, with no
                    ' report data loaded.
                    GenReport(True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the DP values into TipCheq, converting the four margin values through NNDecimal.
    ''' XMLLAY_ is not copied here; the modify branch of Aceptar sets it from DC1.
    ''' </summary>
    Private Sub SetTipoCheque(ByRef TipCheq As TIPOCHEQUERAS)
        TipCheq.NUMERO_ = DP.items(TipCheq.Fields.NUMERO_.Name).Valor
        TipCheq.NOMBRE_ = DP.items(TipCheq.Fields.NOMBRE_.Name).Valor
        TipCheq.ORIENT_ = DP.items(TipCheq.Fields.ORIENT_.Name).Valor
        TipCheq.TIPHOJ_ = DP.items(TipCheq.Fields.TIPHOJ_.Name).Valor
        TipCheq.HLEFT_ = NNDecimal(DP.items(TipCheq.Fields.HLEFT_.Name).Valor)
        TipCheq.HRIGHT_ = NNDecimal(DP.items(TipCheq.Fields.HRIGHT_.Name).Valor)
        TipCheq.HTOP_ = NNDecimal(DP.items(TipCheq.Fields.HTOP_.Name).Valor)
        TipCheq.HBOTTO_ = NNDecimal(DP.items(TipCheq.Fields.HBOTTO_.Name).Valor)
    End Sub

    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case C_Cancelar
                Crud1.CambiarEstado(C_Leer)
            Case C_Aceptar

                If DP.HayErrores Then Exit Sub

                SetTipoCheque(TipCheq)

                ' Each state is tested separately, so for any given state only the matching action
                ' runs. After that, the state returns to C_Leer and the list is reloaded.
                If Crud1.Estado = C_Agregar Then TipCheq.Agregar()

                If Crud1.Estado = C_Modificar Then
                    ' A modification needs a report in DC1. Without one, the handler leaves before
                    ' saving and the state stays unchanged.
                    If DC1.Report Is Nothing Then
                        MsgBox("Advertencia_No_hay_Diseño", vbInformation, T_Advertencia, M_0050)
                        Exit Sub
                    End If

                    ' The layout currently in the designer is serialized, so design edits are
                    ' persisted only by accepting in modify state.
                    TipCheq.XMLLAY_ = DC1.Report.SaveToString

                    TipCheq.Modificar()
                End If

                If Crud1.Estado = C_Borrar Then
                    TipCheq.Eliminar()
                End If
                Crud1.CambiarEstado(C_Leer)
                Consultar()

        End Select


    End Sub

    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick

        Select Case d.Nombre
            Case C_BorrarDiseño, C_ResetDiseño
                ' XMLLAY_ is cleared in memory only, so GenReport skips LoadFromString and shows
                ' an empty report. The change reaches storage only through a later Aceptar in
                ' modify state.
                TipCheq.XMLLAY_ = ""
                GenReport(True)
            Case C_Diseño
                GenReport(False)
            Case C_Previsualizar
                ' The report is shown once the worker has loaded its data.
                mostrarVistaPrevia = Not BW1.IsBusy
                GenReport(False)
            Case Is = C_Duplicar
                ' Duplicating needs no DP errors, at least one loaded row and a current NUMERO_
                ' other than 0.
                If Not DP.HayErrores And dt.Rows.Count > 0 And TipCheq.NUMERO_ <> 0 Then
                    ' GetProximo supplies the default number. A result of 0 cancels the copy.
                    ' Otherwise the record is added under the new number with all its other
                    ' current values, including the layout.
                    Dim nxt = NNInt16(InputBox("Ingresar_Numero", T_Agregar, TipCheq.GetProximo.ToString))
                    If nxt <> 0 Then
                        TipCheq.NUMERO_ = nxt
                        TipCheq.Agregar()
                        Consultar()
                    End If
                End If


        End Select
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        ' Worker and event are stored on Ent before the query runs.
        Ent.Worker = Worker
        Ent.WEvent = e

        ' The argument is the Crud1 state passed by Consultar or C_Modificar from GenReport. Any
        ' other value does nothing.
        Dim accion = e.Argument.ToString
        Select Case accion
            Case C_Leer
                TipCheq.Consultar(dt, "", False, "", False, "")
            Case C_Modificar
                dsReport = tesoHelper.GetReportDataCheqProp(TipCheq.NUMERO_, 1)
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)

        Select Case CurrentAsyncProcess
            Case C_Leer
                DG.DSource = dt
                DG.SetearGrilla()

                ' After a reload, the grid reselects the current record by number. A NUMERO_ of 0
                ' means there is none to find.
                If TipCheq.NUMERO_ <> 0 Then
                    DG.Buscar(TipCheq.NUMERO_.ToString, TipCheq.Fields.NUMERO_.Name)
                End If

            Case C_Modificar

                ' GenReport sets dsReport to Nothing before each run, so Nothing here means this
                ' run produced no data and no earlier dataset is reused.
                If dsReport IsNot Nothing Then
                    AgregarImporteEnLetras(dsReport)
                    ' The report is cleared and the stored layout applied again before the new
                    ' data is registered. Only the tables that the layout already declares as data
                    ' sources are enabled.
                    report.Clear()
                    If TipCheq.XMLLAY_ <> "" Then
                        report.ReportResourceString = TipCheq.XMLLAY_
                    End If
                    report.RegisterData(dsReport)

                    For Each dt As DataTable In dsReport.Tables
                        If report.GetDataSource(dt.TableName) IsNot Nothing Then
                            report.GetDataSource(dt.TableName).Enabled = True
                        End If
                    Next
                    ' A missing or empty EDT_DATOS table only triggers a warning. The report is
                    ' still assigned to DC1 below.
                    If Not dsReport.Tables.Contains(EDT_DATOS) OrElse dsReport.Tables(EDT_DATOS).Rows.Count = 0 Then
                        MsgBox("No_hay_informacion", vbInformation, T_Advertencia, M_0050)
                    End If
                Else
                    MsgBox("Error_al_generar_datos_de_reporte", vbInformation, T_Advertencia, M_0050)
                End If
                ' DC1 gets the report and is enabled even when the data step warned or failed.
                DC1.Report = report
                DC1.Enabled = True
                DC1.RefreshLayout()
                If mostrarVistaPrevia Then
                    mostrarVistaPrevia = False
                    report.Show()
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Clears DG, then waits with DoEvents until BW1 is free, because a BackgroundWorker throws if
    ''' RunWorkerAsync is called while it is busy. The current Crud1 state selects the work.
    ''' </summary>
    Private Sub Consultar()
        DG.Reset()
        Do While BW1.IsBusy
            Application.DoEvents()
        Loop
        BW1.RunWorkerAsync(Crud1.Estado)
    End Sub


    Private Sub ConfigurarControles()
        Crud1.PH = Ent.PH

        With DP
            .abreForm = AddressOf CType(FrmMainSabio.frmMain_, FrmMainSabio).AbreForm
            ' Each item is keyed by its field name so that SetTipoCheque and DP_NecesitoComboBox
            ' can find it through DP.items with the same name.
            .items.Add(TipCheq.Fields.NUMERO_.Name, TipCheq.Fields.NUMERO_.Description, TiposDeControl.BuscadorTextBox, 0, False, Nothing, GetType(Integer), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(TipCheq.Fields.NOMBRE_.Name, TipCheq.Fields.NOMBRE_.Description, , 0, False, Nothing, GetType(String), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(TipCheq.Fields.ORIENT_.Name, TipCheq.Fields.ORIENT_.Description, TiposDeControl.ComboBox, 0, True, Nothing, GetType(Integer), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(TipCheq.Fields.TIPHOJ_.Name, TipCheq.Fields.TIPHOJ_.Description, TiposDeControl.ComboBox, 0, True, Nothing, GetType(Integer), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(TipCheq.Fields.HLEFT_.Name, TipCheq.Fields.HLEFT_.Description, TiposDeControl.BuscadorTextBox, 0, True, Nothing, GetType(Double), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(TipCheq.Fields.HRIGHT_.Name, TipCheq.Fields.HRIGHT_.Description, TiposDeControl.BuscadorTextBox, 0, True, Nothing, GetType(Double), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(TipCheq.Fields.HTOP_.Name, TipCheq.Fields.HTOP_.Description, TiposDeControl.BuscadorTextBox, 0, True, Nothing, GetType(Double), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(TipCheq.Fields.HBOTTO_.Name, TipCheq.Fields.HBOTTO_.Description, TiposDeControl.BuscadorTextBox, 0, True, Nothing, GetType(Double), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            ' XMLLAY_ is registered but hidden, so its value is kept with the other fields without
            ' appearing on the panel.
            .items.Add(TipCheq.Fields.XMLLAY_.Name, TipCheq.Fields.XMLLAY_.Name, , 0, True, Nothing, GetType(String), Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True ' Permite Editar el contenido del Layout
            .ReCrearControles()
        End With
        ' The grid shows only NOMBRE_, 100 wide. NUMERO_ is still read from the row cells by
        ' DG_CambioFilaSeleccionada and DG.Buscar.
        With DG.Items
            .Add(TipCheq.Fields.NOMBRE_.Name, TipCheq.Fields.NOMBRE_.Description, 100)
        End With

    End Sub

    ''' <summary>
    ''' Adds IMPORTE_LETRAS to the Autorizantes table so the layout can print the amount in words.
    ''' Each Importe goes through NNDecimal, then NNDouble, then ImporteEnLetras. A missing dataset
    ''' or table leaves the data unchanged. The column is added only when absent, because adding a
    ''' duplicate column name throws.
    ''' </summary>
    Private Sub AgregarImporteEnLetras(ds As DataSet)
        Dim dt As DataTable
        If ds Is Nothing OrElse Not ds.Tables.Contains("Autorizantes") Then Exit Sub
        dt = ds.Tables("Autorizantes")
        If Not dt.Columns.Contains("IMPORTE_LETRAS") Then
            dt.Columns.Add("IMPORTE_LETRAS", GetType(String))
        End If
        For Each r As DataRow In dt.Rows
            r.Item("IMPORTE_LETRAS") = ImporteEnLetras(NNDouble(NNDecimal(r.Item("Importe"))))
        Next
    End Sub

    ''' <summary>
    ''' Always starts from a new Report. With SoloLectura True, the layout is shown in DC1 at once
    ''' and DC1.Enabled becomes False. With SoloLectura False, data is requested through C_Modificar
    ''' and DC1 is updated by EndAsyncProcess. If BW1 is busy, no run starts and DC1 keeps its
    ''' previous report.
    ''' </summary>
    Private Sub GenReport(SoloLectura As Boolean)
        Try
            report = New Report()
            dsReport = Nothing
            If TipCheq.XMLLAY_ <> "" Then report.LoadFromString(TipCheq.XMLLAY_)

            If Not SoloLectura Then
                If Not BW1.IsBusy Then

                    BW1.RunWorkerAsync(C_Modificar)

                End If
            Else
                DC1.Report = report
                DC1.Enabled = Not SoloLectura
                DC1.RefreshLayout()
            End If


        Catch ex As Exception
            ' Any exception from loading the layout or starting the run is handed to
            ' Excepciones.ProcesarExcepciones rather than propagated.
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub TableLayoutPanel2_Paint(sender As Object, e As PaintEventArgs) Handles TableLayoutPanel2.Paint

    End Sub
End Class
