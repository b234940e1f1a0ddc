' Hosts a FastReport designer (DC1) for the report layout stored in an export definition, fills it
' with sample data and saves the edited layout back to that definition. On load, system reports
' get no input panel; other exports build their inputs from the rows ConsultarEntradasExportacion
' returns. Either Load or Shown then calls Consultar, which gathers filters into cp and starts BW1
' with "CONSULTAR". RunAsyncProcess fills ds in the background, and EndAsyncProcess then calls
' GenReport, which loads the layout, registers ds and hands the report to DC1. The fields dt, ds,
' rep and orirep carry state between these steps.
Imports Comunes

Public Class FrmDiseñador : Inherits BaseForms.FrmBase
    ''' <summary>
    ''' Export definition whose FASTRE_ layout is loaded and saved; Load reads it, so the caller
    ''' must set it before the form is shown.
    ''' </summary>
    Public Export As EXPORTACIONES
    Public RepSistema As FuncionesComunes.EReportesSistema
    Public Query As String


    Private Sis As SylaVel.Sistema

    ''' <summary>
    ''' Single-table query result; RunAsyncProcess wraps it into ds under the name TABLASIMPLE.
    ''' </summary>
    Private dt As DataTable
    Private ds As DataSet

    Private exportHelper As SylaVel.BEExportaciones

    Private dtEntradasExport As DataTable
    ''' <summary>
    ''' Filters for non-system exports, built by Consultar and read by RunAsyncProcess in the
    ''' background.
    ''' </summary>
    Private cp As Dictionary(Of String, Object)


    ''' <summary>
    ''' Report currently handed to DC1; GenReport replaces it on every query, and ACEPTAR saves its
    ''' resource string.
    ''' </summary>
    Private rep As New FastReport.Report
    ''' <summary>
    ''' Layout string captured right after GenReport, used as the baseline to detect unsaved
    ''' designer edits.
    ''' </summary>
    Private orirep As String

    Private Sub FrmDiseñador_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Sis = New SylaVel.Sistema(Ent)
        dt = New DataTable
        exportHelper = New SylaVel.BEExportaciones(Me.Ent)

        ' Matches the designer's UI style to the global Krypton palette; any palette not listed
        ' falls back to Office2016Colorful.
        Select Case KryptonManager.GlobalPaletteMode
            Case Krypton.Toolkit.PaletteMode.Office2007Black
                DC1.UIStyle = FastReport.Utils.UIStyle.Black
            Case Krypton.Toolkit.PaletteMode.Office2007Blue
                DC1.UIStyle = FastReport.Utils.UIStyle.Blue
            Case Krypton.Toolkit.PaletteMode.Office2007Silver
                DC1.UIStyle = FastReport.Utils.UIStyle.Gray
            Case Krypton.Toolkit.PaletteMode.Office2010Black
                DC1.UIStyle = FastReport.Utils.UIStyle.Office2016Black
            Case Krypton.Toolkit.PaletteMode.Office2010Blue
                DC1.UIStyle = FastReport.Utils.UIStyle.Office2016Colorful
            Case Krypton.Toolkit.PaletteMode.Office2010Silver
                DC1.UIStyle = FastReport.Utils.UIStyle.Purple
            Case Krypton.Toolkit.PaletteMode.Office2013White
                DC1.UIStyle = FastReport.Utils.UIStyle.Office2016White
            Case Krypton.Toolkit.PaletteMode.ProfessionalSystem
                DC1.UIStyle = FastReport.Utils.UIStyle.Standard
            Case Else
                DC1.UIStyle = FastReport.Utils.UIStyle.Office2016Colorful
        End Select

        ' System reports have no user inputs, so the panel is hidden and dtEntradasExport stays
        ' Nothing.
        If Me.Export.SISTEMA_ Then
            With Me.FPEntradas
                .Visible = False
            End With

        Else


            With Me.FPEntradas
                'AGREGAR MANUALMENTE LAS ENTRADAS QUE VAN AL FASTREPORT
                dtEntradasExport = exportHelper.ConsultarEntradasExportacion(Me.Export.NUMERO_)
                ' Items are added in a first pass so the second pass can look them up by name and
                ' attach TABLA_/CAMPO_. ReCrearControles then builds the controls from the
                ' finished items, and only after that are the non-nullable ones marked.
                If dtEntradasExport.Rows.Count > 0 Then
                    .Visible = True
                    .Items.Clear()
                    .Columnas = 4
                    .PH = Ent.PH
                    Dim tc As BaseForms.TiposDeControl
                    For Each r As DataRow In dtEntradasExport.Rows
                        ' The stored integer is converted to the control-type enum.
                        tc = FuncionesComunes.NNInt32(r("TIPODECONTROL_"))
                        .Items.Add(FuncionesComunes.NNString(r("NOMBRE_")), FuncionesComunes.NNString(r("ETIQUETA_")), tc, 0, FuncionesComunes.NNBoolean(r("ACEPTANULOS_")), Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                    Next
                    For Each r As DataRow In dtEntradasExport.Rows
                        If CType(r("TIPODECONTROL_"), BaseForms.TiposDeControl) = BaseForms.TiposDeControl.SelectorDeCampo Then
                            .Items(CStr(r("NOMBRE_"))).Parametros = New Data.PropertyCollection() From {
                                {"TABLA_", CStr(r("TABLA_"))},
                                {"CAMPO_", CStr(r("CAMPO_"))}
                            }
                        End If
                    Next
                    .ReCrearControles()
                    'Marco todas las que no aceptan nulos
                    For Each d As BaseForms.DataItem In .Items
                        If Not d.AceptaNulos Then
                            .MarcarItem(d, True)
                        End If
                    Next


                    ' With inputs present, the first query runs here; Shown covers the other
                    ' cases.
                    Me.Consultar()
                Else
                    .Visible = False
                End If

            End With
        End If


    End Sub

    Private Sub FrmDiseñador_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Runs the first query in the cases Load skipped: system reports, or exports without input
        ' rows. The IsNot Nothing check is needed because dtEntradasExport is never assigned for
        ' system reports.
        If Me.Export.SISTEMA_ Or (Me.dtEntradasExport IsNot Nothing AndAlso Me.dtEntradasExport.Rows.Count = 0) Then
            Me.Consultar()
        End If
    End Sub

    ''' <summary>
    ''' Builds the search helper for SelectorDeCampo inputs from the TABLA_/CAMPO_ parameters
    ''' attached in Load, with CAMPO_ upper-cased. When Parametros is Nothing, bh is left as the
    ''' caller passed it.
    ''' </summary>
    Private Sub FPEntradas_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As IBuscadorHelper) Handles FPEntradas.NecesitoBuscadorHelper
        Dim tabla As String = ""
        Dim campo As String = ""
        If Not IsNothing(d.Parametros) Then
            If Not d.Parametros.Item("TABLA_") Is Nothing Then
                tabla = d.Parametros.Item("TABLA_").ToString
            End If
            If Not String.IsNullOrEmpty(FuncionesComunes.NNString(d.Parametros("CAMPO_"))) Then
                campo = FuncionesComunes.NNString(d.Parametros("CAMPO_")).ToUpper
            End If
            bh = Me.Sis.GetBuscadorHelperXTabla(tabla, campo, Nothing, "", 500, "", "")
        End If

    End Sub

    Private Sub FPEntradas_Consultar(cp As Dictionary(Of String, Object)) Handles FPEntradas.Consultar
        ' A designer report that differs from orirep means the user edited the layout. Requerying
        ' reloads the layout from Export.FASTRE_ and drops those edits, so the user is asked
        ' first.
        If Not DC1.Report Is Nothing AndAlso orirep <> "" AndAlso orirep <> DC1.Report.ReportResourceString Then
            If MsgBox("¿Quiere borrar el diseño actual y actualizar los datos?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Advertencia") = MsgBoxResult.Yes Then
                Me.Consultar()
            End If
        Else
            Me.Consultar()
        End If
    End Sub

    ''' <summary>
    ''' Only non-nullable inputs get a default: the VALORDEFECTO_ of the entry row with the same
    ''' name. If several rows match, the last one wins.
    ''' </summary>
    Private Sub FPEntradas_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles FPEntradas.NecesitoValorPorDefecto
        If Not d.AceptaNulos Then
            For Each r As DataRow In dtEntradasExport.Rows
                If d.Nombre = FuncionesComunes.NNString(r("NOMBRE_")) Then
                    d.Valor = r("VALORDEFECTO_")
                End If
            Next
        End If
    End Sub

    Private Sub BT_HizoClick(d As BaseForms.DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case "ACEPTAR"

                ' Saves rep's current resource string as the export's layout, persists it with
                ' Modificar and closes the form. CANCELAR does nothing here.
                Me.Export.FASTRE_ = rep.ReportResourceString
                Me.Export.Modificar()
                Me.Dispose()
            Case "CANCELAR"
        End Select
    End Sub


    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Asignamos el Worker proporcionado.
        Ent.Worker = Worker
        Ent.WEvent = e

        ' The argument is the string passed to BW1.RunWorkerAsync by Consultar.
        Select Case e.Argument.ToString
            Case "CONSULTAR"
                If Me.Export.SISTEMA_ Then
                    ' This local cp hides the field cp, so system reports ignore the panel filters
                    ' and always query with ANULADO_ True.
                    Dim cp As New Dictionary(Of String, Object) From {{"ANULADO_", True}}

                    Select Case Me.Export.TIPREP_

                        Case FuncionesComunes.EReportesSistema.ASIENTOS
                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.dt = be.ConsultarAsientos(cp, False, False, "", False)

                        Case FuncionesComunes.EReportesSistema.PERCEPCIONES_IVA
                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.dt = be.ConsultarPercepciones(cp, 0)

                        Case FuncionesComunes.EReportesSistema.RETENCIONES_IVA
                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.dt = be.ConsultarRetenciones(cp)

                        Case FuncionesComunes.EReportesSistema.LIBRO_DIARIO_CONTABLE
                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.dt = be.ConsultarLibroDiario(cp)

                        Case FuncionesComunes.EReportesSistema.BALANCE_CONTABLE
                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.dt = be.ConsultarBalance(cp)

                        Case FuncionesComunes.EReportesSistema.CUENTAS_CORRIENTES
                            Dim be As New BE_Cuentas.BECuentas(Me.Ent)
                            Me.dt = be.ConsultarCuentasCorrientes(cp, True, False, 0, "", 0, False)
                        Case FuncionesComunes.EReportesSistema.IVA
                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.ds = be.ConsultarResumenIVA(cp, True)
                        Case FuncionesComunes.EReportesSistema.REMITO_ORDEN_TRASPASO
                            Dim be As New BE_Tesoreria.BETesoreria(Me.Ent)
                            Me.ds = be.ConsultarDatosReporteTraspaso(0, 0, True)

                        Case FuncionesComunes.EReportesSistema.BALANCE_CUENTAS


                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.dt = be.ConsultarBalance(cp)

                        Case FuncionesComunes.EReportesSistema.PLANILLA_IVA

                            ' Adds a three-month window ending today; for example, a query run on
                            ' the 15th covers from the 15th three months earlier up to today.
                            cp.Add("DESDE_", Date.Today.AddMonths(-3))
                            cp.Add("HASTA_", Date.Today)

                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.dt = be.ConsultarIVA(cp, 1)

                        Case FuncionesComunes.EReportesSistema.MAYOR_CONTABLE
                            cp.Add("DESDE_", Date.Today.AddMonths(-3))
                            cp.Add("HASTA_", Date.Today)

                            Dim be As New BE_Contabilidad.BEContabilidad(Me.Ent)
                            Me.dt = be.ConsultarMayoresContables(cp, False, "")

                        Case FuncionesComunes.EReportesSistema.LIBRO_BANCO
                            cp.Add("DESDE_", Date.Today.AddMonths(-3))
                            cp.Add("HASTA_", Date.Today)

                            Dim be As New BE_Tesoreria.BETesoreria(Me.Ent)
                            Me.dt = be.ConsultarLibroBanco(cp, 0, 0, False, True)

                        Case FuncionesComunes.EReportesSistema.CTA_CTE_DEUDOR_MOVIMIENTOS
                            Me.dt = MovimientosParaDisenar(True, False)

                        Case FuncionesComunes.EReportesSistema.CTA_CTE_ACREEDOR_MOVIMIENTOS
                            Me.dt = MovimientosParaDisenar(False, False)

                        Case FuncionesComunes.EReportesSistema.CTA_CTE_DEUDOR_MOVIMIENTOS_CON_FORMAS_PAGO
                            Me.dt = MovimientosParaDisenar(True, True)

                        Case FuncionesComunes.EReportesSistema.CTA_CTE_ACREEDOR_MOVIMIENTOS_CON_FORMAS_PAGO
                            Me.dt = MovimientosParaDisenar(False, True)

                        Case FuncionesComunes.EReportesSistema.GRILLA_DE_COMPROBANTES

                            Me.dt = ComprobantesParaDisenar()

                        Case FuncionesComunes.EReportesSistema.GRILLA_DE_FACTURAS_PROVEEDOR

                            Me.dt = ComprobantesParaDisenar(3)
                    End Select

                    ' IVA and REMITO_ORDEN_TRASPASO return a whole DataSet. The other cases return
                    ' a table, which is wrapped into a new DataSet only when ds is missing or
                    ' empty.
                    If Me.ds Is Nothing OrElse Me.ds.Tables.Count = 0 Then
                        Me.ds = New DataSet
                        If dt Is Nothing Then
                            ' Guarantees at least an empty table, so GenReport always has a
                            ' TABLASIMPLE data source.
                            dt = New DataTable

                        End If
                        dt.TableName = "TABLASIMPLE"
                        Me.ds.Tables.Add(dt)
                    End If

                Else
                    ' Uses the field cp prepared by Consultar on the UI thread.
                    Me.ds = Me.exportHelper.ConsultarDatos(Me.Export.NUMERO_, cp)

                End If



        End Select



    End Sub

    ''' <summary>
    ''' Builds sample account movements for the debtor or creditor designs, optionally with payment
    ''' forms, and trims the result for the designer.
    ''' </summary>
    Private Function MovimientosParaDisenar(esDeudor As Boolean, conFormasDePago As Boolean) As DataTable
        Dim cpCtas As New Dictionary(Of String, Object) From {
            {"TIPOCTATES_", 1},
            {"CONFORMASDEPAGO_", conFormasDePago}
        }
        Dim desde As Integer = 0
        ' The first row of DESDEHASTAPAGINACION_ supplies desde and a DESDE_ filter three months
        ' before its HASTA_. With no rows, desde stays 0 and no DESDE_ key is added.
        Dim dtDES As DataTable = Ent.Query("SELECT DESDE_, HASTA_ FROM DESDEHASTAPAGINACION_")
        If dtDES IsNot Nothing AndAlso dtDES.Rows.Count > 0 Then
            desde = FuncionesComunes.NNInt32(dtDES.Rows(0).Item("DESDE_"))
            cpCtas.Add("DESDE_", FuncionesComunes.NNDateTime(dtDES.Rows(0).Item("HASTA_")).AddMonths(-3))

        End If

        Dim dt As DataTable = New BE_Cuentas.BECuentas(Ent).ConsultarMovCtas(cpCtas, desde, esDeudor, 0, False)

        ' Removes rows from the end down to index 100, keeping at most 100; for example, 250 rows
        ' lose indices 249 through 100. With 100 rows or fewer the loop does not run.
        For i As Integer = dt.Rows.Count - 1 To 100 Step -1
            dt.Rows.RemoveAt(i)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Builds sample vouchers from a fixed filter set. TIPOCOM_ is added only for a nonzero type,
    ''' and the supplier-invoice grid passes 3.
    ''' </summary>
    Private Function ComprobantesParaDisenar(Optional tipoCom As Integer = 0) As DataTable
        Dim cpCom As New Dictionary(Of String, Object) From {
            {"ESVISIBLE_", Ent.Usuario.ESROOT_},
            {"SIAPLICADO_", 0},
            {"ANULADOS_", False},
            {"MARCADOS_", False},
            {"NOFACTURAS_", False},
            {"MUESTRASPING_", False},
            {"DESDE_", 0},
            {"IDAPLICACION_", 0},
            {"HASTA_", 0},
            {"AUTOINC_", False},
            {"CONCBTE_", False},
            {"CONITEMS_", False},
            {"CANTREGISTROS_", 0},
            {"EMPRESA_", 0},
            {"FECHAS_", ""}
        }

        If tipoCom <> 0 Then
            cpCom.Add("TIPOCOM_", tipoCom)
        End If


        Dim be As New BE_Comprobantes.BEComprobantes(Me.Ent)
        Return be.ConsultarComprobantesPaginados(cpCom, 0, False, 1, 100, 0L)
    End Function


    ''' <summary>
    ''' Runs after the background work. GenReport is called for CONSULTAR whether or not the work
    ''' was cancelled.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case "CONSULTAR"
                Me.GenReport()
        End Select
    End Sub


    ''' <summary>
    ''' Starts from the panel's filters and adds each nullable input the user left unmarked, with
    ''' its VALORDEFECTO_ under its name. Dictionary.Add rejects a duplicate key, so Filtros must
    ''' not already hold those names.
    ''' </summary>
    Public Sub Consultar()

        Me.cp = Me.FPEntradas.Filtros
        For Each d As BaseForms.DataItem In Me.FPEntradas.Items
            If d.AceptaNulos AndAlso Not d.Marcado Then
                For Each r As DataRow In Me.dtEntradasExport.Rows
                    If r("NOMBRE_").Equals(d.Nombre) Then
                        Me.cp.Add(FuncionesComunes.NNString(r("NOMBRE_")), r("VALORDEFECTO_"))
                    End If
                Next
            End If
        Next
        ' The query runs on BW1; the report is rebuilt in EndAsyncProcess when it finishes.
        Me.BW1.RunWorkerAsync("CONSULTAR")

    End Sub


    ''' <summary>
    ''' With On Error Resume Next, a step that fails is skipped and the remaining steps still run.
    ''' </summary>
    Private Sub GenReport()
        On Error Resume Next
        ' Detaches and disables the designer while the new report is assembled.
        DC1.Report = Nothing
        DC1.Enabled = False
        rep = New FastReport.Report
        ' The layout always comes from the saved Export.FASTRE_, not from the designer's current
        ' edits.
        rep.LoadFromString(BaseForms.FastReportes.AsegurarOrigenDt(Me.Export.FASTRE_))
        Dim ordenadas As Boolean = False
        ' Tables whose layout source is a ViewDataSource are registered through their DefaultView.
        ' If none is, the whole DataSet is registered once instead.
        For Each dt As DataTable In Me.ds.Tables
            If TypeOf rep.GetDataSource(dt.TableName) Is FastReport.Data.ViewDataSource Then
                ordenadas = True
                rep.RegisterData(dt.DefaultView, dt.TableName)
            End If
        Next


        If Not ordenadas Then
            rep.RegisterData(ds)
        End If


        ' Enables each layout source that matches a returned table, so its fields are available in
        ' the designer.
        For Each d As DataTable In Me.ds.Tables
            Dim dsource As FastReport.Data.DataSourceBase = rep.GetDataSource(d.TableName)
            If dsource IsNot Nothing Then
                dsource.Enabled = True
            End If
        Next


        ' The classic-view hookup is applied only when views were registered above.
        If ordenadas Then
            BaseForms.FastReportes.EngancharVistaClasica(rep)
        End If

        DC1.Report = rep
        DC1.Enabled = True
        DC1.RefreshLayout()
        ' Records the freshly loaded layout as the baseline compared in FPEntradas_Consultar.
        Me.orirep = DC1.Report.ReportResourceString

    End Sub

End Class
