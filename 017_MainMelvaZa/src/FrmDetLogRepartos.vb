' Builds a filter panel, an order grid, a vehicle grid and a record panel, loads orders and
' vehicles on a background worker, and lets the user assign selected orders to vehicles by weight
' before saving the record. Every query and the save goes through BW1 with a string key:
' RunAsyncProcess fills StockHelper off the UI thread and EndAsyncProcess binds the results to the
' controls. Asignar changes only in-memory rows: the remaining and loaded columns of DtVeh, and
' the hidden vehicle cell of each order row. Estado_, Id_, DIAS and COMPROBANTES must be set
' before the form loads, because Load reads them once.
Imports BaseForms
Imports Comunes
Imports BE_Stock
Imports Krypton.Toolkit
Imports System.Collections.Generic

Public Class FrmDetLogRepartos

#Region "Variables"

    ''' <summary>
    ''' Selects one of three setups in Load; any other value leaves the panels in their default
    ''' state and loads nothing.
    ''' </summary>
    Public Estado_ As String
    ''' <summary>
    ''' Key of the record that is loaded, validated and saved; it is also appended to the window
    ''' title.
    ''' </summary>
    Public Id_ As Integer
    ''' <summary>
    ''' Default value for the filter item cl.굩굹() and part of the title suffix.
    ''' </summary>
    Public DIAS As Integer
    ''' <summary>
    ''' Passed unchanged to ConsultarPedidos on each order query and shown in the title.
    ''' </summary>
    Public COMPROBANTES As String = cl.굵국()

    Private Sis As SylaVel.Sistema
    Private StockHelper As BE_Stock.BEStock
    ''' <summary>
    ''' Written on the worker thread by GrabarReparto and read in EndAsyncProcess; a value equal to
    ''' cl.궊귋() means success, anything else is appended to the error message.
    ''' </summary>
    Private GrabarOK As String
    ''' <summary>
    ''' Last filter received from FP.Consultar, reused by Limpiar and by the re-query after a save;
    ''' it is Nothing until the first FP query.
    ''' </summary>
    Private DiccionarioFP As Dictionary(Of String, Object)

#End Region

