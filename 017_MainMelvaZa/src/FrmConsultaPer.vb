' Shows perception records for the voucher type held in Tipo, filtered from a panel and shown in a
' report grid. Load settles Tipo, builds the entity objects and then the controls, whose labels
' and hidden fields depend on Tipo. A query copies the panel filters into diccionarioFP on the UI
' thread and starts BW1 with EA_Consultar. RunAsyncProcess then fills dtPercepciones in the
' background, and EndAsyncProcess binds the result to DG once the worker finishes. Both export
' buttons need a loaded, non-empty result.
Imports Comunes
Imports Comunes.FuncionesComunes
Imports SylaVel
Imports BE_Contabilidad
Imports BaseForms

''' <summary>
''' Consulta de percepciones.
''' </summary>
Public Class FrmConsultaPer
    Public ExpNroIIBB As Boolean
    ''' <summary>
    ''' Voucher type set by the caller before the form loads. Zero becomes 2 at load. A value of 1
    ''' labels the account filter "Cliente" and hides CLAVE_TIP_RET. The value is also passed to the
    ''' query and to the lookup filters.
    ''' </summary>
    Public Tipo As Int16
    ''' <summary>
    ''' Passed unchanged to FrmExportaciones as NroExportacion when the Exportaciones button opens
    ''' that form.
    ''' </summary>
    Public NumExp As Integer

    Private Cta As CUENTAS
    Private Com As COMPROBANTES
    Private CtaCon As PLANCUENTAS
    Private TipCom As TIPOCOM

    Private ReadOnly dtRet As DataTable
    Private ReadOnly dtTip As DataTable
    Private ReadOnly dtCom As DataTable

    Private Sis As Sistema
    Private ContabilidadHelper As BEContabilidad
    ''' <summary>
    ''' Written by the worker thread and read after it completes. The export buttons also read it,
    ''' and treat Nothing the same as zero rows.
    ''' </summary>
    Private dtPercepciones As DataTable
    ''' <summary>
    ''' Copy of FP.Filtros taken in Consultar, so the worker reads this dictionary instead of the UI
    ''' panel.
    ''' </summary>
    Private diccionarioFP As Dictionary(Of String, Object)

    Private Sub FrmConsultaPer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Sis = New Sistema(Ent)
        ContabilidadHelper = New BEContabilidad(Ent)
        ' An unset type (0) falls back to 2, before anything else reads Tipo.
        If Tipo = 0 Then Tipo = 2
        TipCom = New TIPOCOM(Ent)
        TipCom.NUMERO_ = NNInt16(Tipo)
        TipCom.Validar()
        ' The window caption is built from the NOMBRE_ of the TIPOCOM entry that matches Tipo.
        Me.Text = "Consulta de percepciones de " & TipCom.NOMBRE_
        Cta = New CUENTAS(Ent)
        Com = New COMPROBANTES(Ent)
        CtaCon = New PLANCUENTAS(Ent)
        ' Runs last, after Tipo is final, because the filter panel's labels and hidden field are
        ' chosen from it.
        ConfigurarControles()
    End Sub

    ''' <summary>
    ''' Returns the lookup source for each search field in the filter panel. For example, with Tipo
    ''' = 2, CLAVE_CTA is looked up with EXCLUIR_GENERAL = 0, while any other Tipo passes 1. Fields
    ''' not listed leave bh untouched. Errors go to ProcesarExcepciones, so bh is left unchanged
    ''' then as well.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper)
        Dim cp As New Dictionary(Of String, Object)
        Try
            Select Case d.Nombre
                Case "CLAVE_IMPUESTO"
                    cp.Add("CODIGO_IMPUESTO_RET", 1)
                    cp.Add("CLAVE_TIPO_COMP", Tipo)
                    bh = Sis.GetBuscadorHelperXTabla("IMPUESTO_COMP", "NUMERO_", cp, "", 500, "", "")
                Case "CLAVE_TIP_RET"
                    cp.Add("CODIGO_IMPUESTO_RET", 1)
                    bh = Sis.GetBuscadorHelperXTabla("IMPUESTO_RET", "NUMERO_", cp, "", 500, "", "")
                Case "CLAVE_CTA"
                    If Tipo = 2 Then
                        cp.Add("EXCLUIR_GENERAL", 0)
                    Else
                        cp.Add("EXCLUIR_GENERAL", 1)
                    End If
                    bh = Sis.GetBusHelperCuentas(0, cp, False, False)
                Case "CLAVE_TIPO_PR"
                    ' The text filter is built from the type, for example "TIPO_MOV_BANCO=2" when
                    ' Tipo is 2.
                    bh = Sis.GetBuscadorHelperXTabla("TIPOPAGOREC", "NUMERO_", Nothing, "TIPO_MOV_BANCO=" & Tipo.ToString, 500, "", "")
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub FP_Consultar(cp As Dictionary(Of String, Object))
        Consultar()
    End Sub

    Protected Friend Overrides Sub BTOpciones_HizoClick(d As DataItem)
        Select Case d.Nombre
            Case "BTEXCEL"
                ' If BW1 is already running, the click is ignored with no message. The actual
                ' printing happens in EndAsyncProcess once the worker finishes this request.
                If dtPercepciones IsNot Nothing AndAlso dtPercepciones.Rows.Count > 0 Then
                    If Not BW1.IsBusy Then
                        Cursor.Current = Cursors.WaitCursor
                        BW1.RunWorkerAsync(EA_ExcelPercepciones)
                    End If
                Else
                    FrmBase.MsgBox(MSG000_NoHayInformacionAexportar, MsgBoxStyle.Information, Sistema.EMensajes.NombreAplicacion.GetDescripcion, TMEC.GetDescripcion, "")
                End If
            Case "BTEXPORT"
                If dtPercepciones IsNot Nothing AndAlso dtPercepciones.Rows.Count > 0 Then
                    Dim f As New FrmExportaciones
                    f.NroExportacion = NumExp
                    f.Show()
                Else
                    FrmBase.MsgBox(MSG000_NoHayInformacionAexportar, MsgBoxStyle.Information, Sistema.EMensajes.NombreAplicacion.GetDescripcion, TMEC.GetDescripcion, "")
                End If
        End Select
    End Sub

    Protected Friend Overrides Sub BTGeneral_HizoClick(d As DataItem)
        Select Case d.Nombre
            Case "BTCerrar"
                Close()
        End Select
    End Sub

    ''' <summary>
    ''' Runs on BW1's worker thread. Ent is given the worker and its event args before the work
    ''' starts, and progress 0 is reported first with the processing message.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, AM003_ProcesandoDatos.Localizar)
        Select Case e.Argument.ToString
            Case EA_Consultar
                dtPercepciones = ContabilidadHelper.ConsultarPercepciones(diccionarioFP, Tipo)
            Case EA_ExcelPercepciones
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the worker ends, and dispatches on the request that was started. If no
    ''' Percepciones report layout is configured, a message is shown and the grid is left as it was,
    ''' without looking at the rows.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Cursor.Current = Cursors.Default
        Select Case CurrentAsyncProcess
            Case EA_Consultar
                If Sis.GetReporteSistema(EReportesSistema.Percepciones) = MSG000_Nulo Then
                    FrmBase.MsgBox(MSG015_NoHayReporteConsulta, MsgBoxStyle.Information, Sistema.EMensajes.NombreAplicacion.GetDescripcion, TMEC.GetDescripcion, "")
                Else
                    If dtPercepciones.Rows.Count = 0 Then
                        FrmBase.MsgBox(MSG001_NoHayInformacion, MsgBoxStyle.Information, Sistema.EMensajes.NombreAplicacion.GetDescripcion, TMEC.GetDescripcion, "")
                        ' An empty result clears any previous report, so stale rows are not left
                        ' on screen.
                        DG.Report.Clear()
                    Else
                        With DG
                            ' The grid takes its data, the system report XML and the applied
                            ' filter text before SetearGrilla, which must run last to render them.
                            .ModoPresentacion = True
                            .DSource = dtPercepciones
                            .StringXML = Sis.GetReporteSistema(EReportesSistema.Percepciones)
                            .FiltrosAplicados = FP.FiltrosAplicados
                            .LogoReporte = FuncionesFront.ByteToImage(Ent.Logo)
                            ' The footer shows the row count. For example, 25 rows gives "Total de
                            ' registros: 25".
                            .Pie = "Total de registros: " & (dtPercepciones.Rows.Count)
                            .SetearGrilla()
                        End With
                    End If
                End If
            Case EA_ExcelPercepciones
                DG.Report.Print()
        End Select


    End Sub

    ''' <summary>
    ''' Builds the option and close buttons, the three-column filter panel and the grid columns.
    ''' Panel items are added in the order they are laid out.
    ''' </summary>
    Private Sub ConfigurarControles()

        With Me.BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("BTEXCEL", "Exportar a Excel", TiposDeControl.O_Button, , , , , , , , , , , , , Nothing)
            .Items.Add("BTEXPORT", "Exportaciones", TiposDeControl.O_Button, , , , , , , , , , , , , Nothing).Grupo = "ventanas"
            .ReCrearControles()
        End With

        With Me.BTGeneral
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("BTCerrar", "Cerrar", TiposDeControl.O_Button, , , , , , , , , , , , , Nothing)
            .ReCrearControles()
        End With

        With Me.FP
            .Columnas = 3
            .PH = Ent.PH
            .Height = 150
            .Items.Add("CLAVE_IMPUESTO", "Tipo factura", TiposDeControl.T_Buscador, , , , GetType(Int32), , , , , , , , , Nothing)
            .Items.Add("TIPO_COMP", "#", TiposDeControl.T_TextBox_Numerico, , False, , GetType(Int32), , , , , , , , , Nothing)
            .Items.Add("NUMERO_COMP", "Número comp", TiposDeControl.T_TextBox, , , , GetType(Long), , , , , , , , , Nothing).AceptaNulos = False
            Dim valLabel = MSG000_Nulo
            ' Tipo = 1 labels the account filter "Cliente". Every other value, including the
            ' default 2, uses "Prove.".
            If Tipo = 1 Then
                valLabel = "Cliente"
            Else
                valLabel = "Prove."
            End If
            .Items.Add("CLAVE_CTA", valLabel, TiposDeControl.T_Buscador, , , , GetType(Int32), , , , , , , , , Nothing)
            .Items.Add("CUIT_CLPR", "#", TiposDeControl.T_TextBox_Numerico, , False, , GetType(Int32), , , , , , , , , Nothing)
            .Items.Add("NUMERO", "N° Impuesto", TiposDeControl.T_TextBox, , , , GetType(Long), , , , , , , , , Nothing).AceptaNulos = False
            ' Oculto receives the comparison Tipo = 1, so the Impuesto lookup is hidden only for
            ' that type.
            .Items.Add("CLAVE_TIP_RET", "Impuesto", TiposDeControl.T_Buscador, , , , GetType(Int32), , , , , , , , , Nothing).Oculto = Tipo = 1
            .Items.Add(MSG000_Nulo, MSG000_Nulo, TiposDeControl.O_Label, , , , , , , , , , , , , Nothing)
            .Items.Add("TIPO_IMPUESTO", "Tipo per.", TiposDeControl.T_TextBox, , , , GetType(Long), , , , , , , , , Nothing).AceptaNulos = False
            .Items.Add("CLAVE_TIPO_PR", "Detalle imp.", TiposDeControl.T_Buscador, , , , GetType(Int32), , , , , , , , , Nothing)
            .Items.Add(MSG000_Nulo, MSG000_Nulo, TiposDeControl.O_Label, , True, , , , , , , , , , , Nothing)
            .Items.Add("TIPO_MOV_BANCO", "Tipo estado", TiposDeControl.T_TextBox, , , , GetType(Long), , , , , , , , , Nothing).AceptaNulos = False
            .ReCrearControles()
        End With

        With Me.DG
            .PH = Ent.PH
            .Items.Add("SCOMP", "Comp.", 10, MSG000_Nulo, Nothing)
            .Items.Add("CLAVE_IMPUESTO", "Número", 10, MSG000_Nulo, Nothing)
            .Items.Add("FECHA", "Fecha", 10, MSG000_Nulo, Nothing)
            .Items.Add("ANULADO", "Anulado", 10, MSG000_Nulo, Nothing)
            .Items.Add("CUIT", "Cuit", 10, TMEC.Rojo, Nothing)
            .Items.Add("CLPR", "CLPR", 10, TMEC.Rojo, Nothing)
            .Items.Add("TOP", "Tipo factura", 10, TMEC.Rojo, Nothing)
            .Items.Add("NTIMP", "Nombre", 10, TMEC.Rojo, Nothing)
            .Items.Add("CLAVE_FORMA_PAGO", "Cont.", 10, TMEC.Rojo, Nothing)
            .Items.Add("TIPO_IMPUESTO", "Tipo PER", 10, TMEC.Rojo, Nothing)
            .Tipo = TiposDeGrillas.Tabla
            ' DP is hidden because results are shown only through DG.
            Me.DP.Visible = False
        End With

    End Sub

    ''' <summary>
    ''' Public entry for a query, also reached through FP_Consultar. The grid is reset and the
    ''' filters are captured before the worker starts. If BW1 is busy, no new query starts, although
    ''' the reset and the wait cursor have already been applied.
    ''' </summary>
    Public Sub Consultar()
        Cursor.Current = Cursors.WaitCursor
        Me.DG.Reset()
        diccionarioFP = FP.Filtros
        If Not BW1.IsBusy Then BW1.RunWorkerAsync(EA_Consultar)
    End Sub

End Class
