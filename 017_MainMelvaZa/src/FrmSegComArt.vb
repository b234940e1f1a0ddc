' Queries tax records through ContabilidadHelper.ConsultarIVA and shows them with column totals, a
' printable listing and per-row drill-downs. On load, ConfigurarControles builds the option bar,
' the general bar, FP and DP. Consultar copies FP's filters into diccionarioFP and starts BW1.
' RunAsyncProcess fills dtIvaCompras on the worker thread, and EndAsyncProcess then lays out DG
' columns from the FP item eo.꽯꽿, binds the table and writes the totals into DP. Printing,
' Detalles and Asientos all read dtIvaCompras, so a query must have finished and returned rows
' before they do anything.
Imports System.Runtime.Remoting
Imports BaseForms
Imports Comunes
Imports SylaVel

Public Class FrmSegComArt
    Inherits BaseForms.FrmBaseConsultas


    Private Sis As SylaVel.Sistema
    Private ContabilidadHelper As BE_Contabilidad.BEContabilidad
    ''' <summary>
    ''' Written only by RunAsyncProcess on the worker thread. It is read on the UI thread after
    ''' EndAsyncProcess runs, and by the print, detail and entry actions.
    ''' </summary>
    Private dtIvaCompras As DataTable

    ''' <summary>
    ''' Snapshot of FP.Filtros taken in Consultar on the UI thread, so the worker reads a plain
    ''' dictionary instead of form controls.
    ''' </summary>
    Private diccionarioFP As Dictionary(Of String, Object)

    ''' <summary>
    ''' Running sums rebuilt on every completed query in EndAsyncProcess and shown in DP rounded to
    ''' two decimals.
    ''' </summary>
    Private netoG As Double
    Private netoNG As Double
    Private totIVA As Double
    Private totRet As Double
    Private total As Double

    ''' <summary>
    ''' Both helpers are built from Ent before ConfigurarControles runs, because the lookup
    ''' callbacks that the control set-up may trigger use them.
    ''' </summary>
    Private Sub FrmSegComArt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '' Declaraciones
        Sis = New SylaVel.Sistema(Ent)
        ContabilidadHelper = New BE_Contabilidad.BEContabilidad(Ent)

        ConfigurarControles()

    End Sub
    ''' <summary>
    ''' Ignores cp and re-reads the filters from FP inside Consultar.
    ''' </summary>
    Protected Friend Overrides Sub FP_Consultar(cp As Dictionary(Of String, Object))
        Me.Consultar()
    End Sub
    ''' <summary>
    ''' The two names matched here are the Buscador items that ConfigurarControles adds to FP. For
    ''' any other name, bh is left as the caller passed it.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoBuscadorHelper(ByVal d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper)

        Try

            Select Case d.Nombre

                Case eo.꾊꾭

                    bh = Sis.GetBuscadorHelperXTabla(eo.꾣꽿, eo.꽭꿇, Nothing, eo.꽭꿇, 500, eo.꽭꿇, eo.꽭꿇)

                Case eo.꾏꿒

                    bh = Sis.GetBuscadorHelperXTabla(eo.꾹꽲, eo.꿏꽴, Nothing, eo.꽭꿇, 500, eo.꽭꿇, eo.꽭꿇)


            End Select

        Catch ex As Exception

            Excepciones.ProcesarExcepciones(ex, eo.꽭꿇, eo.꽭꿇)

        End Try

    End Sub
    ''' <summary>
    ''' Binds the retention-type or voucher-type table returned by ContabilidadHelper to cbo, with
    ''' separate display and value columns. Names not listed here leave cbo unchanged.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)

        Try

            Select Case d.Nombre

                Case eo.꾛꿏

                    Dim dt = New DataTable

                    dt = ContabilidadHelper.ConsultarTiposRetencion()

                    ' Any exception in this method goes to the common handler, which logs it; a
                    ' failed lookup leaves the combo unbound.
                    cbo.DataSource = dt
                    cbo.DisplayMember = eo.꽫꿡
                    cbo.ValueMember = eo.꽫꿠


                Case eo.꾢꾂

                    Dim dt = New DataTable

                    dt = ContabilidadHelper.ConsultarTiposComprobante()

                    cbo.DataSource = dt
                    cbo.DisplayMember = eo.꾛꾔
                    cbo.ValueMember = eo.꾹꽾

            End Select

        Catch ex As Exception

            Excepciones.ProcesarExcepciones(ex, eo.꽭꿇, eo.꽭꿇)

        End Try

    End Sub
    ''' <summary>
    ''' Each action needs a loaded, non-empty dtIvaCompras. Without one, the same information
    ''' message is shown.
    ''' </summary>
    Protected Friend Overrides Sub BTOpciones_HizoClick(ByVal d As BaseForms.DataItem)

        Select Case d.Nombre

            Case eo.꾌꿄
                Me.Detalles()

            Case eo.꿕꾏
                Me.Asientos()

            Case eo.꾢꾉
                If dtIvaCompras IsNot Nothing AndAlso dtIvaCompras.Rows.Count > 0 Then
                    '' Aviso a la botonera principal, delego el control de la barrita de progreso
                    Cursor.Current = Cursors.WaitCursor
                    ' The worker does no work for this key. It only routes completion into
                    ' EndAsyncProcess, which builds the report layout on the UI thread.
                    BW1.RunWorkerAsync(eo.꾢꿔)
                Else
                    FrmBase.MsgBox(eo.꾌꿎, MsgBoxStyle.Information, eo.꾢꾒, eo.꾢꽻)
                End If

        End Select

    End Sub
    ''' <summary>
    ''' The only general action closes the form.
    ''' </summary>
    Protected Friend Overrides Sub BTGeneral_HizoClick(d As BaseForms.DataItem)
        Select Case d.Nombre

            Case eo.꽭꾵
                Me.Close()

        End Select
    End Sub
    ''' <summary>
    ''' Runs on BW1's worker thread. Nothing here may touch controls, which is why filters come from
    ''' diccionarioFP.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ' Publishes the running worker and its event args on Ent before any query starts.
        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, eo.꽲꿎)
        Select Case e.Argument.ToString

            Case eo.꾡꾩

                ' Replaces dtIvaCompras with a new table on each query instead of merging into the
                ' previous one.
                dtIvaCompras = ContabilidadHelper.ConsultarIVA(diccionarioFP, 2)

            ' Deliberately empty: printing only needs the completion callback.
            Case eo.꾢꿔

            Case Else


        End Select

    End Sub

    ''' <summary>
    ''' Runs after the worker finishes, and dispatches on the key that started it
    ''' (CurrentAsyncProcess).
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)

        ' The layout flag is read when the process ends, not from the diccionarioFP snapshot. The
        ' grid or print layout therefore follows the combo's value at that moment.
        Dim mostrarColumnaRet As Boolean = NNBoolean(FP.Items(eo.꽯꽿).Valor(False).ToString)
        Select Case CurrentAsyncProcess

            Case eo.꾡꾩
                Me.ConfigurarGrilla(mostrarColumnaRet)

                DG.DSource = dtIvaCompras

                DG.SetearGrilla()

                ' Zeroing first keeps repeated queries from adding onto the previous totals.
                netoG = 0
                netoNG = 0
                totIVA = 0
                totRet = 0
                total = 0

                For Each fila As DataRow In dtIvaCompras.Rows
                    netoG += fila.Item(eo.꽩꾘)
                    netoNG += fila.Item(eo.꿊꽰)
                    totIVA += fila.Item(eo.꾒꿆)

                    ' When the flag is true, only column eo.꽾꿈 counts as retention. When it is
                    ' false, eo.꽾꿗 is added too. For a row with 10 and 5, totRet grows by 10 or by
                    ' 15.
                    If mostrarColumnaRet Then
                        totRet += NNDecimal(fila(eo.꽾꿈))
                    Else
                        totRet += NNDecimal(fila(eo.꽾꿈)) + NNDecimal(fila(eo.꽾꿗))
                    End If

                    total += fila.Item(eo.꾭꽨)
                Next

                ' Math.Round uses .NET's default to-even midpoint rule, so 0.125 shows as 0.12
                ' before FormatCurrency applies the current culture's currency format.
                DP.items(eo.꽩꾘).Valor = FormatCurrency(Math.Round(netoG, 2))
                DP.items(eo.꿊꽰).Valor = FormatCurrency(Math.Round(netoNG, 2))
                DP.items(eo.꾒꿆).Valor = FormatCurrency(Math.Round(totIVA, 2))
                DP.items(eo.꽾꿈).Valor = FormatCurrency(Math.Round(totRet, 2))
                DP.items(eo.꾭꽨).Valor = FormatCurrency(Math.Round(total, 2))

                ' The footer gets the row count appended, so an empty result shows 0.
                DG.Pie = eo.꽲꾙 & dtIvaCompras.Rows.Count

            Case eo.꾢꿔

                Cursor.Current = Cursors.WaitCursor
                ' The print layout uses the same flag as the grid, so print and grid columns
                ' match.
                Me.ConfigurarImpresion(mostrarColumnaRet)
            Case Else

        End Select

        ' Reached for every key, so the wait cursor set by Consultar or the print action is always
        ' cleared.
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the button bars, the filter panel FP and the read-only totals panel DP. The DP item
    ''' keys match the column keys that EndAsyncProcess sums and writes back into DP.
    ''' </summary>
    Private Sub ConfigurarControles()

        With Me.BTOpciones

            .PH = Ent.PH
            .Items.Clear()

            .Items.Add(eo.꾡꽽, eo.꾡꾜)
            .Items.Add(eo.꾡꾬, eo.꾡꿉)
            .Items.Add(eo.꾡꽤, eo.꾡꾓)
            .Items.Add(eo.꾢꾉, eo.꾢꿔)
            .Items.Add(eo.꾏꽤, eo.꾹꿒)

            .ReCrearControles()

        End With

        With Me.BTGeneral

            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(eo.꽭꾵, eo.꾢꿎)
            .ReCrearControles()

        End With

        ' Items flagged AceptaNulos = False must carry a value. The Buscador items' names are the
        ' ones resolved in FP_NecesitoBuscadorHelper.
        With Me.FP

            .Columnas = 4
            .PH = Ent.PH
            .Height = 120

            .Items.Add(eo.꾦꾈, eo.꽿꿐, TiposDeControl.Entero, , True, Nothing, Type.GetType(eo.꾋꿀)).AceptaNulos = False
            .Items.Add(eo.꾊꾭, eo.꾀꿐, TiposDeControl.Buscador, , True, Nothing, Type.GetType(eo.꾋꿀))
            .Items.Add(eo.꽯꽿, eo.꿍꾹, TiposDeControl.ComboBox, , True, Nothing, Type.GetType(eo.꾋꿀)).AceptaNulos = False
            .Items.Add(eo.꿀꾡, eo.꾢꾡, TiposDeControl.Entero, , True, Nothing, Type.GetType(eo.꾋꿀)).AceptaNulos = False

            .Items.Add(eo.꾏꿒, eo.꽫꿠, TiposDeControl.Buscador, , True, Nothing, Type.GetType(eo.꾋꿀))
            .Items.Add(eo.꾪꽴, eo.꾊꾟, TiposDeControl.ComboBox, , True, Nothing, Type.GetType(eo.꾋꿀)).AceptaNulos = False
            .Items.Add(eo.꾡꽸, eo.꽩꽭, TiposDeControl.ComboBox, , True, Nothing, Type.GetType(eo.꾋꿀)).AceptaNulos = False

            .Items.Add(eo.꾢꿋, eo.꾢꽨, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀))

            .Items.Add(eo.꾀꾺, eo.꾀꾙, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀))
            .Items.Add(eo.꾡꾑, eo.꾀꿠, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀))
            .Items.Add(eo.꾡꾮, eo.꾌꽸, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀))

            .Items.Add(eo.꾊꾍, eo.꽲꽫, TiposDeControl.Entero, , True, Nothing, Type.GetType(eo.꾋꿀)).AceptaNulos = False
            .Items.Add(eo.꿀꾡, eo.꽲꽻, TiposDeControl.Entero, , True, Nothing, Type.GetType(eo.꾋꿀)).AceptaNulos = False

            .ReCrearControles()

        End With

        ' Every DP item is read-only because its value is only written by EndAsyncProcess.
        With Me.DP

            .PH = Ent.PH
            .columnas = 5
            .Height = 100

            .items.Add(eo.꽩꾘, eo.꽾꽩, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀)).SoloLectura = True
            .items.Add(eo.꿊꽰, eo.꽾꽧, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀)).SoloLectura = True
            .items.Add(eo.꾒꿆, eo.꿊꾠, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀)).SoloLectura = True
            .items.Add(eo.꽾꿈, eo.꽾꽥, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀)).SoloLectura = True
            .items.Add(eo.꾭꽨, eo.꾿꾌, TiposDeControl.Texto, , True, Nothing, Type.GetType(eo.꾋꿀)).SoloLectura = True
            .ReCrearControles()

        End With

    End Sub

    ''' <summary>
    ''' Public entry point, also reached through FP_Consultar.
    ''' </summary>
    Public Sub Consultar()

        Cursor.Current = Cursors.WaitCursor

        Me.DG.Reset()

        ' Taken before the worker starts, so filter edits made during the run do not affect that
        ' query.
        diccionarioFP = Me.FP.Filtros

        ' While BW1 is still running, a new request is dropped rather than queued.
        If Not BW1.IsBusy Then BW1.RunWorkerAsync(eo.꾡꾩)

    End Sub

    ''' <summary>
    ''' Adds the DG columns for one of two layouts. The true layout has 12 columns, with a single
    ''' retention column. The false layout has 16, with eo.꽾꿈 and eo.꽾꿗 shown separately. The same
    ''' layout flag drives the totals loop.
    ''' </summary>
    Private Sub ConfigurarGrilla(esTotalizado As Boolean)

        If esTotalizado Then
            With Me.DG

                .PH = Ent.PH
                .Items.Add(eo.꾢꽭, eo.꾢꽭, 2, eo.꽭꿇, Nothing)
                .Items.Add(eo.꿏꿆, eo.꽲꾦, 5, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾢꾂, eo.꾊꾼, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾦꾁, eo.꿃꿁, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾒꾩, eo.꾒꾩, 5, eo.꽭꿇, Nothing)
                .Items.Add(eo.꽾꿄, eo.꾛꿈, 2, eo.꽭꿇, Nothing)
                .Items.Add(eo.꽾꾐, eo.꿍꿝, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽩꾘, eo.꽾꾀, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꿊꽰, eo.꽾꿀, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꾒꿆, eo.꾒꿆, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿈, eo.꽾꾘, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꾭꽨, eo.꾒꾨, 8, eo.꿛꿚, Nothing)

                .Tipo = TiposDeGrillas.Listado
            End With

        Else
            With Me.DG

                .PH = Ent.PH

                .Items.Add(eo.꾢꽭, eo.꾢꽭, 2, eo.꽭꿇, Nothing)
                .Items.Add(eo.꿏꿆, eo.꽲꾦, 6, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾢꾂, eo.꾊꾼, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾦꾁, eo.꿃꿁, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾒꾩, eo.꾒꾩, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꽾꿄, eo.꾛꿈, 5, eo.꽭꿇, Nothing)

                .Items.Add(eo.꽾꿚, eo.꽾꾺, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꾙, eo.꽾꿡, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿠, eo.꽾꿁, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꾁, eo.꽾꾕, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꾥, eo.꽾꾿, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿊, eo.꽾꿟, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꿊꽰, eo.꾡꾯, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿈, eo.꽾꾘, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿗, eo.꽾꿋, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꾭꽨, eo.꾒꾨, 5, eo.꿛꿚, Nothing)

                .Tipo = TiposDeGrillas.Listado
            End With
        End If


    End Sub

    ''' <summary>
    ''' Mirrors ConfigurarGrilla's two layouts with print widths, clears the previous items first,
    ''' and then opens a landscape preview.
    ''' </summary>
    Private Sub ConfigurarImpresion(esTotalizado As Boolean)

        With Me.FastReportes1

            .PH = Ent.PH
            .Items.Clear()

            If esTotalizado Then
                .Items.Add(eo.꾢꽭, eo.꾢꽭, 4, eo.꽭꿇, Nothing)
                .Items.Add(eo.꿏꿆, eo.꽲꾦, 8, eo.꾆꾰, Nothing)
                .Items.Add(eo.꾢꾂, eo.꾊꾼, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾦꾁, eo.꿃꿁, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾒꾩, eo.꾒꾩, 8, eo.꽭꿇, Nothing)
                .Items.Add(eo.꽾꿄, eo.꾛꿈, 4, eo.꽭꿇, Nothing)
                .Items.Add(eo.꽾꾐, eo.꿍꿝, 8, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽩꾘, eo.꽾꾀, 10, eo.꿛꿚, Nothing)
                .Items.Add(eo.꿊꽰, eo.꽾꿀, 10, eo.꿛꿚, Nothing)
                .Items.Add(eo.꾒꿆, eo.꾒꿆, 8, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿈, eo.꽾꾘, 10, eo.꿛꿚, Nothing)
                .Items.Add(eo.꾭꽨, eo.꾒꾨, 10, eo.꿛꿚, Nothing)

            Else
                .Items.Add(eo.꾢꽭, eo.꾢꽭, 2, eo.꽭꿇, Nothing)
                .Items.Add(eo.꿏꿆, eo.꽲꾦, 6, eo.꾆꾰, Nothing)
                .Items.Add(eo.꾢꾂, eo.꾊꾼, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾦꾁, eo.꿃꿁, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꾒꾩, eo.꾒꾩, 10, eo.꽭꿇, Nothing)
                .Items.Add(eo.꽾꿄, eo.꾛꿈, 5, eo.꽭꿇, Nothing)

                .Items.Add(eo.꽾꿚, eo.꽾꾺, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꾙, eo.꽾꿡, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿠, eo.꽾꿁, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꾁, eo.꽾꾕, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꾥, eo.꽾꾿, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿊, eo.꽾꿟, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꿊꽰, eo.꾡꾯, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿈, eo.꽾꾘, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꽾꿗, eo.꽾꿋, 5, eo.꿛꿚, Nothing)
                .Items.Add(eo.꾭꽨, eo.꾒꾨, 5, eo.꿛꿚, Nothing)

            End If

            ' Prints from the view of DG's own table, so what is printed is whatever DG currently
            ' holds.
            .dv = Me.DG.GetDataTable.DefaultView
            .Imagen = ByteToImage(Ent.Logo)
            .Titulo = eo.꽾꾏
            .PieDePagina = Ent.Empresa.NOMBRE_ & eo.꾢꾦 & Ent.Usuario.NOMBRE_
            .Fecha = eo.꾢꾭 & Date.Now.ToShortDateString

            ' The printed row count comes from dtIvaCompras, not from the view.
            .Total = eo.꾢꿛 & dtIvaCompras.Rows.Count

            .Filtros = Me.FP.FiltrosAplicados
            .Apaisada = True

            .PreView()

        End With

    End Sub

    ''' <summary>
    ''' Needs exactly one selected row. Zero or several selections show the information message.
    ''' </summary>
    Private Sub Detalles()

        If dtIvaCompras IsNot Nothing AndAlso dtIvaCompras.Rows.Count > 0 AndAlso Me.DG.Seleccionados.Count = 1 Then
            Cursor.Current = Cursors.WaitCursor

            ' NNInt32 turns the selected row's value into the integer id passed to
            ' FrmVenCom.MostrarDatos.
            Dim idCom As Integer = NNInt32(Me.DG.FilaSeleccionada.Item(eo.꽵꿖))

            Dim f = New FrmVenCom()

            f.MostrarDatos(idCom, eo.꽭꿇, Nothing, False)

            Cursor.Current = Cursors.Default
        Else
            FrmBase.MsgBox(eo.꾌꿎, MsgBoxStyle.Information, eo.꾢꾒, eo.꾢꽻)
        End If

    End Sub
    ''' <summary>
    ''' Opens the accounting entry for the single selected row. Which columns supply the entry
    ''' number and title depends on the voucher's table, checked after validation.
    ''' </summary>
    Private Sub Asientos()

        If dtIvaCompras IsNot Nothing AndAlso (dtIvaCompras.Rows.Count > 0 And Me.DG.Seleccionados.Count = 1) Then

            ' The selected row's Index is used as a position in dtIvaCompras.DefaultView, so DG
            ' and that view must list rows in the same order.
            Dim drv As DataRowView = Me.dtIvaCompras.DefaultView.Item(Me.DG.Seleccionados(0).Index)

            If drv IsNot Nothing Then
                Dim Comprobante As New COMPROBANTES(Ent)
                Comprobante.CODIGO_ = drv.Item(eo.꾢꾂).ToString
                ' The voucher code from the row must pass COMPROBANTES.Validar before TABLA_ is
                ' read. On failure the user sees a critical message and nothing opens.
                If Not Comprobante.Validar Then
                    FrmBase.MsgBox(eo.꾡꾎, MsgBoxStyle.Critical, eo.꾢꾒, eo.꾢꽻)
                    Exit Sub
                End If

                ' For this table, the entry number and title values come straight from the
                ' selected row.
                If Comprobante.TABLA_ = eo.꽻꿝 Then
                    Dim ff As New FrmVerAsiento With {
                        .NumAsi = drv.Item(eo.꾊꿝)
                    }
                    ff.DG.Titulo = eo.꽾꾮 & drv.Item(eo.꾊꿝) & eo.꽾꾎 & drv.Item(eo.꾢꾂).ToString & eo.꽲꾫 & drv.Item(eo.꾹꿖).ToString & eo.꿚꽽 & Format(drv.Item(eo.꾭꽨), eo.꾒꿖)

                    ff.Show()

                ElseIf Comprobante.TABLA_ = eo.꾪꿘 Then


                    Dim dt As New DataTable

                    ' The entry column passes through NNInt32, so only an integer is appended to
                    ' the SQL prefix.
                    Dim sql As String = eo.꽵꾚 & NNInt32(drv.Item(eo.꾊꿝)).ToString

                    dt = Ent.Query(sql)

                    ' Only the row count of this result is used. The entry number and title still
                    ' come from other columns of drv.
                    If dt.Rows.Count > 0 Then

                        Dim ff As New FrmVerAsiento With {
                            .NumAsi = drv.Item(eo.꿕꾃)
                        }

                        ff.DG.Titulo = eo.꽾꾮 & drv.Item(eo.꽾꾯) & eo.꽾꾎 & drv.Item(eo.꾹꾨).ToString & eo.꽲꾫 & drv.Item(eo.꽵꽬).ToString & eo.꿚꽽 & Format(drv.Item(eo.꾭꽨), eo.꾒꿖)

                        ff.Show()
                    Else
                        FrmBase.MsgBox(eo.꾛꽥, MsgBoxStyle.Information, eo.꾢꾒, eo.꾢꽻)
                    End If


                Else
                    ' Any other TABLA_ value gets the same message as a missing entry.
                    FrmBase.MsgBox(eo.꾛꽥, MsgBoxStyle.Information, eo.꾢꾒, eo.꾢꽻)
                End If
            End If

        End If

    End Sub


End Class
