' Lists the movements of one cash-register turn (nroTurno, nroCaja) in a grid, optionally with a
' second grid of balances and totals, and starts related actions on the selected row. The caller
' fills the public fields before showing the form. Load then creates the helpers, sets the title,
' builds the filters, grids and buttons, and runs the first query. Each slow operation is started
' by name through BW1.RunWorkerAsync. RunAsyncProcess loads data on the worker thread into fields
' such as dtDetalles, dtSaldos or dsTraspasos, and EndAsyncProcess uses them on the UI thread
' under the same name. Bulk billing, printing and export reports reuse the rows and filters left
' by the last query.
Imports System.ComponentModel
Imports BaseForms
Imports BaseForms.Excepciones
Imports BaseForms.FrmBase
Imports BaseForms.FuncionesFront
Imports BE_Comprobantes
Imports BE_Cuentas
Imports SylaVel
Imports BE_Tesoreria
Imports Comunes.FuncionesComunes
Imports Krypton.Toolkit

Public Class FrmCajasDet
    ' Herramientas de uso
    Private TesoreriaHelper As BETesoreria
    ''' <summary>
    ''' Supplies the search helpers, the use-case lookups and the system report templates used
    ''' across the form.
    ''' </summary>
    Private Sis As Sistema
    ' Datos necesarios para lograr el reporte del puesto de cobros para una fecha determinada.
    Private ForPag As FORPAGOS
    ''' <summary>
    ''' Snapshot of the filter panel taken by Consultar. The worker queries read it, and the
    ''' presence of the Asiento key switches on both the selection footer and the billing buttons.
    ''' </summary>
    Private DiccionarioFP As Dictionary(Of String, Object)
    ''' <summary>
    ''' Rows returned by the last Consultar; the print, view and per-row actions check it for rows
    ''' before they act.
    ''' </summary>
    Private dtDetalles As DataTable
    Private dtTotales As DataTable
    ''' <summary>
    ''' Balance rows, loaded only when the Total option is checked; CalcularTotales appends a totals
    ''' row to it before it is bound.
    ''' </summary>
    Private dtSaldos As DataTable
    ''' <summary>
    ''' Data for the transfer report of asiento NumAsi; the worker loads it and ImprimirTraspaso
    ''' prints it.
    ''' </summary>
    Private dsTraspasos As DataSet
    'Variables para mandar al formulario
    Public nroTurno As Integer
    Public nroCaja As Integer
    Public nombreCaja As String
    Public nombreCajero As String
    Public fecApertura As String
    ''' <summary>
    ''' Empty while the turn is open. Agregar works only then, and the title and report header leave
    ''' out the closing part.
    ''' </summary>
    Public fecCierre As String
    Public fecDsd As Date
    Public fecHst As Date
    Public moneda1 As String
    Public moneda2 As String
    ''' <summary>
    ''' While it has no rows the form runs as the turn listing, with the full title, the report
    ''' header, the totals row and Agregar enabled. Any row switches it to the short title and a
    ''' logo-only report.
    ''' </summary>
    Public dtDetalle As New DataTable
    Public reales As Integer
    Public presup As Integer
    Public orientacionImpresion As String
    Public SinCtaCte As Integer
    ''' <summary>
    ''' Set to 1 to hide the second-currency columns; the other Sin flags do the same for their own
    ''' columns.
    ''' </summary>
    Public SinMone2 As Integer
    Public SinOtras As Integer
    Public SinPropios As Integer
    ''' <summary>
    ''' Receipt voucher codes chosen by a row's TIPOOPER_. An empty ComproREC hides the transport
    ''' filters and keeps the billing buttons hidden.
    ''' </summary>
    Public ComproREC As String
    Public ComproREP As String
    ''' <summary>
    ''' Export number used by the Staff button; a value of 0 hides that button.
    ''' </summary>
    Public RepDet As Integer
    ' guarda sii interrogo por la politica para incluir caja cuentas y caja legales al hacer el detalle de cajas
    Private ContaPresu As Boolean        ' si va a generar los asientos contable
    ''' <summary>
    ''' Asiento of the selected row, captured on the UI thread before the transfer-report worker
    ''' starts.
    ''' </summary>
    Private NumAsi As Integer
    Private DGTotales As Grilla
    Private strErr As String
    ''' <summary>
    ''' Failure and success counts of the last bulk billing. They are reset when it starts and read
    ''' in EndAsyncProcess, while strErr collects each row's message.
    ''' </summary>
    Private CanMal As Integer = 0
    Private CanOK As Integer = 0
    ''' <summary>
    ''' Selected rows are copied into this field before the bulk-billing worker starts.
    ''' </summary>
    Private dtCobrar As DataTable
#Region "Inicializar Formulario"
    ''' <summary>
    ''' Order matters here. InicializarForm sets ContaPresu, which ConfigurarControles reads to hide
    ''' two checkboxes, and Consultar needs the filters that ConfigurarControles builds.
    ''' </summary>
    Private Sub FrmCajasDet_Load(E As Object, Ev As EventArgs) Handles Me.Load

        TesoreriaHelper = New BETesoreria(Ent)
        Sis = New Sistema(Ent2)
        InicializarForm()
        ConfigurarControles()
        Consultar()
    End Sub
#End Region

#Region "Eventos"
#Region "Eventos Filter Panel"
    ''' <summary>
    ''' Returns the search helper for a filter field through the ByRef bh. Chofer and Vehiculo are
    ''' filtered by the transport currently entered, so their lists depend on Transporte being set
    ''' first. An exception is reported and leaves bh as the base call set it.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper)
        MyBase.FP_NecesitoBuscadorHelper(d, bh)
        Dim cnd As New Dictionary(Of String, Object)
        Try
            Select Case d.Nombre
                Case NameOf(FP.Cliente)
                    bh = Sis.GetBuscadorHelperXTabla(eTablas.PersonasFisicas, FP_DescripcionName, Nothing, NameOf(FP.CodPos), 500, "")

                Case NameOf(FP.Transporte)
                    bh = Sis.GetBusHelperTransportes()
                Case NameOf(FP.Chofer)
                    bh = Sis.GetBusHelperChoferesXTransporte(FP.Items(NameOf(FP.Transporte)).ValInt32)
                Case NameOf(FP.Vehiculo)
                    bh = Sis.GetBusHelperVehiculosXTransporte(FP.Items(NameOf(FP.Transporte)).ValInt32)

                Case NameOf(FP.CBTesoreria)
                    bh = Sis.GetBuscadorHelperXTabla(eTablas.BusAsientos, "", Nothing,
                                                     NameOf(FP.Asiento), 500, "")

            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When a "from" field is confirmed, the matching "to" field gets a fresh helper written
    ''' straight into its BuscadorTextBox.BH. A new transport reloads the driver and vehicle helpers
    ''' and clears their values, so they cannot stay tied to the previous transport.
    ''' </summary>
    Protected Friend Overrides Sub FP_BuscadorPresionaEnter(d As DataItem)
        Select Case d.Nombre
            Case NameOf(FP.DesdeCta)
                Dim f = FP
                Dim bt = CType(f.Items(NameOf(FP.HastaCta)).Control, BuscadorTextBox)
                FP_NecesitoBuscadorHelper(f.Items(NameOf(FP.HastaCta)), bt.BH)
            Case NameOf(FP.DesdeCtaBco)
                Dim f = FP
                Dim bt = CType(f.Items(NameOf(FP.HastaCtaBco)).Control, BuscadorTextBox)
                FP_NecesitoBuscadorHelper(f.Items(NameOf(FP.HastaCtaBco)), bt.BH)
            Case NameOf(FP.Transporte)
                FP.RecargarBuscadorHelper(FP.Items(NameOf(FP.Chofer)))
                FP.RecargarBuscadorHelper(FP.Items(NameOf(FP.Vehiculo)))
                FP.Items(NameOf(FP.Chofer)).Valor = ""
                FP.Items(NameOf(FP.Vehiculo)).Valor = ""
        End Select
    End Sub

    ''' <summary>
    ''' Only FormaPago is served: the combo binds to all payment methods, storing NOMBRE_ and
    ''' showing EXPLICA_.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox)
        Dim Dt As New DataTable
        Select Case d.Nombre
            Case NameOf(FP.FormaPago)
                ForPag = New FORPAGOS(Ent)
                ForPag.Consultar(Dt)
                cbo.DataSource = Dt
                cbo.ValueMember = NameOf(FORPAGOS.NOMBRE_)
                cbo.DisplayMember = NameOf(FORPAGOS.EXPLICA_)
        End Select
    End Sub

    ''' <summary>
    ''' A search from the filter panel re-runs the whole query and ignores the passed dictionary,
    ''' because Consultar reads the filters from FP itself.
    ''' </summary>
    Protected Friend Overrides Sub FP_Consultar(cp As Dictionary(Of String, Object))
        Consultar()
    End Sub
#End Region

#Region "Eventos Datagrid"
    Protected Friend Overrides Sub DG_DobleClick(sender As Object, e As EventArgs)
        MyBase.DG_DobleClick(sender, e)
        Ver()
    End Sub
    Protected Friend Overrides Sub DG_CambioFilaSeleccionada(r As DataGridViewRow)
        MyBase.DG_CambioFilaSeleccionada(r)
        If r IsNot Nothing Then
            ' Cobrar is enabled only when the row's operation-type text contains the value of
            ' eTablas.MovCtaCte as text. With no row, the button keeps its previous state.
            BTOpciones.Items(NameOf(BTOpciones.Cobrar)).Control.Enabled = NNString(r.Cells(NameOf(MONEDAS.NOMBRE_)).Value).Contains(eTablas.MovCtaCte)
        End If
    End Sub
    Protected Friend Overrides Sub DG_SelectionChanged()
        ' With the Asiento filter present, the footer sums CUENTA_CORRIENTE over the selected
        ' rows. For example, rows of 100, 200 and 50.25 give "[Seleccion: 350.25 - Fils: 3]", with
        ' separators following the current culture. Otherwise the footer is cleared.
        If DiccionarioFP.ContainsKey(NameOf(FP.Asiento)) Then
            Dim Dt As DataTable = DG.TablaFilasSeleccionadas
            Dim CantTotalImporta As Decimal = 0
            For Each row As DataRow In Dt.Rows
                CantTotalImporta += NNDecimal(row(NameOf(ING_EGRESOS.CUENTA_CORRIENTE)))
            Next
            DG.Pie = "[Seleccion: " & CantTotalImporta.ToString("###,###,##0.00") & " - Fils: " & Dt.Rows.Count.ToString & "]"
        Else
            DG.Pie = ""
        End If
    End Sub

#End Region

#Region "Eventos Botonera"
    Protected Friend Overrides Sub BTGeneral_HizoClick(d As DataItem)
        Select Case d.Nombre
            Case NameOf(BTGeneral.Salir)
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Dispatches the option buttons. Most row actions first require rows in dtDetalles and then a
    ''' selected row, each with its own message; the Modificar branch checks the selection first.
    ''' </summary>
    Protected Friend Overrides Sub BTOpciones_HizoClick(d As DataItem)
        Select Case d.Nombre
            Case NameOf(BTOpciones.Agregar)
                ' Adding needs the sales add permission; the denial message names that permission
                ' plus the header suffix.
                If Ent.UH.TienePermiso(ciVENTAS & ciAGREGAR) Then
                    Agregar()
                Else
                    SinPermiso(ciVENTAS & ciAGREGAR & ciENCABEZADO)
                End If
            Case NameOf(BTOpciones.Eliminar)
                Eliminar()
            Case NameOf(BTOpciones.Imprimir)
                If dtDetalles.Rows.Count > 0 Then
                    Imprimir()
                Else
                    MsgBox(Primitivas.TXT.LISTAVACIA, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                End If
            Case NameOf(BTOpciones.Modificar)
                If DG.FilaSeleccionada IsNot Nothing Then
                    If dtDetalles.Rows.Count > 0 Then
                        Ver()
                    Else
                        MsgBox("No Hay Detalle de Comprobantes", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                    End If
                Else
                    MsgBox(Primitivas.TXT.NOHAYFILASEL, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                End If
            Case NameOf(BTOpciones.Revisar)
                If dtDetalles.Rows.Count > 0 Then
                    If DG.FilaSeleccionada IsNot Nothing Then
                        Asiento()
                    Else
                        MsgBox("No Hay Fila Seleccionada", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                    End If
                Else
                    MsgBox(Primitivas.TXT.NOHAYFILASEL, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                End If
            Case NameOf(BTOpciones.Ventas)
                If dtDetalles.Rows.Count > 0 Then
                    If DG.FilaSeleccionada IsNot Nothing Then
                        Cheques3()
                    Else
                        MsgBox("No Hay Fila Seleccionada", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                    End If
                Else
                    MsgBox(Primitivas.TXT.NOHAYFILASEL, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                End If
            Case NameOf(BTOpciones.Vehiculos)
                If dtDetalles.Rows.Count > 0 Then
                    If DG.FilaSeleccionada IsNot Nothing Then
                        Cupones()
                    Else
                        MsgBox("No Hay Fila Seleccionada", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                    End If
                Else
                    MsgBox(Primitivas.TXT.NOHAYFILASEL, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                End If
            Case NameOf(BTOpciones.Cobrar)
                If dtDetalles.Rows.Count > 0 Then
                    If DG.FilaSeleccionada IsNot Nothing Then
                        ' If the worker is already running, the click is dropped without any
                        ' message.
                        If BW1.IsBusy Then Exit Sub
                        NumAsi = NNInt32(DG.FilaSeleccionada(NameOf(DETASIENT.ASIENT_)))
                        BW1.RunWorkerAsync(NameOf(ImprimirTraspaso))
                    Else
                        MsgBox("No Hay Fila Seleccionada", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                    End If
                Else
                    MsgBox("No Hay Detalle de Comprobantes", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                End If
            Case NameOf(BTOpciones.Seleccionadas)
                DG.SeleccionarTodo()

            ' Bills the selected rows. More than one row asks for confirmation, quoting the
            ' selection footer, and runs CobrarMasivo in the background. A single row opens the
            ' collection form instead, so the user completes it by hand.
            Case NameOf(BTOpciones.Facturar)
                Dim tabla = DG.TablaFilasSeleccionadas
                If tabla.Rows.Count > 0 Then
                    If tabla.Rows.Count > 1 Then
                        If MsgBox(Primitivas.TXT.GENERAR_COMPROS & DG.Pie, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Facturar") = MsgBoxResult.Yes Then
                            If BW1.IsBusy Then Exit Sub
                            dtCobrar = tabla
                            BW1.RunWorkerAsync(NameOf(CobrarMasivo))
                        End If
                    Else
                        Dim row = tabla.Rows(0)
                        Dim Uc = ""
                        ' TIPOOPER_ 0 picks the use case for the ComproREC code, and any other
                        ' value picks the ComproREP one. An empty use case means no access and
                        ' stops here.
                        If NNInt16(row(NameOf(SylaVel.COMPROBANTES.TIPOOPER_))) = 0 Then
                            Uc = Sis.GetUseCase(eTablas.ComproCtaCte, , , , "NCO" & ComproREC)
                        Else
                            Uc = Sis.GetUseCase(eTablas.ComproCtaCte, , , , "NCO" & ComproREP)
                        End If
                        If Uc = "" Then
                            MsgBox("No Tiene Permiso a los formularios de Comprobantes de Venta", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                            Exit Sub
                        End If

                        Dim F = New FrmCobPag With {.UseCase = Uc}
                        ' Passes 0 as the asiento together with the row's INDICE_FP, whereas Ver
                        ' passes an existing asiento and 0.
                        F.MostrarDatos(0, NNInt32(row(NameOf(MOVCOBOS.INDICE_FP))))
                    End If
                Else
                    MsgBox("No Hay Filas Seleccionadas", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                End If
            Case NameOf(BTOpciones.Staff)
                IntelliCom(RepDet)
        End Select
    End Sub

    ''' <summary>
    ''' Builds and previews the export report numbered Numero. It validates the export and loads its
    ''' detail rows. It then runs one query per valid detail with the panel's date and driver
    ''' filters, and adds each result to a DataSet under the detail's name so the report template
    ''' can refer to it.
    ''' </summary>
    Private Sub IntelliCom(Numero As Integer)
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim BE As New SylaVel.BEExportaciones(Ent)
            Dim Exp = New EXPORTACIONES(Ent)
            Dim Deta = New DETEXPORTACIONES(Ent)
            Exp.NUMERO_ = Numero
            If Not Exp.Validar Then
                MsgBox("El Numero de Exportacion No es Valido", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                Exit Sub
            End If
            Dim Dt As New DataTable
            Deta.Consultar(Dt, "EXPORTACION_=" & Exp.NUMERO_)
            If Dt Is Nothing OrElse Dt.Rows.Count = 0 Then
                MsgBox("El Numero de Exportacion No es Valido", MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                Exit Sub
            End If
            Dim ds As New DataSet
            ' Missing filters get defaults: no value for DC and DCC, and 0 for Chofer, so the
            ' query always receives all four keys.
            Dim FP1 As New Dictionary(Of String, Object) From {
                {NameOf(FiltroFracking.nroturno), nroTurno}
                }
            If FP.Filtros.ContainsKey(NameOf(FP.DC)) Then
                FP1.Add(NameOf(FP.DC), FP.Filtros(NameOf(FP.DC)))
            Else
                FP1.Add(NameOf(FP.DC), Nothing)
            End If
            If FP.Filtros.ContainsKey(NameOf(FP.DCC)) Then
                FP1.Add(NameOf(FP.DCC), FP.Filtros(NameOf(FP.DCC)))
            Else
                FP1.Add(NameOf(FP.DCC), Nothing)
            End If
            If FP.Filtros.ContainsKey(NameOf(FP.Chofer)) Then
                FP1.Add(NameOf(FP.Chofer), FP.Filtros(NameOf(FP.Chofer)))
            Else
                FP1.Add(NameOf(FP.Chofer), 0)
            End If
            ' The today flag, the client checkbox and the Asiento option are removed from the
            ' filter list before it is handed to the report header.
            Dim filtrosReporte = FP.FiltrosAplicados
            If filtrosReporte.ContainsKey(NameOf(eFechas.Hoy)) Then
                filtrosReporte.Remove(NameOf(eFechas.Hoy))
            End If
            If filtrosReporte.ContainsKey(Primitivas.TXT.CPT_COMPCLI) Then
                filtrosReporte.Remove(Primitivas.TXT.CPT_COMPCLI)
            End If
            If filtrosReporte.ContainsKey(NameOf(FP.Asiento)) Then
                filtrosReporte.Remove(NameOf(FP.Asiento))

            End If
            FastReportes1.Filtros = filtrosReporte
            ' Details that fail validation are skipped silently, so the DataSet may hold fewer
            ' tables than Dt has rows.
            For Each dtBase As DataRow In Dt.Rows
                Deta.NUMERO_ = NNInt32(dtBase(NameOf(eC.NUMERO_)))
                If Deta.Validar Then
                    Dim dtTemp = BE.ConsultarQueryExportacion(FP1, Deta.NUMERO_)
                    dtTemp.TableName = Deta.NOMBRE_
                    ds.Tables.Add(dtTemp)
                End If
            Next
            FastReportes1.DSource = ds
            ' The layout comes from the export record itself rather than from a system report.
            FastReportes1.xml = Exp.FASTRE_
            FastReportes1.PreView()
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

#Region "Eventos Background"
    ''' <summary>
    ''' Runs on the worker thread. The helpers get the worker and event so they can report progress,
    ''' the argument names which data to load, and the results are left in fields for
    ''' EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "Consultando...")
        Select Case e.Argument.ToString
            Case NameOf(BTGeneral.Consultar)
                dtDetalles = TesoreriaHelper.ConsultarDetalleCajas(DiccionarioFP, SinCtaCte, nroTurno, nroCaja)
            Case NameOf(BTOpciones.Ver)
                dtSaldos = TesoreriaHelper.ConsultarSaldosDetalleCajas(DiccionarioFP, SinCtaCte, nroTurno, nroCaja)
            Case NameOf(ImprimirTraspaso)
                dsTraspasos = TesoreriaHelper.ConsultarDatosReporteTraspaso(NumAsi, nroTurno, False)
            Case NameOf(CobrarMasivo)
                ' This runs on the worker thread and uses the selection taken on the UI thread
                ' before the worker started. Changing the selection afterwards does not change
                ' which rows are billed.
                CobrarMasivo(dtCobrar, ComproREC, ComproREP)
        End Select
    End Sub

    ''' <summary>
    ''' Creates one receipt per row, each for the row's full SALDO_. The code comes from TIPOOPER_
    ''' as in the single-row path. A cash entry and one application row tie the amount to the
    ''' invoice asiento in PVENFacturas. When Grabar returns 0 it counts as a failure, and anything
    ''' else as a success. Example: three rows with one failure give CanMal 1, CanOK 2 and three
    ''' lines in strErr.
    ''' </summary>
    Public Sub CobrarMasivo(dt As DataTable, ByVal ComproREC As String, ByVal ComproREP As String)


        ' Counters are reset for each run, so the result message reflects only this batch.
        strErr = ""
        CanMal = 0
        CanOK = 0
        For Each row As DataRow In dt.Rows
            Dim BEComproCon1 As New BE_Comprobantes.BEComproCon(Ent)
            ' Traemos el Codigo de Comprobante para Recibo o REcibo Anticipado
            If NNInt16(row(NameOf(MOVCOBOS.TIPOOPER_))) = 0 Then
                BEComproCon1.Codigo = ComproREC
            Else
                BEComproCon1.Codigo = ComproREP
            End If

            BEComproCon1.NroCtaCte = NNInt32(row(NameOf(MOVCOBOS.INDICE_FP)))
            BEComproCon1.TurnoCaja = NNInt32(row(NameOf(MOVCOBOS.TURCAJ_)))

            BEComproCon1.AddEfe("", NNDecimal(row(NameOf(MOVCOBOS.SALDO_))), 1, 1D, NNInt16(row(NameOf(MOVCOBOS.LEGENDC_))), BEComproCon1.TurnoCaja)

            Dim drapli = BEComproCon1.DtApli.NewRow
            drapli(NameOf(DETASIENT.ASIENT_)) = NNInt32(row(NameOf(MOVCOBOS.PVENFacturas)))
            drapli(NameOf(COMPROAPLIC.IMPORTE_)) = NNDecimal(row(NameOf(MOVCOBOS.SALDO_)))
            BEComproCon1.DtApli.Rows.Add(drapli)
            Dim mensaje As String = ""
            If BEComproCon1.Grabar(mensaje) = 0 Then
                CanMal += 1
            Else
                CanOK += 1
            End If
            strErr += mensaje + vbCrLf

        Next
    End Sub
    ''' <summary>
    ''' Runs on the UI thread after the worker finishes and handles the loaded data under the same
    ''' names used to start it; exceptions go to ProcesarExcepciones.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case NameOf(BTGeneral.Consultar)
                    ' Buttons are enabled only after a query returns rows. Facturar and
                    ' Seleccionadas appear only with the Asiento filter present and a receipt code
                    ' set.
                    If dtDetalles.Rows.Count > 0 Then
                        With BTOpciones
                            .Items(NameOf(BTOpciones.Agregar)).Control.Enabled = True
                            .Items(NameOf(BTOpciones.Eliminar)).Control.Enabled = True
                            .Items(NameOf(BTOpciones.Ventas)).Control.Enabled = True
                            .Items(NameOf(BTOpciones.Vehiculos)).Control.Enabled = True

                            .Items(NameOf(BTOpciones.Facturar)).Control.Visible = DiccionarioFP.ContainsKey(NameOf(FP.Asiento)) AndAlso ComproREC <> ""
                            .Items(NameOf(BTOpciones.Seleccionadas)).Control.Visible = DiccionarioFP.ContainsKey(NameOf(FP.Asiento)) AndAlso ComproREC <> ""
                        End With
                        With DG
                            .DSource = dtDetalles
                            ' When Total is checked, the main grid's own totals are turned off and
                            ' the balance query is chained as a second background run; otherwise
                            ' the totals grid is hidden.
                            .CalculaTotales = Not FP.Items(NameOf(FP.Total)).ValBoolean
                            .SetearGrilla()
                            If FP.Items(NameOf(FP.Total)).ValBoolean Then
                                ' If BW1 still reports busy, the balance query is skipped and the
                                ' totals grid keeps its last state.
                                If BW1.IsBusy Then Exit Sub
                                BW1.RunWorkerAsync(NameOf(BTOpciones.Ver))
                            Else
                                DGTotales.Visible = False
                            End If
                        End With
                    Else
                        MsgBox(Primitivas.TXT.BUSQUEDANOLISTADA, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                    End If
                Case NameOf(BTOpciones.Ver)
                    ' Totals are computed and appended before binding, so the totals grid shows
                    ' the extra row. With no balance rows, the grid is left unchanged.
                    If dtSaldos.Rows.Count > 0 Then
                        CalcularTotales()
                        DGTotales.Visible = True
                        With DGTotales
                            .DSource = dtSaldos
                            .SetearGrilla()
                        End With
                    End If
                ' The print report is assembled here on the UI thread from the rows already in the
                ' grid.
                Case Imprime_
                    With FastReportes1
                        .PH = Ent.PH
                        .Items.Clear()
                        .xml = ""
                        .Items.Add(NameOf(eC.MovCtaCte), Primitivas.TEXTOS.MovCtaCte, 7, "", Nothing)
                        ' The operation-type width starts at 21 and gains 9 for each nonzero Sin
                        ' flag, absorbing the width of the hidden columns. With SinMone2 = 1 and
                        ' SinOtras = 1 it is 39.
                        .Items.Add(NameOf(MONEDAS.NOMBRE_), "Tipo de Operación", 21 + NNInt32(IIf(SinMone2 = 0, 0, 9)) + NNInt32(IIf(SinOtras = 0, 0, 9)) + NNInt32(IIf(SinCtaCte = 0, 0, 9)) + NNInt32(IIf(SinPropios = 0, 0, 9)), "", Nothing)
                        .Items.Add(NameOf(ARQUEOS.MONEDA), moneda1, 9, "###,###,##0.00", Nothing)
                        .Items.Add(NameOf(ARQUEOS.MONEDA2), moneda2, 9, "###,###,##0.00", Nothing).Oculto = (SinMone2 = 1)
                        .Items.Add(NameOf(OTRAS_MON.OTRA_MON_), "Otras", 9, "###,###,##0.00", Nothing).Oculto = (SinOtras = 1)
                        .Items.Add(NameOf(ING_EGRESOS.CHEQUES_CARTERA), "Chq Cart", 9, "###,###,##0.00", Nothing)
                        .Items.Add(NameOf(ING_EGRESOS.EFECTIVO), "Efectivo", 9, "###,###,##0.00", Nothing)
                        .Items.Add(NameOf(ING_EGRESOS.RETENCIONES), "Retenciones", 9, "###,###,##0.00", Nothing)
                        .Items.Add(NameOf(ING_EGRESOS.CUENTA_CORRIENTE), "CtaCte", 9, "###,###,##0.00", Nothing).Oculto = (SinCtaCte = 1)
                        .Items.Add(NameOf(ING_EGRESOS.DOLARES_PROPIOS), "Propios", 9, "###,###,##0.00", Nothing).Oculto = (SinPropios = 1)
                        .dv = DG.GetDataTable.DefaultView

                        Dim r As DataRow
                        Dim radicacionMon1 As String
                        Dim radicacionMon2 As String


                        ' The turn header is used only in listing mode, that is, when dtDetalle
                        ' has no rows.
                        If dtDetalle.Rows.Count = 0 Then

                            .Titulo = "Listado del Pto-Cobro - " & nombreCaja
                            .Subtitulo = "Cajero: " & nombreCajero & " - Inicio: " & fecApertura & NNString(IIf(fecCierre = "", "", " - Cierre: " & fecCierre)) & vbCrLf


                            If Not dtSaldos Is Nothing Then
                                ' The currency lines need at least two balance rows. Each line is
                                ' built from the row's IMPDF text and, unless hidden, its rate
                                ' columns joined by " | ". Because of the nesting, SinMone2 = 1
                                ' also drops the Otras and Propios parts, and SinOtras = 1 drops
                                ' Propios.
                                If dtSaldos.Rows.Count > 1 Then

                                    r = dtSaldos.Rows(0)
                                    ' valores de Radicacion de moneda
                                    radicacionMon1 = NNString(r(NameOf(DETALLECC.DetalleDeCaja_IMPDF))) +
                                NNString(IIf(SinMone2 = 1, "", " | " & NNString(r(NameOf(COBRANZA.CotizacionReal))) &
                                NNString(IIf(SinOtras = 1, "", " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_2))) & " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_3))) & " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_4))) & " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_5))) &
                                NNString(IIf(SinPropios = 1, "", " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_6)))))))))
                                    r = dtSaldos.Rows(1)
                                    radicacionMon2 = NNString(r(NameOf(DETALLECC.DetalleDeCaja_IMPDF))) +
                                NNString(IIf(SinMone2 = 1, "", " | " & NNString(r(NameOf(COBRANZA.CotizacionReal))) &
                                NNString(IIf(SinOtras = 1, "", " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_2))) & " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_3))) & " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_4))) & " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_5))) &
                                NNString(IIf(SinPropios = 1, "", " | " & NNString(r(NameOf(COBRANZA.CotizacionReal_6)))))))))

                                    ' A line equal to eVariables.RadMonedas is not added to the
                                    ' subtitle.
                                    .Subtitulo += NNString(IIf(radicacionMon1 = eVariables.RadMonedas, "", vbTab & radicacionMon1 & vbCrLf))
                                    .Subtitulo += NNString(IIf(radicacionMon2 = eVariables.RadMonedas, "", vbTab & radicacionMon2))
                                End If
                            End If

                        Else
                            .Logo1 = BASEAPP_Title
                            .Titulo = ""
                            .Subtitulo = ""

                        End If


                        .FontSize = 7
                        .Imagen = ByteToImage(Ent.Logo)

                        .Fecha = "Fecha de Impresión: " & Date.Now.ToShortDateString
                        ' The row count comes from dtDetalles, while the printed rows come from
                        ' the grid's table view.
                        .Total = "Cant Filas: " & NNString(dtDetalles.Rows.Count)
                        .PieDePagina = Ent.Empresa.NOMBRE_ & " - Usuario: " & Ent.Usuario.NOMBRE_
                        .Apaisada = False
                        .PreView()
                    End With

                Case NameOf(ImprimirTraspaso)
                    ' The report is shown only when the worker returned at least one table.
                    If dsTraspasos IsNot Nothing AndAlso dsTraspasos.Tables.Count > 0 Then
                        ImprimirTraspaso()
                    End If
                Case NameOf(CobrarMasivo)
                    ' strErr gets a line break for every row, so after any processed row it is not
                    ' empty and the failure count decides which message appears. Either way the
                    ' list is queried again afterwards.
                    If CanMal > 0 And strErr <> "" Then
                        MsgBox(Primitivas.TXT.FACTURADOS & CanMal.ToString & Primitivas.TXT.NOFACTURADOS & strErr, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                    ElseIf CanOK > 0 Then
                        MsgBox(Primitivas.TXT.DOCUMINSERTADOS_1 & CanOK.ToString & Primitivas.TXT.DOCUMINSERTADOS_2, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                    End If
                    Consultar()


            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
#End Region
#End Region
#End Region

#Region "Metodos"
    Private Sub InicializarForm()
        ' ContaPresu takes the policy flag only when the accounting policy can be set and the user
        ' holds its permission. Otherwise it stays False and two filter checkboxes remain hidden.
        If Ent.PH.Setear(eConta.Conta) AndAlso Ent.UH.TienePermiso(eConta.Conta) Then
            ContaPresu = Ent.PH.BOOLE1_
        Else
            ContaPresu = False
        End If

        ' Listing mode gets a title with the cash register, cashier and opening time, plus the
        ' closing time once fecCierre is set.
        If dtDetalle.Rows.Count = 0 Then
            Me.Text = "Listado del Pto-Cobro - " + nombreCaja & " - Cajero: " & nombreCajero & " - Inicio: " & fecApertura & NNString(IIf(fecCierre <> "", " - Cierre: " & fecCierre, ""))
        Else
            Me.Text = "Listado de Pto Cobrado"
        End If
    End Sub
    ''' <summary>
    ''' Builds the filter panel, the main grid, the totals grid and both button bars. Filter values
    ''' are assigned only after ReCrearControles, which creates the controls they go into.
    ''' </summary>
    Private Sub ConfigurarControles()
        With FP
            .Columnas = 4
            .PH = Ent.PH
            .Height = 130
            .Items.Add(NameOf(FP.DC), Primitivas.TXT.CPT_GRU, DC, 0, True, Nothing, Type.GetType(eVariables.TipoComprobante1), Nothing, Nothing, False, 0, 0, "", True, "")
            .Items.Add(NameOf(FP.Cliente), Primitivas.TXT.CPT_FP, DDV, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "")
            .Items.Add(NameOf(FP.Asiento), "Total", CHKBOX, 0, False)
            .Items.Add(NameOf(FP.CBTesoreria), Primitivas.TXT.CPT_TESO, DDV, 0, True)
            .Items.Add(NameOf(FP.DCC), Primitivas.TXT.CPT_DJ, DC, 0, True, Nothing, Type.GetType(eVariables.TipoComprobante1), Nothing, Nothing, False, 0, 0, "", True, "")
            .Items.Add(NameOf(FP.Transporte), Primitivas.TXT.CPT_DDV, DDV, 0, True).Oculto = (ComproREC = "")
            .Items.Add(NameOf(FP.Chofer), Primitivas.TXT.CPT_HJ, DDV, 0, True).Oculto = (ComproREC = "")
            .Items.Add(NameOf(FP.Vehiculo), Primitivas.TXT.CPT_CLI, DDV, 0, True).Oculto = (ComproREC = "")
            .Items.Add(NameOf(FP.DDV), NameOf(FP.Asiento), CHKBOX, 0, False, Nothing, Type.GetType(eVariables.DiasConComprobantes), Nothing, Nothing, False, 0, 0, "", True, "").Oculto = Not ContaPresu
            .Items.Add(NameOf(FP.HDV), Primitivas.TXT.CPT_COMPCLI, CHKBOX, 0, False, Nothing, Type.GetType(eVariables.DiasConComprobantes), Nothing, Nothing, False, 0, 0, "", True, "").Oculto = Not ContaPresu
            .Items.Add(NameOf(FP.Total), Primitivas.TXT.DETCAJA, CHKBOX, 0, False, Nothing, Type.GetType(eVariables.DiasConComprobantes), Nothing, Nothing, False, 0, 0, "", True, "")
            .ReCrearControles()

            ' DC starts at the opening date of turn nroTurno and DCC at the server's current date;
            ' the two checkboxes take reales and presup.
            Dim movCaja As MOVCAJAS = New MOVCAJAS(Ent) With {.NROMOV_ = nroTurno}
            movCaja.Validar()
            .Items(NameOf(FP.DC)).Valor = movCaja.FECAPE_
            .Items(NameOf(FP.DCC)).Valor = Ent.FechaServer()
            .Items(NameOf(FP.DDV)).Valor = reales
            .Items(NameOf(FP.HDV)).Valor = presup
        End With

        With DG
            .PH = Ent.PH
            ' Column names are the keys the detail query must return; the hidden columns follow
            ' the Sin flags.
            .Items.Add(NameOf(eC.MovCtaCte), Primitivas.TEXTOS.MovCtaCte, 7, "", Nothing)
            .Items.Add(NameOf(MONEDAS.NOMBRE_), "Tipo de Operación", 37, "", Type.GetType("System.String"))
            .Items.Add(NameOf(ARQUEOS.MONEDA), moneda1, 7, "###,###,##0.00", Type.GetType("System.Decimal"))
            .Items.Add(NameOf(ARQUEOS.MONEDA2), moneda2, 7, "###,###,##0.00", Type.GetType("System.Decimal")).Oculto = (SinMone2 = 1)
            .Items.Add(NameOf(OTRAS_MON.OTRA_MON_), "Otras", 7, "###,###,##0.00", Type.GetType("System.Decimal")).Oculto = (SinOtras = 1)
            .Items.Add(NameOf(ING_EGRESOS.CHEQUES_CARTERA), "Chq Cart", 7, "###,###,##0.00", Type.GetType("System.Decimal"))
            .Items.Add(NameOf(ING_EGRESOS.DOLARES_PROPIOS), "Propios", 7, "###,###,##0.00", Type.GetType("System.Decimal")).Oculto = (SinPropios = 1)
            .Items.Add(NameOf(ING_EGRESOS.EFECTIVO), "Efectivo", 7, "###,###,##0.00", Type.GetType("System.Decimal"))
            .Items.Add(NameOf(ING_EGRESOS.RETENCIONES), "Cheques 3°", 7, "###,###,##0.00", Type.GetType("System.Decimal"))
            .Items.Add(NameOf(ING_EGRESOS.CUENTA_CORRIENTE), "CtaCte", 7, "###,###,##0.00", Type.GetType("System.Decimal")).Oculto = (SinCtaCte = 1)
            .Tipo = TiposDeGrillas.Personalizada
            .CalculaTotales = True
        End With


        ' Removes the third control of the layout so the new totals grid can take row 2 across
        ' both columns.
        TableLayoutPanel1.Controls.RemoveAt(2)
        ' Creo un grid nuevo para los Totales
        DGTotales = New Grilla
        With DGTotales
            .PH = Ent.PH

            .Items.Add(NameOf(MONEDAS.NOMBRE_), "Tipo de Operación", 44, "", Type.GetType("System.String"))
            .Items.Add(NameOf(ARQUEOS.MONEDA), moneda1, 7, "###,###,##0.00", Type.GetType("System.Decimal"))
            .Items.Add(NameOf(ARQUEOS.MONEDA2), moneda2, 7, "###,###,##0.00", Type.GetType("System.Decimal")).Oculto = (SinMone2 = 1)
            .Items.Add(NameOf(OTRAS_MON.OTRA_MON_), "Otras", 7, "###,###,##0.00", Type.GetType("System.Decimal")).Oculto = (SinOtras = 1)
            .Items.Add(NameOf(ING_EGRESOS.CHEQUES_CARTERA), "Chq Cart", 7, "###,###,##0.00", Type.GetType("System.Decimal"))
            .Items.Add(NameOf(ING_EGRESOS.DOLARES_PROPIOS), "Propios", 7, "###,###,##0.00", Type.GetType("System.Decimal")).Oculto = (SinPropios = 1)
            .Items.Add(NameOf(ING_EGRESOS.EFECTIVO), "Efectivo", 7, "###,###,##0.00", Type.GetType("System.Decimal"))
            .Items.Add(NameOf(ING_EGRESOS.CHEQUE_3), "Cheques 3°", 7, "###,###,##0.00", Type.GetType("System.Decimal"))
            .Items.Add(NameOf(ING_EGRESOS.CUENTA_CORRIENTE), "CtaCte", 7, "###,###,##0.00", Type.GetType("System.Decimal")).Oculto = (SinCtaCte = 1)
            .Tipo = TiposDeGrillas.Personalizada
            .CalculaTotales = True
            .Dock = DockStyle.Fill
            .Height = 120
        End With
        TableLayoutPanel1.Controls.Add(DGTotales, 0, 2)
        TableLayoutPanel1.SetColumnSpan(DGTotales, 2)

        ' Must follow the DGTotales setup, because it copies that grid's items into columns.
        Me.CrearTablaTotales()

        ' Facturar and Seleccionadas start hidden and are shown by EndAsyncProcess; Staff stays
        ' hidden while RepDet is 0.
        With BTOpciones
            .Items.Clear()
            .Items.Add(NameOf(BTOpciones.Agregar), Agregar_, BTB, 0, True)
            .Items.Add(NameOf(BTOpciones.Eliminar), Eliminar_, BTB, 0, True)
            .Items.Add(NameOf(BTOpciones.Modificar), ver_, BTB, 0, True).Grupo = otrosgrupos
            .Items.Add(NameOf(BTOpciones.Revisar), staff_, BTB, 0, True).Grupo = Fracking
            .Items.Add(NameOf(BTOpciones.Ventas), "Chq Cart", BTB, 0, True).Grupo = reportes
            .Items.Add(NameOf(BTOpciones.Vehiculos), Variables, BTB, 0, True).Grupo = [rotativos]
            .Items.Add(NameOf(BTOpciones.Cobrar), Cobrar_, BTB, 0, True).Grupo = cobranzas
            .Items.Add(NameOf(BTOpciones.Imprimir), Imprime_, BTB, 0, True)
            .Items.Add(NameOf(BTOpciones.Facturar), "&Facturar", BTB, 0, True, Nothing, Nothing, Nothing, facturacion).Oculto = True
            .Items.Add(NameOf(BTOpciones.Seleccionadas), Seleccionar_, BTB, 0, True, Nothing, Nothing, Nothing, seleccion).Oculto = True
            .Items.Add(NameOf(BTOpciones.Staff), RepInd, BTB, 0, True, Nothing, Nothing, Nothing, exportaciones).Oculto = (RepDet = 0)
            .ReCrearControles()
        End With

        With BTGeneral
            .Items.Clear()
            .Items.Add(NameOf(BTGeneral.Salir), Salir_, BTB, 0, True)
            .ReCrearControles()
        End With
    End Sub
    Private Sub Consultar()
        ' The grid is cleared and the filters copied before the busy check. A dropped request
        ' therefore still empties the grid and updates DiccionarioFP.
        DG.Reset()
        DiccionarioFP = FP.Filtros
        If BW1.IsBusy Then Exit Sub
        BW1.RunWorkerAsync(NameOf(BTGeneral.Consultar))
    End Sub
    ''' <summary>
    ''' Adds up detail columns over dtDetalles, with nulls counted as zero through NNDecimal. In
    ''' listing mode it appends the sums as one "Totales Dolares" row to dtSaldos, each sum going to
    ''' the column its assignment names. AcceptChanges then marks the added row as unchanged. Errors
    ''' are reported and leave dtSaldos as far as it got.
    ''' </summary>
    Private Sub CalcularTotales()
        Dim TRetencionMoneda1 As Decimal = 0, TRetencionPropio As Decimal = 0
        Dim TFormaPagoMoneda1 As Decimal = 0, TFormaPagoMoneda2 As Decimal = 0, TFormaPagoOtras As Decimal = 0, TFormaPagoPropio As Decimal = 0
        Dim Tcheq3 As Decimal = 0, TCtaCte As Decimal = 0
        Try
            If dtDetalles.Rows.Count > 0 Then
                'MOVIMIENTOS
                For Each row As DataRow In dtDetalles.Rows
                    TFormaPagoMoneda1 += NNDecimal(row(NameOf(ARQUEOS.MONEDA)))
                    TFormaPagoMoneda2 += NNDecimal(row(NameOf(ARQUEOS.MONEDA2)))
                    TFormaPagoOtras += NNDecimal(row(NameOf(OTRAS_MON.OTRA_MON_)))
                    TRetencionMoneda1 += NNDecimal(row(NameOf(ING_EGRESOS.CHEQUES_CARTERA)))
                    TRetencionPropio += NNDecimal(row(NameOf(ING_EGRESOS.RETENCIONES)))
                    Tcheq3 += NNDecimal(row(NameOf(ING_EGRESOS.EFECTIVO)))
                    TFormaPagoPropio += NNDecimal(row(NameOf(ING_EGRESOS.CUENTA_CORRIENTE)))
                    TCtaCte += NNDecimal(row(NameOf(ING_EGRESOS.DOLARES_PROPIOS)))
                Next
            End If
            If dtDetalle.Rows.Count = 0 Then


                Dim Rt As DataRow = dtSaldos.NewRow()
                Rt(NameOf(MONEDAS.NOMBRE_)) = "Totales Dolares"
                Rt(NameOf(ARQUEOS.MONEDA)) = TFormaPagoMoneda1
                Rt(NameOf(ARQUEOS.MONEDA2)) = TFormaPagoMoneda2
                Rt(NameOf(OTRAS_MON.OTRA_MON_)) = TFormaPagoOtras
                Rt(NameOf(ING_EGRESOS.CHEQUES_CARTERA)) = TRetencionMoneda1
                Rt(NameOf(ING_EGRESOS.CHEQUE_3)) = TRetencionPropio
                Rt(NameOf(ING_EGRESOS.EFECTIVO)) = Tcheq3
                Rt(NameOf(ING_EGRESOS.CUENTA_CORRIENTE)) = TFormaPagoPropio
                Rt(NameOf(ING_EGRESOS.DOLARES_PROPIOS)) = TCtaCte
                dtSaldos.Rows.Add(Rt)

                dtSaldos.AcceptChanges()

            End If

        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    Private Sub Agregar()
        Try
            ' Opcion no disponible para los detalles
            If dtDetalle.Rows.Count = 0 AndAlso fecCierre = "" Then
                ' Abrimos nueva detalle a un asiento:
                Dim det As New FrmDetAsi

                det.NumCaj = nroCaja
                det.NumMov = nroTurno
                det.Text = "Edición/Inserción de Detalle de Arqueo"
                det.ACuenta = ""
                det.ShowDialog()
                Consultar()
            Else
                MsgBox(Primitivas.TXT.NOESPOSIBLEMODIFICAR, MsgBoxStyle.Exclamation, Primitivas.TEXTOS.Informe)
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation, loads the selected row's asiento and deletes it only when its type is
    ''' Propio. A missing asiento or another type gets a refusal message, and a successful delete
    ''' re-queries the list.
    ''' </summary>
    Private Sub Eliminar()
        Try
            Dim BE = New BE_Contabilidad.BEContabilidad(Ent)
            If MsgBox(Primitivas.TXT.BORRARCOMPROPUNTERO, MsgBoxStyle.YesNo, "Eliminar") = MsgBoxResult.Yes Then
                BE.Asi.NUMERO_ = NNInt32(DG.FilaSeleccionada(NameOf(DETASIENT.ASIENT_)))
                If Not BE.Asi.Validar Then
                    MsgBox(Primitivas.TXT.NOSEPUEDEELIMINAR, MsgBoxStyle.Critical, Primitivas.TEXTOS.Informe)
                    Return
                End If
                If BE.Asi.TIPO_ = eTipoAsiento.Propio Then
                    If BE.EliminarAsiento() Then
                        MsgBox(Primitivas.TXT.ELIMINARCOMPROPUNTERO, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                        Consultar()
                    Else
                        MsgBox(Primitivas.TXT.ERRORELIMINAR, MsgBoxStyle.Critical, Primitivas.TEXTOS.Informe)
                    End If
                Else
                    MsgBox(Primitivas.TXT.NOSEPUEDEELIMINAR, MsgBoxStyle.Exclamation, Primitivas.TEXTOS.Informe)
                End If
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The print request goes through the worker only to reach EndAsyncProcess, where the report is
    ''' built.
    ''' </summary>
    Private Sub Imprimir()
        Try
            If BW1.IsBusy Then Exit Sub
            BW1.RunWorkerAsync(Imprime_)
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the voucher behind the selected row. If the asiento has no accounting movement, the
    ''' Revisar path shows the entry instead. Access needs either the general vouchers permission or
    ''' the one for this voucher code. Only current-account vouchers open a form: sales types open
    ''' FrmVenCom and collections open FrmCobPag.
    ''' </summary>
    Private Sub Ver()

        Cursor.Current = Cursors.WaitCursor

        Dim Mov As New MOVCONTABLES(Ent)
        Dim Comp As New COMPROBANTES(Ent)
        Mov.ASIENT_ = NNInt32(DG.FilaSeleccionada(NameOf(MOVCONTABLES.ASIENT_)))
        If Not Mov.Validar() Then
            BTOpciones_HizoClick(BTOpciones.Items(NameOf(BTOpciones.Revisar)))
            Exit Sub
        End If

        ' Comprobante buscado tiene que tener permisos para poder modificar van separados porque hay comprobantes anexos que comparten tablas 
        Comp.CODIGO_ = Mov.COMPRO_
        If Not Comp.Validar Then
            MsgBox("Inconsistencia. El Comprobante no existe", MsgBoxStyle.Critical, Primitivas.TEXTOS.Informe)
            Exit Sub
        End If



        If Not Ent.UH.TienePermiso(comprobantes) AndAlso Not Ent.UH.TienePermiso(comprobantes & Comp.CODIGO_) Then
            SinPermiso(ciVENTAS & Ent.UH.LastUCPermisos & ciENCABEZADO)
            Exit Sub
        End If
        Select Case Comp.TABLA_
            Case NameOf(eTablas.MovCtaCte)
                Select Case Comp.TIPO_
                    Case eTipoComprobante.Factura, eTipoComprobante.OrdenCompra, eTipoComprobante.Presupuestos, eTipoComprobante.Remito
                        Dim F As New FrmVenCom
                        F.MostrarDatos(Mov.ASIENT_)
                    Case eTipoComprobante.ImputacionPago, eTipoComprobante.Recibo
                        Dim F As New FrmCobPag
                        F.MostrarDatos(Mov.ASIENT_, 0)
                    Case Else
                        MsgBox(Primitivas.TXT.SOLOCOMPCTACTE, MsgBoxStyle.Information, Primitivas.TEXTOS.Informe)
                End Select
        End Select


        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Shows the accounting entry of the selected row in a modal form titled with its number.
    ''' </summary>
    Private Sub Asiento()
        Cursor.Current = Cursors.WaitCursor
        Dim F As New FrmVerAsiento
        F.NumAsi = NNInt32(DG.FilaSeleccionada(NameOf(DETASIENT.ASIENT_)))
        F.DG.Titulo = "Asiento Contable Número " & NNString(DG.FilaSeleccionada(NameOf(DETASIENT.ASIENT_)))
        F.ShowDialog()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Lists the cheques of the row's cash register for this turn, from the row's date up to the
    ''' present moment.
    ''' </summary>
    Private Sub Cheques3()
        Cursor.Current = Cursors.WaitCursor
        Dim F As New FrmConsultaCheq
        F.ACaja = NNInt32(DG.FilaSeleccionada(NameOf(ARQUEOS.NROCAJ_)))
        F.ANroMov = nroTurno
        F.ADesde = NNDate(DG.FilaSeleccionada(NameOf(DETALLECC.DetalleDeCaja_FECHA)))
        F.AHasta = Now()

        F.ShowDialog()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Lists the card coupons of the row's cash register for this turn within the fecDsd to fecHst
    ''' range set by the caller.
    ''' </summary>
    Private Sub Cupones()
        Cursor.Current = Cursors.WaitCursor
        Dim F As New FrmConsultaTar
        F.ANroCaj = NNInt32(DG.FilaSeleccionada(NameOf(ARQUEOS.NROCAJ_)))
        F.ANroMov = nroTurno
        F.ADesde = fecDsd
        F.AHasta = fecHst
        F.ShowDialog()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Must run after the worker has filled dsTraspasos; the layout is the system's money-transfer
    ''' report.
    ''' </summary>
    Private Sub ImprimirTraspaso()
        With FastReportes1
            .DSource = dsTraspasos
            .xml = Sis.GetReporteSistema(eReportesSistema.TraspasoDinero)
            .PreView()
        End With
    End Sub
#End Region

#Region "Grilla Totales"
    ''' <summary>
    ''' Builds an empty table whose columns mirror the totals grid items by name, caption and data
    ''' type.
    ''' </summary>
    Private Sub CrearTablaTotales()
        dtTotales = New DataTable
        For Each d As DataItem In DGTotales.Items
            Dim col As New DataColumn With {.ColumnName = d.Nombre, .Caption = d.Etiqueta, .DataType = d.TipoDato}
            dtTotales.Columns.Add(col)
        Next
        dtTotales.AcceptChanges()
    End Sub
    Private Sub OcultarTotales(oculta As Boolean)
        DGTotales.Visible = False
    End Sub
#End Region
End Class
