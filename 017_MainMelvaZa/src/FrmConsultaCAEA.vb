' Lists CAEA records, shows the vouchers tied to the selected one, and runs the WSFE request and
' reporting calls through ARCA. Every action ends in BW1.RunWorkerAsync with a job key: a filter
' query, a row selection or a button. RunAsyncProcess does the work off the UI thread and leaves
' its output in CAEAs, Comprobantes or result. EndAsyncProcess then moves that output into a grid
' or a message box. The load handler must run first, because it builds ARCA, fixes PtoVta and sets
' up the panel, grids and buttons.
Imports BaseForms
Imports BE_Comprobantes
Imports BE_Contabilidad
Imports Comunes
Imports Comunes.FuncionesComunes
Imports Comunes.Models.Contables
Imports Krypton.Toolkit
Imports MailUtils

Public Class FrmConsultaCAEA
    Inherits BaseForms.FrmBase
    Private Sis As SylaVel.Sistema
    ''' <summary>
    ''' Built at load with debug output on; its HayError and HayAviso events both feed txtInfo.
    ''' </summary>
    Private ARCA As BE_Comprobantes.Cae
    Private CCon As BE_Comprobantes.BEComproCon
    ''' <summary>
    ''' Holds the filter panel values for the worker. The Consultar event and the request button set
    ''' them, and the query and request jobs read them by the panel item names.
    ''' </summary>
    Private filtros As Dictionary(Of String, Object)

    ''' <summary>
    ''' Filled by the worker thread and read by EndAsyncProcess once the job ends; these fields are
    ''' the only hand-off between the two.
    ''' </summary>
    Private CAEAs As List(Of EstadoCAEA)
    Private Comprobantes As List(Of ComprobanteCAEA)
    ''' <summary>
    ''' Copied from the selected CAEA row, so the voucher, reporting and no-movement jobs act on
    ''' whichever row was selected last.
    ''' </summary>
    Private Periodo As Integer
    Private Orden As Integer


    ''' <summary>
    ''' Text set by the request and reporting jobs and shown in the message box at job end.
    ''' </summary>
    Dim result As String
    ''' <summary>
    ''' Can be set by the caller before the form loads; load replaces zero with the first booklet's
    ''' point of sale.
    ''' </summary>
    Public PtoVta As Integer = 0
    ''' <summary>
    ''' Modo1 is picked only while a debugger is attached, and Modo2 in any other run.
    ''' </summary>
    Private Sub FrmConsultaCAE_Load(sender As Object, e As EventArgs) Handles Me.Load
        Sis = New SylaVel.Sistema(Ent)
        ARCA = New BE_Comprobantes.Cae(Ent) With {.ConDebug = True}
        CCon = New BE_Comprobantes.BEComproCon(Ent)
        ARCA.CCon = CCon
        If System.Diagnostics.Debugger.IsAttached Then
            ARCA.Modo = ModosCAE.Modo1
        Else
            ARCA.Modo = ModosCAE.Modo2
        End If
        ' A PtoVta of zero means the caller set none and the first CAEA booklet's point of sale is
        ' used; a nonzero value must match one of the booklets or the form closes. FirstOrDefault
        ' gives a zero tuple when no booklet matches, so a zero point of sale means none.
        If PtoVta = 0 Then
            Dim Pto = ARCA.GetTalonariosCAEA?.FirstOrDefault
            If Not Pto.HasValue OrElse Pto.Value.Item1 = 0 Then
                FrmBase.MsgBox("Hubo problemas al intentar obtener los talonarios de CAEA.", MsgBoxStyle.Exclamation, Constantes.Avisos, vbNullString, "", Publicos.Errores.Aceptar, False)
                Close()
                Exit Sub
            End If
            PtoVta = Pto.Value.Item1
        Else
            ' If GetTalonariosCAEA returns Nothing, the ?. operator yields a Nullable with no
            ' value. HasValue is then false and the form closes, just as when no booklet matches.
            Dim pto = ARCA.GetTalonariosCAEA?.FirstOrDefault(Function(x) x.Item1 = PtoVta)
            If Not pto.HasValue OrElse pto.Value.Item1 <> PtoVta Then
                FrmBase.MsgBox("No hay datos CAEA con el Pto. de Venta " & PtoVta.ToString, MsgBoxStyle.Exclamation, Constantes.Avisos, vbNullString, "", Publicos.Errores.Aceptar, False)
                Close()
                Exit Sub
            End If
        End If
        ' The panel's Filtros() returns a dictionary keyed by these item names. The request job
        ' builds its number and modality from the year-week, fortnight order and modality entries.
        With FP
            .Columnas = 4
            .PH = Ent.PH
            .Items.Add(Constantes.CAEAAñoSemana, Constantes.AñoSemana, TiposDeControl.Numerico, 0)
            .Items.Add(Constantes.CAEAOrdenQuincena, Constantes.OrdenQuincena, TiposDeControl.Entero, 0)
            .Items.Add(Constantes.CAEAModalidad, Constantes.Modalidad, TiposDeControl.Combo, 0)
            .Items.Add(Constantes.CAEAIncluirBajas, Constantes.IncluirBajas, TiposDeControl.Check, 0)

            .ReCrearControles()
        End With
        With DGCAEA
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(Constantes.CAEAAño, "Año", 5)
            .Items.Add(Constantes.CAEASemana, Constantes.Semana, 5)
            .Items.Add(Constantes.CAEAPtoVta2, "Pto. Vta.", 10)
            .Items.Add(Constantes.CAEAFechaVigDesde, Constantes.VigenteDesde, 10)
            .Items.Add(Constantes.CAEAFechaVigHasta, Constantes.VigenteHasta, 10)
            .Items.Add(Constantes.CAEAFechaTopeInf, Constantes.TopeInformativo, 10)
            .Items.Add(Constantes.CAEALote, Constantes.Lote, 10)
            .Items.Add(Constantes.CAEAFechaProceso, Constantes.FechaProceso, 10)
            .Items.Add(Constantes.Nro_CAE, Constantes.Codigo_A_E, 25)
            .Items.Add(Constantes.Baja, "Baja", 5)

            .Tipo = TiposDeGrillas.Libre


            .SetearGrilla()
        End With
        With DGCompro
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(Constantes.Nro_Compro, "Numero", 5)
            .Items.Add(Constantes.CAEAAño, "Año", 5)
            .Items.Add(Constantes.CAEASemana, Constantes.Semana, 5)
            .Items.Add(Constantes.CAEAPtoVta2, "Pto. Vta.", 10)
            .Items.Add(Constantes.CAEATipoComp, "Tipo.", 5)
            .Items.Add(Constantes.CAEALetra, Constantes.Letra, 5)
            .Items.Add(Constantes.CAEACodigoVendedor, Constantes.CodigoVendedor, 10)
            .Items.Add(Constantes.Fecha, Constantes.FechaComp, 10)
            .Items.Add(Constantes.FechaCierre, Constantes.FechaDeCierre, 10)
            .Items.Add(Constantes.CAEAComproFechaProceso, Constantes.FechaDeProceso, 10)
            .Items.Add(Constantes.CAEACodigo, Constantes.Codigo_A_E, 25)

            .Tipo = TiposDeGrillas.Libre
            .SetearGrilla()
        End With
        With btAcciones
            .Tipo = BaseForms.TiposDeBotoneras.Lista
            .Items.Clear()
            ' The last two buttons start disabled and are enabled by DGCAEA_CambioFilaSeleccionada
            ' according to the selected row.
            .Items.Add(Constantes.FWSFE, "Solicita CAEA", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Publicos.Imagenes16.KeyShare)
            .Items.Add(Constantes.CAEALotePermitir, "Informa CAEA NO usado", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Publicos.Imagenes16.FilterGridW)
            .Items.Add(Constantes.CAEALoteInformar, "Informa comprobantes", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Publicos.Imagenes16.UploadCloudW)
            .ReCrearControles()
            .Items(Constantes.CAEALotePermitir).Control.Enabled = False
            .Items(Constantes.CAEALoteInformar).Control.Enabled = False
        End With
        ' Both events share one handler, so errors and notices land in txtInfo with the same
        ' code-description format.
        AddHandler ARCA.HayError, AddressOf HayAviso ' y al prox aviso, apuntamos al lugar donde tiene que imprimir en txtinfo
        AddHandler ARCA.HayAviso, AddressOf HayAviso ' y al prox aviso, apuntamos al lugar donde tiene que imprimir en txtinfo

    End Sub


    Delegate Sub SetLabelTextCallback(ByVal text As String)
    ''' <summary>
    ''' ARCA may raise these events while the worker thread is running. Invoke marshals the append
    ''' onto txtInfo's UI thread and waits for it to finish.
    ''' </summary>
    Public Sub HayAviso(ByVal cod As String, ByVal descri As String)
        '   aqui vamos acumulando en el info, que dan los mensajes
        Dim texto As String = cod & "-" & descri
        Dim d As New SetLabelTextCallback(AddressOf SetLabelText)
        txtInfo.Invoke(d, New Object() {texto})

    End Sub

    Private Sub SetLabelText(ByVal text As String)
        txtInfo.Text &= text & vbCrLf
    End Sub

    Private Sub BtSalir_HizoClick(d As DataItem) Handles BTSalir.HizoClick
        Select Case d.Nombre
            Case Constantes.Salir
                Close()
        End Select
    End Sub

    ''' <summary>
    ''' All three buttons clear txtInfo first. If a job is already running, the click is dropped
    ''' without any notice. The CAEALotePermitir button starts the CAEAInformarComprobantes job, and
    ''' CAEALoteInformar starts CAEASinComprobantes.
    ''' </summary>
    Private Sub Btwsfe_HizoClick(d As DataItem) Handles btAcciones.HizoClick
        Select Case d.Nombre
            Case Constantes.FWSFE

                txtInfo.Text = vbNullString
                ' Filters are read here on the UI thread, before the worker starts, because the
                ' request job reads them from the field.
                filtros = FP.Filtros()
                If BW1.IsBusy Then
                    Exit Sub
                Else
                    BW1.RunWorkerAsync(Constantes.CAEASolicitar)
                End If
            Case Constantes.CAEALotePermitir
                txtInfo.Text = vbNullString

                If BW1.IsBusy Then
                    Exit Sub
                Else
                    BW1.RunWorkerAsync(Constantes.CAEAInformarComprobantes)
                End If
            Case Constantes.CAEALoteInformar
                txtInfo.Text = vbNullString

                If BW1.IsBusy Then
                    Exit Sub
                Else
                    BW1.RunWorkerAsync(Constantes.CAEASinComprobantes)
                End If

        End Select

    End Sub

    Private Sub FPWSFE_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar

        filtros = cp
        ConsultarCAEA()

    End Sub

    ''' <summary>
    ''' Also called at the end of the request and reporting jobs, so the CAEA grid is reloaded after
    ''' each one.
    ''' </summary>
    Public Sub ConsultarCAEA()
        If BW1.IsBusy Then
            Exit Sub
        Else
            BW1.RunWorkerAsync(Constantes.CAEAConsultar)
        End If
    End Sub


    Private Sub FP_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles FP.NecesitoComboBox
        Select Case d.Nombre
            Case Constantes.CAEAModalidad
                cbo.Items.Clear()
                cbo.Items.Add(Constantes.ElectronicoAComision)
                cbo.Items.Add(Constantes.ConCodigoDeBarras)
        End Select

    End Sub
    Private Sub FP_NecesitoValorPorDefecto(d As DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case Constantes.CAEAModalidad
                d.Valor = Constantes.ElectronicoAComision
        End Select

    End Sub

    ''' <summary>
    ''' Periodo and Orden are read from the row before the voucher query starts, because the worker
    ''' reads them from the fields. For example, a row with Lote 0 and Baja false enables only
    ''' CAEALoteInformar. A row with Lote 5 enables only CAEALotePermitir. If a job is running, the
    ''' buttons still update but the vouchers are not reloaded.
    ''' </summary>
    Private Sub DGCAEA_CambioFilaSeleccionada(r As DataGridViewRow) Handles DGCAEA.CambioFilaSeleccionada
        If r Is Nothing Then Exit Sub

        Periodo = NNInt32(r.Cells(Constantes.CAEAPeriodo).Value)
        Orden = NNInt32(r.Cells(Constantes.CAEAOrden).Value)
        Dim idcaea As Integer = NNInt32(r.Cells(Constantes.CAEALote).Value)

        Dim EsSinMov As Boolean = NNBoolean(r.Cells(Constantes.Baja).Value)

        btAcciones.Items(Constantes.CAEALotePermitir).Control.Enabled = idcaea > 0
        btAcciones.Items(Constantes.CAEALoteInformar).Control.Enabled = idcaea = 0 AndAlso Not EsSinMov

        If BW1.IsBusy Then
            Exit Sub
        Else
            BW1.RunWorkerAsync(Constantes.CAEAComprobantesConsultar)
        End If


    End Sub
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        ' Hands the worker and its event args to Ent, presumably so ARCA calls made through it can
        ' reach them.
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, Constantes.Inicializando)

        Select Case e.Argument.ToString
            Case Constantes.CAEAConsultar
                ' The async service call is blocked on with GetAwaiter.GetResult, since this whole
                ' method already runs on the worker thread.
                CAEAs = ARCA.ObtenerCAEAs(filtros, 0, 100).GetAwaiter.GetResult.ToList
            Case Constantes.CAEAComprobantesConsultar
                Dim pfiltros As New Dictionary(Of String, Object) From {{Constantes.CAEAAño, Periodo}, {Constantes.CAEASemana, Orden}}

                Comprobantes = ARCA.ObtenerComprobantesCAEAs(pfiltros, 0, 100).GetAwaiter.GetResult.ToList

            Case Constantes.CAEASolicitar

                ' The number is the trimmed year-week text followed by the fortnight order,
                ' formatted with DigitosCAEASemana. For example, if that format gave two digits, a
                ' year-week of 202405 and an order of 1 would give 20240501.
                Dim nro As Integer = NNInt32(filtros(Constantes.CAEAAñoSemana).ToString.Trim & NNInt16(filtros(Constantes.CAEAOrdenQuincena)).ToString(Constantes.DigitosCAEASemana))
                ' Modality is 1 when the combo shows ElectronicoAComision, and 2 for any other
                ' value, including ConCodigoDeBarras.
                Dim modali As Short = NNInt16(If(NNString(filtros(Constantes.CAEAModalidad)) = Constantes.ElectronicoAComision, 1, 2))

                result = ARCA.WSFE_ConsultaCAEA(nro, modali)
                ' A request goes out only when the query reply contains the NoExisteCAEA text;
                ' otherwise the query reply itself is what the user is shown.
                If result.Contains(Constantes.NoExisteCAEA) Then
                    'solicita uno
                    result = ARCA.WSFE_SolicitaCAEA(nro, modali)
                End If
            Case Constantes.CAEAInformarComprobantes

                ' The vouchers are fetched again here rather than taken from the grid, so the
                ' report covers the selected period and order as stored when the job runs.
                Dim pfiltros As New Dictionary(Of String, Object) From {{Constantes.CAEAAño, Periodo}, {Constantes.CAEASemana, Orden}}

                Comprobantes = ARCA.ObtenerComprobantesCAEAs(pfiltros, 0, 100).GetAwaiter.GetResult.ToList

                If ARCA.WSFE_FECAEARegInformativo(Comprobantes) Then

                    result = "Ips. informados satisfactoriamente"
                Else
                    result = "Hubo problemas al informar los comprobantes de la quincena."
                End If
            Case Constantes.CAEASinComprobantes
                ' Uses the PtoVta fixed at load, not a point of sale from the selected row.
                If ARCA.WSFE_FECAEASinMovimientoInformarAsync(Periodo, NNInt16(Orden), PtoVta) Then
                    result = "Ips. informados satisfactoriamente"
                Else
                    result = "Hubo problemas al informar los comprobantes de la quincena."
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Selects on CurrentAsyncProcess, the job key the worker was started with, so each branch
    ''' reads only the field its own job filled.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case Constantes.CAEAConsultar
                With DGCAEA
                    .Reset()
                    .list = CAEAs
                    ' The footer shows ObtenidosDe followed by the row count, for example 100 rows
                    ' when the query returns 100.
                    .Pie = Constantes.ObtenidosDe & CAEAs.Count.ToString
                    .SetearGrilla()
                End With
            Case Constantes.CAEAComprobantesConsultar
                With DGCompro
                    .Reset()
                    .list = Comprobantes
                    .Pie = Constantes.ObtenidosDe & Comprobantes.Count.ToString
                    .SetearGrilla()
                End With

            Case Constantes.CAEASolicitar
                ' The user sees the query reply, or the request reply when no CAEA existed, and
                ' then the CAEA grid is reloaded.
                FrmBase.MsgBox(result, MsgBoxStyle.Information, Constantes.Avisos, vbNullString, "", Publicos.Errores.Aceptar, False)

                ConsultarCAEA()
            Case Constantes.CAEAInformarComprobantes, Constantes.CAEASinComprobantes
                ' The fixed success or failure text set by the worker is appended to the heading,
                ' and then the CAEA grid is reloaded.
                FrmBase.MsgBox("Resultado del Informe:" & result, MsgBoxStyle.Information, Constantes.Avisos, vbNullString, "", Publicos.Errores.Aceptar, False)


                ConsultarCAEA()
        End Select

    End Sub
End Class
