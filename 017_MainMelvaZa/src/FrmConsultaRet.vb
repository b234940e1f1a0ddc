' Builds a query screen for tax retention movements. Filters are picked in FP, the query runs on a
' background worker, and the rows are shown in DG either as a styled report or as a plain grid.
' The totals of the BIMP and BIMR columns go into DP. Load creates the helpers and controls.
' Consultar, called through FP_Consultar, copies the filters into diccionarioFP and starts BW1
' with NCon. RunAsyncProcess fills dtRetenciones and EndAsyncProcess binds it. The print, export
' and view buttons check dtRetenciones before they act.
Imports Comunes.clasesGenericas
Imports BaseForms
Imports BE_Contabilidad.BEContabli
Imports SylaVel

Public Class FrmConsultaRet
    Inherits BaseForms.FrmBaseConsultas

    Public TipoRetencion As String
    Public Cod_Ret As Integer
    Public Expor_Iva As Boolean
    Public NumExp As Integer

    Private Cuenta As SylaVel.CUENTAS
    Private TipCom As SylaVel.TIPOCOM
    Private Compro As SylaVel.COMPROBANTES
    Private Sis As SylaVel.Sistema
    Private ContabilidadHelper As BE_Contabilidad.BEContabilidad

    ''' <summary>
    ''' Holds the last query result. RunAsyncProcess fills it, EndAsyncProcess binds it, and the
    ''' button handlers read it. It stays Nothing until the first query ends.
    ''' </summary>
    Private dtRetenciones As DataTable

    ''' <summary>
    ''' Filter values copied from FP in Consultar, so the background worker reads this dictionary
    ''' and not the panel's controls.
    ''' </summary>
    Private diccionarioFP As Dictionary(Of String, Object)

    ' Variables para cálculos totales
    Private totalBruto As Double
    Private totalRete As Double

    ''' <summary>
    ''' The helpers must exist before ConfigurarControles, because the panels it rebuilds call back
    ''' into FP_NecesitoComboBox and FP_NecesitoBuscadorHelper, which use ContabilidadHelper and
    ''' Sis.
    ''' </summary>
    Private Sub FrmConsultaRet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Sis = New Sistema(Ent)
        ContabilidadHelper = New BE_Contabilidad.BEContabilidad(Ent)
        Cuenta = New SylaVel.CUENTAS(Ent)
        TipCom = New SylaVel.TIPOCOM(Ent)
        Compro = New SylaVel.COMPROBANTES(Ent)

        ConfigurarControles()
    End Sub

    Protected Friend Overrides Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object))
        Consultar()
    End Sub

    ''' <summary>
    ''' Only the NCta filter gets a search helper. For any other item, bh is left as the caller
    ''' passed it.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoBuscadorHelper(ByVal d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper)
        Try
            Select Case d.Nombre
                Case NCta
                    bh = Sis.GetBusHelperCuentas(0)
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NUACO, NUACO, Nothing)
        End Try
    End Sub

    Protected Friend Overrides Sub FP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
        Try
            Select Case d.Nombre
                Case N_Tipos
                    ' The New DataTable is replaced at once by the helper's result. The combo
                    ' shows TITULO_ and filters by CODIGO_.
                    Dim dtTiposDeRetenciones As New DataTable
                    dtTiposDeRetenciones = ContabilidadHelper.ConsultarTiposRetencion

                    cbo.DataSource = dtTiposDeRetenciones
                    cbo.DisplayMember = BE_Contabilidad.BETiposDeRetenciones.TITULO_
                    cbo.ValueMember = BE_Contabilidad.BETiposDeRetenciones.CODIGO_

                Case NCom
                    Dim dtTiposComprobantes As New DataTable
                    dtTiposComprobantes = ContabilidadHelper.ConsultarTiposComprobante

                    cbo.DataSource = dtTiposComprobantes
                    cbo.DisplayMember = BE_Ventas.BETiposComprobante.CodSist
                    cbo.ValueMember = BE_Ventas.BETiposComprobante.CODIGO_
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, NUACO, NUACO, Nothing)
        End Try

    End Sub

    Protected Friend Overrides Sub BTOpciones_HizoClick(ByVal d As DataItem)
        Select Case d.Nombre
            Case NImp
                ' Printing needs at least one result row. Otherwise a message is shown and nothing
                ' is printed.
                If dtRetenciones Is Nothing OrElse dtRetenciones.Rows.Count = 0 Then
                    FrmBase.MsgBox(Mensaje52, MsgBoxStyle.Information, NameApp, NameModulo, NUACO, 0)
                Else
                    Imprimir()
                End If
            Case NVer
                Me.Cursor = Cursors.WaitCursor
                Try
                    If Not dtRetenciones Is Nothing Then
                        ' Needs at least one result row and exactly one selected grid row.
                        ' Otherwise Mensaje44 is shown.
                        If dtRetenciones.Rows.Count > 0 And DG.Seleccionados.Count = 1 Then
                            Dim intTipoComprobante As Short
                            Dim comprobante As String
                            Dim intNumeroComprobante As Integer
                            ' The selected grid row index is used as a position in the table's
                            ' DefaultView, so this relies on the grid showing rows in that view's
                            ' order.
                            Dim drv As DataRowView = Me.dtRetenciones.DefaultView.Item(DG.Seleccionados.Item(0).Index)

                            If Not drv Is Nothing Then
                                Dim myIntegracion As New BE_Comprobantes.BEComproCon(Ent)
                                myIntegracion.Codigo = NNString(drv.Item(NCom))

                                ' Rows whose NCom value equals NUACO have no voucher code to open.
                                ' Exit Try still reaches the cursor reset after End Try.
                                If myIntegracion.Codigo = NUACO Then
                                    FrmBase.MsgBox(mensajeContaIntegrar, MsgBoxStyle.Critical, NameApp, NameModulo, NUACO, 0)
                                    Exit Try
                                End If

                                ' Access is refused only when the user has neither the general
                                ' NPermisoComprobantes permission nor the code-specific "AbrirCB:"
                                ' permission.
                                If Not Me.Ent.UH.TienePermiso(NPermisoComprobantes) And Not Me.Ent.UH.TienePermiso("AbrirCB:" & myIntegracion.Codigo) Then
                                    FrmBase.SinPermiso(mensajeSinPermiso & Ent.UH.LastUCPermisos & msgNoPuede)
                                    Exit Try
                                End If

                                ' NTCo packs two parts: its first character is the voucher letter
                                ' and characters 3 to 6 are the type number. For example, a value
                                ' "X-0012" gives letter "X" and type 12.
                                intTipoComprobante = NNInt16(Mid(NNString(drv.Item(NTCo)), 3, 4))
                                comprobante = Mid(NNString(drv.Item(NTCo)), 1, 1)
                                intNumeroComprobante = NNInt32(drv.Item(NLib))

                                myIntegracion.SetTalonario(comprobante, intTipoComprobante)

                                ' A report opens only for printable, non-fiscal vouchers that have
                                ' a report definition. Each missing condition shows its own
                                ' message.
                                If myIntegracion.SeImprime And myIntegracion.EsFiscal = False Then
                                    If Not myIntegracion.Reporte = NUACO Then

                                        Dim rep As New BaseForms.IntelliReport()
                                        ' For accounting vouchers, the voucher is loaded by its
                                        ' number. Its stored number becomes the report file name,
                                        ' and its Numero is copied before the titles below use
                                        ' NroComMostrar.
                                        If myIntegracion.EsContable Then
                                            Dim comproContable As New BE_Comprobantes.BEComproCon(Ent)
                                            comproContable.SetearDatos(intNumeroComprobante, NUACO)
                                            rep.Archivo = comproContable.NroComGraba
                                            rep.Destinatarios = comproContable.Tit.MAIL_
                                            myIntegracion.Numero = comproContable.Numero
                                        End If
                                        rep.Titulo = myIntegracion.DescriCorta & SP & myIntegracion.NroComMostrar
                                        rep.Asunto = myIntegracion.DescriCorta & SP & myIntegracion.NroComMostrar
                                        rep.Body = MensajeReportePara & myIntegracion.DescriCorta & SP & myIntegracion.NroComMostrar
                                        rep.PH = Ent.PH
                                        ' The report data is fetched by voucher number, using the
                                        ' style, table and type from the talonario set above.
                                        rep.Ds = Sis.GetReportData(intNumeroComprobante, myIntegracion.Estilo, myIntegracion.Com.TABLA_, myIntegracion.Tipo, NUACO)

                                        rep.Rep.LoadFromString(myIntegracion.Reporte)

                                        rep.Preview()
                                        rep = Nothing
                                    Else
                                        FrmBase.MsgBox(mensajeReporteAdmin, MsgBoxStyle.Information, NameApp, NameModulo, NUACO, 0)
                                    End If
                                Else
                                    FrmBase.MsgBox(mensajeContaImprime, MsgBoxStyle.Information, NameApp, NameModulo, NUACO, 0)
                                End If
                            End If
                        Else
                            FrmBase.MsgBox(Mensaje44, MsgBoxStyle.Information, NameApp, NameModulo, NUACO, 0)
                        End If
                    End If

                Catch ex As Exception
                    Excepciones.ProcesarExcepciones(ex, NUACO, NUACO, Nothing)
                End Try
                Me.Cursor = Cursors.Default

            ' Export needs result rows too. It opens the export form for NumExp, which the caller
            ' is expected to set.
            Case NExp
                If dtRetenciones Is Nothing OrElse dtRetenciones.Rows.Count = 0 Then
                    FrmBase.MsgBox(Mensaje40, MsgBoxStyle.Information, NameApp, NameModulo, NUACO, 0)
                Else
                    Dim Frm As New FrmExportaciones
                    Frm.NroExportacion = NumExp
                    Frm.Show()
                End If
        End Select
    End Sub

    Protected Friend Overrides Sub BTGeneral_HizoClick(ByVal d As DataItem)
        Select Case d.Nombre
            Case NCie
                Me.Close()

        End Select
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Ent gets the worker and its event args so helper calls can report
    ''' progress. Only NCon loads data.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "Obteniendo Movimientos de Retenciones...")
        Select Case e.Argument.ToString
            Case NCon
                dtRetenciones = ContabilidadHelper.ConsultarRetenciones(Me.diccionarioFP)

            Case NExp

        End Select
    End Sub

    ''' <summary>
    ''' Only the NCon process updates the screen. Cancelado is not checked, so the grid is bound
    ''' with whatever RunAsyncProcess left.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case NCon
                With DG
                    .PH = Ent.PH
                    .DSource = dtRetenciones
                    ' With Vista Previa on, the grid renders through the Libro Diario system
                    ' report. Otherwise, fixed columns are defined with widths and four decimals
                    ' for the amounts.
                    If FP.Items(NAVP).ValBoolean Then
                        .ModoPresentacion = True
                        .StringXML = Sis.GetReporteSistema(Comunes.FuncionesComunes.EReportesSistema.Formato_de_Libros_Diario)
                        .FiltrosAplicados = FP.FiltrosAplicados
                        .LogoReporte = FuncionesFront.ByteToImage(Ent.Logo)

                        ' Totals are reset before summing so a new query does not add to the old
                        ' one. For example, rows with BIMP 100.25 and 50.10 give totalBruto
                        ' 150.35.
                        Me.totalBruto = 0
                        Me.totalRete = 0
                        If dtRetenciones.Rows.Count <> 0 Then
                            For Each r As DataRow In dtRetenciones.Rows
                                Me.totalBruto += CDbl(NNDecimal(r.Item(BIMP)))
                                Me.totalRete += CDbl(NNDecimal(r.Item(BIMR)))
                            Next

                        End If

                    Else
                        .ModoPresentacion = False
                        .Items.Clear()

                        .Items.Add(NCUI, T25279, 10)
                        .Items.Add(NDES, T80304, 10)
                        .Items.Add(NNCI, T25280, 20)
                        .Items.Add(NTRE, T25281, 20)
                        .Items.Add(NPOR, T53315, 15, 4)
                        .Items.Add(NNRO, T25282, 10)
                        .Items.Add(BIMR, T25286, 15, 4)

                        .Tipo = BaseForms.TiposDeGrillas.Grilla_de_datos_de_SQL
                        ' In grid mode, the totals are also the sums of BIMP and BIMR.
                        Me.totalBruto = 0
                        Me.totalRete = 0
                        If dtRetenciones.Rows.Count <> 0 Then
                            For Each r As DataRow In dtRetenciones.Rows
                                Me.totalBruto += CDbl(NNDecimal(r.Item(BIMP)))
                                Me.totalRete += CDbl(NNDecimal(r.Item(BIMR)))
                            Next

                        End If
                    End If
                    ' The footer shows the row count. This and the summing above expect
                    ' dtRetenciones to be set by RunAsyncProcess.
                    .Pie = T10809 & CStr(dtRetenciones.Rows.Count)
                    .SetearGrilla()
                End With

                ' Totals are rounded to two decimals, then formatted as currency with the current
                ' culture.
                DP.items(NTOR).Valor = FormatCurrency(Math.Round(Me.totalBruto, 2))
                DP.items(NTOR2).Valor = FormatCurrency(Math.Round(Me.totalRete, 2))

        End Select
        ' Restores the wait cursor that Consultar set.
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ConfigurarControles()

        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()

            .Items.Add(NImp, T12189, BaseForms.TiposDeControl.BotonConImagen, 0, True)
            ' Only the export button is assigned a group (NUTR).
            .Items.Add(NExp, T80406, BaseForms.TiposDeControl.BotonConImagen, 0, True).Grupo = NUTR
            .Items.Add(NVer, T25354, BaseForms.TiposDeControl.BotonConImagen, 0, True)

            .ReCrearControles()
        End With

        With BTGeneral
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(NCie, T80208, BaseForms.TiposDeControl.BotonConImagen)
            .ReCrearControles()
        End With

        With FP
            .Columnas = 3
            .PH = Ent.PH
            .Height = 100
            'Aquí se configuran todos los controles para la Consulta; ver documentación de UserControl FilterPanel
            .Items.Add(N_Tipos, "Tipos de Retencion", BaseForms.TiposDeControl.ComboBox, , , , GetType(Integer), , , , , , NUACO, True, NUACO)
            .Items.Add(NCta, T3639, BaseForms.TiposDeControl.BuscadorDescripcion, , True, , GetType(Integer), , , , , , NUACO, True, NUACO)
            .Items.Add(NDE, "Desde Fecha", BaseForms.TiposDeControl.Fecha, , , , GetType(Integer), , , , , , NUACO, True, NUACO)

            .Items.Add(NCom, TA11469, BaseForms.TiposDeControl.ComboBox, , True, , GetType(Integer), , , , , , NUACO, True, NUACO)

            ' AceptaNulos False keeps Vista Previa always true or false, so ValBoolean in
            ' EndAsyncProcess and Imprimir always gets a value.
            .Items.Add(NAVP, "Vista Previa", BaseForms.TiposDeControl.Boton_SiNo, , True, , GetType(Boolean), , , , , , NUACO, True, NUACO).AceptaNulos = False
            .Items.Add("HT", T53438, BaseForms.TiposDeControl.Fecha, , , , GetType(Integer), , , , , , NUACO, True, NUACO)
            .ReCrearControles()
        End With

        With DP
            .PH = Ent.PH
            .columnas = 4
            .Height = 75
            ' Both total items use the currency format. EndAsyncProcess writes their values after
            ' each query.
            .items.Add(NTOR, "Total Base Imponible", BaseForms.TiposDeControl.GrupoDeItems, , True, , GetType(Integer), , , True, , , NUACO, True, NUACO).Formato = FormatoMoneda
            .items.Add(NTOR2, T12030, BaseForms.TiposDeControl.GrupoDeItems, , True, , GetType(Integer), , , True, , , NUACO, True, NUACO).Formato = FormatoMoneda
            .ReCrearControles()
        End With

    End Sub

    ''' <summary>
    ''' Clears the grid and takes a fresh filter copy before starting the worker. If BW1 is still
    ''' busy, no new query starts.
    ''' </summary>
    Public Sub Consultar()
        Cursor.Current = Cursors.WaitCursor

        DG.Reset()
        diccionarioFP = FP.Filtros

        If Not BW1.IsBusy Then BW1.RunWorkerAsync(NCon)
    End Sub

    Private Sub Imprimir()

        ' Vista Previa decides the print path. The grid's own report is printed, or else a
        ' landscape FastReportes list is built from the grid's data.
        If FP.Items(NAVP).ValBoolean Then
            DG.Report.Print()
        Else

            With FastReportes1
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add(NNCI, T16396, 8)
                .Items.Add(NCUI, T25279, 5, FormatoCuit)
                .Items.Add(NTRE, T25281, 17)
                .Items.Add(NNCO, NNCO, 7)
                .Items.Add(NTCo, T16953, 8)
                .Items.Add(NComprobante, TComprobante, 20)
                .Items.Add(NNroLibro, T1854, 5)
                .Items.Add(ETR, T8568, 5, 4)
                .Items.Add(EPO, T25277, 5, 4)
                .Items.Add(ITR, T8570, 5, 4)
                .Items.Add(NPOR, TPorcentaje, 5, 4)
                .Items.Add(NNRO, TNumero, 5)
                .Items.Add(BIMR, T25286, 5, 4)

                ' The report reads the grid's table view, so it follows the rows the grid
                ' currently holds.
                .dv = DG.GetDataTable.DefaultView

                .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                ' The title adds the selected retention type's display text from the filter combo.
                .Titulo = T25283 & FP.Items(N_Tipos).Control.Text

                .Filtros = FP.FiltrosAplicados
                .Fecha = Mensaje104 & System.DateTime.Now.ToShortDateString
                ' The total line counts rows in dtRetenciones, not in the view passed to the
                ' report.
                .Total = MensajeTotalRegistros & CStr(dtRetenciones.Rows.Count)
                .PieDePagina = Ent.Empresa.NOMBRE_ & Mensaje46 & Ent.Usuario.NOMBRE_

                .Apaisada = True
                .FontSize = 6.0!

                .PreView()
            End With

        End If
    End Sub

End Class