#Region "FrmBase"

    ''' <summary>
    ''' Both helpers are created first because the panel setup and every handler below use Sis or
    ''' StockHelper.
    ''' </summary>
    Private Sub FrmDetLogRepartosNEW_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Sis = New SylaVel.Sistema(Ent)
        StockHelper = New BE_Stock.BEStock(Ent2)

        Dim frmPrincipal As FrmMainSabio = FrmMainSabio.frmMain_

        With FP
            .Columnas = 4
            .PH = Ent.PH
            .Items.Add(cl.굣궇(), cl.굣궸(), TiposDeControl.CAJA_TEXTO_BUSQUEDA, 0, True, Nothing, Type.GetType(cl.굒굮()), Nothing, Nothing, False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing)
            .Items.Add(cl.귏굞(), cl.굶궲(), TiposDeControl.CAJA_TEXTO_BUSQUEDA, 0, True, Nothing, Type.GetType(cl.굒굮()), Nothing, Nothing, False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing)
            .Items.Add(cl.굩귋(), cl.굩굳(), TiposDeControl.CAJA_TEXTO_SIMPLE, 0, True, Nothing, Type.GetType(cl.굣귇()), Nothing, Nothing, False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing)
            .Items.Add(cl.굩굹(), cl.굩궞(), TiposDeControl.CAJA_TEXTO_SIMPLE, 0, False, Nothing, Type.GetType(cl.굣귇()), Nothing, Nothing, False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing)
            .ReCrearControles()
        End With

        ' The three hidden label columns carry keys: cl.굩굯() holds the assigned vehicle key (0
        ' means unassigned), and cl.굩굮() is the id opened by the detail button.
        With DGPed
            .PH = Ent.PH
            .Items.Add(cl.굜궀(), cl.굣궸(), 25, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.굶궂(), cl.굶궲(), 25, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.굩귋(), cl.궨굠(), 35, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.궔굧(), cl.굩굑(), 15, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.굩굱(), cl.굩굱(), TiposDeControl.ETIQUETA, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing).Oculto = True
            .Items.Add(cl.굩굮(), cl.굩굮(), TiposDeControl.ETIQUETA, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing).Oculto = True
            .Items.Add(cl.굩굯(), cl.굩굯(), TiposDeControl.ETIQUETA, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing).Oculto = True
            .Tipo = [TiposDeGrillas].GRILLA_SIN_EDICION
        End With

        ' The check column cl.굩궾() decides which vehicles CalVeh counts; the hidden cl.굩굯() is the
        ' vehicle key that Asignar copies into order rows. Rows cannot be added or deleted, so
        ' DtVeh keeps its loaded row set.
        With DGVeh
            .PH = Ent.PH
            .Items.Add(cl.굩궼(), cl.궗군(), 20, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.궊귌(), cl.궗궠(), 25, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.굩귂(), cl.굩귆(), 15, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.굩궳(), cl.굩굞(), 15, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.굣귈(), cl.굣굧(), 15, cl.굵국(), Nothing).SoloLectura = True
            .Items.Add(cl.굩궾(), cl.궊귋(), 10, cl.굵국(), Nothing).TipoControl = TiposDeControl.CAJA_TEXTO_CHECK
            .Items.Add(cl.굩굯(), cl.굩굯(), TiposDeControl.ETIQUETA, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing).Oculto = True
            .PuedeAgregar = False
            .PuedeEliminar = False
        End With

        With BTAsignar
            .Items.Remove(.Items(cl.굵궋()))
            .ReCrearControles()
        End With

        With BTDet
            .Items.Clear()
            .Items.Add(cl.굾궾(), cl.굾굤(), TiposDeControl.BOTON_TOOL_TIP, 0, True, Nothing, Nothing, Nothing, cl.궛귊(), False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing)
            .Items.Add(cl.굩궽(), cl.굚굜(), TiposDeControl.BOTON_TOOL_TIP, 0, True, Nothing, Nothing, Nothing, cl.굩굡(), False, 0, 0, cl.굵국(), True, cl.굵국(), Nothing)
            .ReCrearControles()
        End With

        ' Items are imported from LogRep.Columns, so the names used in BTAceptar_HizoClick and the
        ' default handlers must exist as columns there.
        With DP
            .abreForm = AddressOf frmPrincipal.AbreForm
            .columnas = 3
            .PH = Ent.PH
            .items.ImportFromColumns(StockHelper.LogRep.Columns)
            .items(cl.굶귎()).Oculto = True
            .items(cl.궔궸()).TipoControl = TiposDeControl.CAJA_TEXTO_HORA
            .ReCrearControles()
        End With

        ' The first case starts an editable record without loading; the second loads Id_ for
        ' editing; the third loads Id_ read-only and disables filtering, saving and assigning.
        Select Case Estado_
            Case cl.굶궈()
                Text = cl.굩궅()
                DP.Estado = EstadosPanel.UPDATE

                DGVeh.Tipo = [TiposDeGrillas].GRILLA_CON_EDICION
            Case cl.굶궗()
                Text = cl.굩궚() & Id_.ToString
                DP.Estado = EstadosPanel.CONSULTA

                DGVeh.Tipo = [TiposDeGrillas].GRILLA_CON_EDICION
                CargoDatos()
            Case cl.굵궧()
                Text = cl.굩굦() & Id_.ToString

                DGVeh.Tipo = [TiposDeGrillas].GRILLA_SIN_EDICION
                CargoDatos()
                FP.Enabled = False
                BTAceptar.Items(cl.굵굲()).Control.Enabled = False
                BTAsignar.Enabled = False
                DP.Estado = EstadosPanel.SOLO_LECTURA
        End Select

        ' Appended after the Select so the suffix follows whichever title was chosen.
        Me.Text += cl.굿궻() & Me.COMPROBANTES & cl.굩굨() & DIAS.ToString.Trim & cl.굩궁()

    End Sub

    ''' <summary>
    ''' Starts the load keyed by cl.굶굺(); RunWorkerAsync throws if BW1 is still busy with another
    ''' key.
    ''' </summary>
    Private Sub CargoDatos()
        BW1.RunWorkerAsync(cl.굶굺())
    End Sub

    Private Sub DP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case cl.굾궴()
                ' Both lookups pass a limit of 500 to GetBuscadorHelperXTabla.
                bh = Sis.GetBuscadorHelperXTabla(cl.궔궶(), cl.굵국(), Nothing, cl.굵국(), 500, cl.굵국(), cl.굵국())
            Case cl.궔굽()
                bh = Sis.GetBuscadorHelperXTabla(cl.굩굛(), cl.굵국(), Nothing, cl.굵국(), 500, cl.굵국(), cl.굵국())
        End Select
    End Sub

    ''' <summary>
    ''' Supplies defaults for an empty record: the current user, the local time of day, the server
    ''' date and the state 1.
    ''' </summary>
    Private Sub DP_NecesitoValorPorDefecto(d As DataItem) Handles DP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case cl.굾궴()
                d.Valor(True) = Ent.Usuario.NUMERO_
            Case cl.궔궸()
                d.Valor(False) = Now.TimeOfDay
            Case cl.굿궊()
                d.Valor(False) = Ent.FechaServer.Date
            Case cl.궔굽()
                d.Valor(True) = 1
        End Select
    End Sub

    Private Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case cl.굣궇()
                bh = Sis.GetBuscadorHelperXTabla(cl.굣궇(), cl.굵국(), Nothing, cl.굵국(), 500, cl.굵국(), cl.굵국())
            Case cl.귏굞()
                bh = Sis.GetBusHelperCuentas(1, Nothing, False, False)
        End Select
    End Sub

    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        DiccionarioFP = cp
        Consultar()
    End Sub

    ''' <summary>
    ''' Sums the weight column cl.궔굧() over the selected rows for the footer, e.g. two selected of
    ''' ten rows weighing 3.5 and 4 gives the count 2, the total 10 and the sum 7.5.
    ''' </summary>
    Private Sub DGPedidos_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGPed.SelectionChanged
        Dim s As String
        Dim total As Decimal = 0
        For Each row As DataGridViewRow In DGPed.Seleccionados
            total += NNDecimal(row.Cells(cl.궔굧()).Value)
        Next
        Select Case DGPed.Seleccionados.Count
            Case 0
                s = cl.굩궬() & StockHelper.DtPed.Rows.Count.ToString
            Case 1
                s = DGPed.Seleccionados.Count.ToString & cl.굩궖() & StockHelper.DtPed.Rows.Count.ToString & cl.굩귁() & total.ToString
            Case Else
                s = DGPed.Seleccionados.Count.ToString & cl.굩궂() & StockHelper.DtPed.Rows.Count.ToString & cl.굩귁() & total.ToString
        End Select
        DGPed.Pie = s
    End Sub

    Private Sub BTAsignar_HizoClick(d As DataItem) Handles BTAsignar.HizoClick
        Select Case d.Nombre
            Case cl.굵굸()
                Asignar()
            Case cl.굵귉()
                Limpiar()
        End Select
    End Sub

    ''' <summary>
    ''' Places each selected order on the first vehicle that fits, in the order DtVeh.Select returns
    ''' them. Example: weight 800, vehicles with remaining 500 and 1000 under cl.궐굱(); the first is
    ''' skipped, the second drops to 200, its cl.굩궤() rises by 800, and the order stores its key.
    ''' </summary>
    Public Sub Asignar()
        If DGPed.Seleccionados.Count > 0 Then
            ' Only rows matching the cl.굩궯() filter are candidates; if none match, nothing is
            ' changed and a message is shown.
            Dim veh() As DataRow = StockHelper.DtVeh.Select(cl.굩궯())
            If veh.Count > 0 Then
                For Each row As DataGridViewRow In DGPed.Seleccionados
                    Dim peso As Decimal = NNDecimal(row.Cells(cl.궔굧()).Value)
                    Dim previo As Integer = NNInt32(row.Cells(cl.굩굯()).Value)
                    If previo <> 0 Then
                        ' An order already placed gives its weight back to its earlier vehicle
                        ' before it is placed again.
                        For Each rowprev As DataRow In StockHelper.DtVeh.Rows
                            ' The release scans every DtVeh row, not just the candidates, so a
                            ' vehicle outside the filter still gets its weight back.
                            If NNInt32(rowprev(cl.굩굯())) = previo Then
                                rowprev(cl.궐굱()) = NNDecimal(rowprev(cl.궐굱())) + peso
                                rowprev(cl.굩궤()) = NNDecimal(rowprev(cl.굩궤())) - peso
                                Exit For
                            End If
                        Next
                        ' Cleared first so that an order no vehicle takes shows as unassigned.
                        row.Cells(cl.굩굯()).Value = 0
                    End If
                    For Each rowveh As DataRow In veh
                        Dim totv As Decimal = NNDecimal(rowveh(cl.궐굱()))
                        ' Uses >= so an exact fit is accepted and leaves the remaining capacity at
                        ' 0.
                        If totv >= peso Then
                            rowveh(cl.궐굱()) = totv - peso
                            rowveh(cl.굩궤()) = NNDecimal(rowveh(cl.굩궤())) + peso
                            peso = 0
                            row.Cells(cl.굩굯()).Value = rowveh(cl.굩굯())
                            Exit For
                        End If
                    Next
                    ' When nothing fits, a Yes puts the whole weight on the first candidate with
                    ' any capacity left, e.g. remaining 300 with weight 800 becomes -500.
                    If peso > 0 Then
                        If MsgBox(cl.굩굤() & NNString(row.Cells(cl.굩귋()).Value) & cl.굿귆() & NNString(row.Cells(cl.굶궂()).Value) & cl.굩귍(), MsgBoxStyle.Question + MsgBoxStyle.YesNo, cl.굶굿(), cl.굶굒(), cl.굵국(), 0, False) = MsgBoxResult.Yes Then
                            For Each rowveh As DataRow In veh
                                Dim totv As Decimal = NNDecimal(rowveh(cl.궐굱()))
                                If totv > 0 Then
                                    rowveh(cl.궐굱()) = totv - peso
                                    rowveh(cl.굩궤()) = NNDecimal(rowveh(cl.굩궤())) + peso
                                    peso = 0
                                    row.Cells(cl.굩굯()).Value = rowveh(cl.굩굯())
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    ' An order still unplaced stops the loop; orders handled before it keep their
                    ' new assignments.
                    If peso > 0 Then
                        MsgBox(cl.굩굻() & NNString(row.Cells(cl.굩귋()).Value) & cl.굿귆() & NNString(row.Cells(cl.굶궂()).Value), MsgBoxStyle.Information, cl.굶굿(), cl.굶굒(), cl.굵국(), 0, False)
                        Exit For
                    End If
                Next
            Else
                MsgBox(cl.굩궓(), MsgBoxStyle.Information, cl.굶굿(), cl.굶굒(), cl.굵국(), 0, False)
            End If
        Else
            MsgBox(cl.굩궪(), MsgBoxStyle.Information, cl.굶굿(), cl.굶굒(), cl.굵국(), 0, False)
        End If
        ' Runs on every path, including the message-only ones, so the vehicle footer stays
        ' current.
        CalVeh()
    End Sub

    ''' <summary>
    ''' Re-runs the last query, replacing both tables and so discarding every unsaved assignment.
    ''' </summary>
    Public Sub Limpiar()
        Consultar()
    End Sub

    Private Sub Consultar()
        BW1.RunWorkerAsync(cl.굩굫())
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so it only fills StockHelper and never touches controls; Ent2
    ''' receives the worker and event args first.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, _
                                            ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent2.Worker = Worker
        Ent2.WEvent = e
        Select Case e.Argument.ToString
            Case cl.굩굫()
                StockHelper.DtPed = StockHelper.ConsultarPedidos(DiccionarioFP, Me.COMPROBANTES)
                ' Passes 0 for a fresh query, where the load below passes Id_.
                StockHelper.DtVeh = StockHelper.ConsultarVehiculos(0)
            Case cl.굶굺()
                ' NUMERO_ is set and validated before the orders and vehicles of that record are
                ' read.
                StockHelper.LogRep.NUMERO_ = Id_
                StockHelper.LogRep.Validar()
                StockHelper.DtPed = StockHelper.ConsultarReparto(Id_)
                StockHelper.DtVeh = StockHelper.ConsultarVehiculos(Id_)
            Case cl.굶굜()
                GrabarOK = StockHelper.GrabarReparto()
        End Select
    End Sub

    ''' <summary>
    ''' CurrentAsyncProcess holds the key passed to RunWorkerAsync, so each branch matches a branch
    ''' of RunAsyncProcess.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case cl.굩굫()
                ' Reset runs before DSource is replaced so the grid is rebuilt from the new table.
                DGPed.Reset()
                DGPed.DSource = StockHelper.DtPed
                DGPed.SetearGrilla()

                DGVeh.Reset()
                DGVeh.DSource = StockHelper.DtVeh
                DGVeh.SetearGrilla()
            Case cl.굶굺()
                DGPed.Reset()
                DGPed.DSource = StockHelper.DtPed
                DGPed.SetearGrilla()

                DGVeh.Reset()
                DGVeh.DSource = StockHelper.DtVeh
                DGVeh.SetearGrilla()

                ' Assumes the validated record produced at least one row in LogRep.dt.
                DP.EnlazarDatos(StockHelper.LogRep.dt.Rows(0))
            Case cl.굶굜()
                If GrabarOK = cl.궊귋() Then
                    MsgBox(cl.굩귊(), MsgBoxStyle.Information, cl.굶굿(), cl.굶굒(), cl.굵국(), 0, False)
                    ' In the first setup the form stays open and re-queries with the same filter;
                    ' the other setups close after a save.
                    If Estado_ = cl.굶궈() Then
                        Consultar()
                    Else
                        Me.Close()
                    End If
                Else
                    MsgBox(cl.굩굷() & GrabarOK, MsgBoxStyle.Critical, cl.굶굿(), cl.굶굒(), cl.굵국(), 0, False)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Commits the pending edit so the clicked check value reaches DtVeh before CalVeh reads it.
    ''' </summary>
    Private Sub DGVeh_CheckClick(row As System.Windows.Forms.DataGridViewRow, campo As String, checked As Boolean) Handles DGVeh.CheckClick
        row.DataGridView.CommitEdit(System.Windows.Forms.DataGridViewDataErrorContexts.Commit)
        CalVeh()
    End Sub

    ''' <summary>
    ''' Counts vehicles whose check column is non-zero and sums their cl.궐굱() values, e.g. two
    ''' checked with 200 and 300 give the count 2 and the total 500.
    ''' </summary>
    Private Sub CalVeh()
        Dim s As String
        Dim total As Decimal = 0
        Dim cv As Integer
        For Each row As DataRow In StockHelper.DtVeh.Rows
            If NNInt16(row(cl.굩궾())) Then
                cv += 1
                total += NNDecimal(row(cl.궐굱()))
            End If
        Next
        Select Case cv
            Case 0
                s = cl.굩궝() & StockHelper.DtVeh.Rows.Count.ToString
            Case 1
                s = cv.ToString & cl.굩귀() & StockHelper.DtVeh.Rows.Count.ToString & cl.굩궲() & total.ToString & cl.굩궫()
            Case Else
                s = cv.ToString & cl.굩궱() & StockHelper.DtVeh.Rows.Count.ToString & cl.굩굘() & total.ToString & cl.굩궫()
        End Select
        DGVeh.Pie = s
    End Sub

    Private Sub DGPed_FormatoDeCelda(row As System.Windows.Forms.DataGridViewRow, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DGPed.FormatoDeCelda
        ' A non-zero vehicle key marks the order as assigned and shades the row.
        If NNInt16(row.Cells(cl.굩굯()).Value) Then
            e.CellStyle.BackColor = Color.Aqua
            e.CellStyle.ForeColor = Color.LightGray
        Else
            e.CellStyle.BackColor = Color.WhiteSmoke
            e.CellStyle.ForeColor = Color.Black
        End If
    End Sub

    Private Sub DGVeh_FormatoDeCelda(row As System.Windows.Forms.DataGridViewRow, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DGVeh.FormatoDeCelda
        ' Rows whose cl.굣귈() value is zero or negative are shaded.
        If NNDecimal(row.Cells(cl.굣귈()).Value) <= 0 Then
            e.CellStyle.BackColor = Color.Aqua
            e.CellStyle.ForeColor = Color.LightGray
        Else
            e.CellStyle.BackColor = Color.WhiteSmoke
            e.CellStyle.ForeColor = Color.Black
        End If
    End Sub

    Private Sub BTAceptar_HizoClick(d As DataItem) Handles BTAceptar.HizoClick
        Select Case d.Nombre
            Case cl.굵궑()
                Me.Close()
            Case cl.굵굲()
                ' Panel errors stop the save; otherwise the panel values and Id_ are copied into
                ' LogRep before the worker runs the save.
                If DP.HayErrores() Then Exit Sub
                StockHelper.LogRep.ESTADO_ = DP.items(cl.궔굽()).ValInt16
                StockHelper.LogRep.FECHA_ = DP.items(cl.굿궊()).ValDateTime
                StockHelper.LogRep.HORA_ = DP.items(cl.궔궸()).ValTimeSpan
                StockHelper.LogRep.USUARI_ = DP.items(cl.굾궴()).ValInt16
                StockHelper.LogRep.OBSERV_ = DP.items(cl.궊귃()).ValString
                StockHelper.LogRep.NUMERO_ = Id_
                BW1.RunWorkerAsync(cl.굶굜())
        End Select
    End Sub

    Private Sub BTDet_HizoClick(d As DataItem) Handles BTDet.HizoClick
        Select Case d.Nombre
            Case cl.굾궾()
                ' Opens FrmNoCon only for a selected order whose cl.굩굮() is positive.
                Dim id As Integer = NNInt32(DGPed.FilaSeleccionada(cl.굩굮()))
                If id > 0 Then
                    Dim f As New FrmNoCon()
                    f.MostrarDatos(id, cl.굵국(), Nothing)
                End If
            Case cl.굩궽()
                ' An empty use-case path opens no form.
                Dim napath As String = Sis.GetUseCase(cl.궵궓(), cl.굩궰(), cl.굵국(), False, cl.굵국())
                If napath <> cl.굵국() Then FrmMainSabio.AbreForm(napath, cl.굵국(), False, cl.굵국())
        End Select
    End Sub

#End Region

#Region "FrmBase async"

    ''' <summary>
    ''' Fills the filter item cl.굩굹() with DIAS.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(d As DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case cl.굩굹()
                d.Valor(False) = DIAS
        End Select
    End Sub

#End Region

End Class
