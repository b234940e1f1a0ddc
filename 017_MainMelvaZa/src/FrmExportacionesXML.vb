' Lets the user pick one of two report types and a date range, load the matching rows in the
' background, show them in a grid, and export them through a
' BE_Comprobantes.BEIntegracionesZENRIVEX helper. Before each query or grid rebuild, the filter
' values are copied into DiccionarioFP. The report type held there decides both the grid columns
' and which helper query fills dtInforme. RunAsyncProcess does the query or export on BW1, keyed
' by the argument string, and EndAsyncProcess binds the results or reports the outcome for the
' same key. The option buttons stay disabled until a query returns rows, and the type exported is
' the one captured at that moment.
Imports System.ComponentModel
Imports BaseForms
Imports Comunes

Public Class FrmExportacionesXML
    ''' <summary>
    ''' Created in Load from Ent and kept for the form's life, so CantidadOK and stErrores read in
    ''' EndAsyncProcess belong to the export just run.
    ''' </summary>
    Private ZENRIVEXHelper As BE_Comprobantes.BEIntegracionesZENRIVEX
    ''' <summary>
    ''' Shared between the worker and EndAsyncProcess. A query replaces it with the table the helper
    ''' returns, and exports read whatever it holds then.
    ''' </summary>
    Private dtInforme As DataTable
    ''' <summary>
    ''' Snapshot of the filter values. It is refreshed in Load, on a type change and before each
    ''' query, so a query uses the values present when it started.
    ''' </summary>
    Private DiccionarioFP As Dictionary(Of String, Object)
    ''' <summary>
    ''' Set only after a query that returned rows, so exports use the type of that query even if the
    ''' combo has changed since.
    ''' </summary>
    Private tipoInfAExportar As Int16
    ''' <summary>
    ''' Filled from the save dialog just before the export run starts. It is also appended to the
    ''' success message.
    ''' </summary>
    Private pathArchivoGenerado As String
    ''' <summary>
    ''' One dialog reused for every export. Its settings are reset on each click.
    ''' </summary>
    Private ReadOnly dlgGuardarArchivo As New SaveFileDialog

    ''' <summary>
    ''' Order matters: ConfigurarControles creates the filter items before their values are read
    ''' into DiccionarioFP, and ConfigurarGrilla needs that snapshot.
    ''' </summary>
    Private Sub FrmExportacionesXML_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dtInforme = New DataTable
        ZENRIVEXHelper = New BE_Comprobantes.BEIntegracionesZENRIVEX(Ent)
        ConfigurarControles()
        DiccionarioFP = FP.Filtros
        ConfigurarGrilla()
    End Sub

    Private Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Consultar()
    End Sub

    ''' <summary>
    ''' Defaults the report type to 1, the value bound to the AFIP row of the combo, so the first
    ''' grid layout is type 1.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(d As DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case My.Resources.StringResources.FP_TipoInfAExportar_AFIP
                d.Valor = 1
        End Select
    End Sub

    ''' <summary>
    ''' The combo is bound to a two-row table: display text in the first column and the integer
    ''' report type in the second, which becomes the filter value.
    ''' </summary>
    Private Sub FP_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        Dim data As DataTable = New DataTable
        data.Columns.Add(My.Resources.StringResources.FP_TipoInfAExportar_Key_Column_Name, GetType(String))
        data.Columns.Add(My.Resources.StringResources.FP_TipoInfAExportar_Key_Value_Name, GetType(Integer))

        ' Row order only affects what the list shows first. The stored values 2 and 1 are what
        ' ConfigurarGrilla and ConsultarDatos switch on.
        data.Rows.Add(New Object() {My.Resources.StringResources.FP_TipoInfAExportar_TDTL_Texto, 2})
        data.Rows.Add(New Object() {My.Resources.StringResources.FP_TipoInfAExportar_AFIP_Texto, 1})

        Select Case d.Nombre
            Case My.Resources.StringResources.FP_TipoInfAExportar_AFIP
                cbo.DataSource = data
                cbo.DisplayMember = My.Resources.StringResources.FP_TipoInfAExportar_Key_Column_Name
                cbo.ValueMember = My.Resources.StringResources.FP_TipoInfAExportar_Key_Value_Name
        End Select
    End Sub

    ''' <summary>
    ''' Changing the report type rebuilds the grid columns at once, without running a query, unless
    ''' a query is still running.
    ''' </summary>
    Private Sub FP_ComboChange(d As DataItem) Handles FP.ComboChange
        Try
            Select Case d.Nombre
                Case My.Resources.StringResources.FP_TipoInfAExportar_AFIP
                    If Not BW1.IsBusy Then
                        DiccionarioFP = FP.Filtros
                        ConfigurarGrilla()
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's column definitions for the report type in DiccionarioFP. If the key is
    ''' missing, or the value is neither 1 nor 2, the existing columns are left as they are.
    ''' </summary>
    Private Sub ConfigurarGrilla()
        If DiccionarioFP.ContainsKey(My.Resources.StringResources.FP_TipoInfAExportar_AFIP) Then
            ' Type 1 gives 7 items with two resource strings each. Type 2 gives 20.
            Select Case FuncionesComunes.NNInt16(DiccionarioFP.Item(My.Resources.StringResources.FP_TipoInfAExportar_AFIP))
                Case 1
                    With DGBusqueda
                        .Items.Clear()
                        .Items.Add(My.Resources.StringResources.DG_Columnas_Agrupadoras, My.Resources.StringResources.DG_Codigo_Concepto, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Cantidad_PS, My.Resources.StringResources.DG_Monto_Neto_Gravado_PS, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Otros_Conceptos, My.Resources.StringResources.DG_Valor_Concepto, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Precio_Sin_Impuestos, My.Resources.StringResources.DG_Precio_Con_Impuestos, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Valor_Concepto_1, My.Resources.StringResources.DG_Valor_Concepto_2, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Valor_Concepto_3, My.Resources.StringResources.DG_Valor_Concepto_4, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Columna_Adicional_1, My.Resources.StringResources.DG_Columna_Adicional_2, TiposDeControl.TextBox)

                    End With

                Case 2
                    With DGBusqueda
                        .Items.Clear()
                        .Items.Add(My.Resources.StringResources.DG_Id_Articulo, My.Resources.StringResources.DG_Descripcion_Articulo, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Codigo_Barra, My.Resources.StringResources.DG_Codigo_Externo, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Cod_Art_Prov, My.Resources.StringResources.DG_Codigo_Sistema, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Cant_Art_Und_Med, My.Resources.StringResources.DG_Unidad_Medida, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Factor_Conversion, My.Resources.StringResources.DG_Tipo_Articulo, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Precio_Neto, My.Resources.StringResources.DG_Precio_Neto_No_Gravado, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Porc_IVA_Adicional, My.Resources.StringResources.DG_Iva_Articulo, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Imp_IVA_Adicional, My.Resources.StringResources.DG_Imp_Interno, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Alicuota_Imposi_Interno, My.Resources.StringResources.DG_Tipo_Imp_Interno, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Alicuota_Impos_Ganancias, My.Resources.StringResources.DG_Impuesto_Ganancias, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Impuesto_Terceros, My.Resources.StringResources.DG_Id_Impuesto_Terceros, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Otros_Conceptos, My.Resources.StringResources.DG_Valor_Concepto, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Valor_Concepto_1, My.Resources.StringResources.DG_Columna_Adicional_3, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Bonificacion, My.Resources.StringResources.DG_Fec_Vig_Precio, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Coef_Monotributista, My.Resources.StringResources.DG_Percepcion_DGR, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Percepcion_Ing_Bruto, My.Resources.StringResources.DG_Percepcion_IVA, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Percepcion_Saludable, My.Resources.StringResources.DG_Cant_Art_Por_I_E, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Monto_Cant_Art_I_E, My.Resources.StringResources.DG_Alicuota_Neta_Art_I_E, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Precio_Neto_Incluyendo_IIBB, My.Resources.StringResources.DG_Precio_Neto_No_Gravado_I_E, TiposDeControl.TextBox)
                        .Items.Add(My.Resources.StringResources.DG_Columna_Adicional_4, My.Resources.StringResources.DG_Columna_Adicional_5, TiposDeControl.TextBox)
                    End With

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Both buttons start a run only when BW1 is idle, so a second click during a run is ignored
    ''' rather than queued.
    ''' </summary>
    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case My.Resources.StringResources.BTOpciones_Consultar_Name
                If Not BW1.IsBusy Then
                    ' The Consultar button does not query. It starts the export run with the print
                    ' flag True and no file path, over the rows already in dtInforme.
                    BW1.RunWorkerAsync(My.Resources.StringResources.BW1_Exportar_ConsultarYExportar_ProcesoActual)
                End If
            ' Export to file: the run starts only after the dialog returns OK. Cancelling the
            ' dialog leaves pathArchivoGenerado at its previous value and starts nothing.
            Case My.Resources.StringResources.BTOpciones_Exportar_Name
                If Not BW1.IsBusy Then
                    ' Clearing FileName keeps the last chosen path from being offered again.
                    dlgGuardarArchivo.FileName = String.Empty
                    dlgGuardarArchivo.DefaultExt = My.Resources.StringResources.saveFileDialog_DefaultExt
                    dlgGuardarArchivo.Filter = My.Resources.StringResources.saveFileDialog_Filter
                    dlgGuardarArchivo.Title = My.Resources.StringResources.saveFileDialog_Title
                    If dlgGuardarArchivo.ShowDialog = DialogResult.OK Then
                        pathArchivoGenerado = dlgGuardarArchivo.FileName
                        BW1.RunWorkerAsync(My.Resources.StringResources.BTOpciones_Exportar_BW_CurrentProcess)
                    End If
                End If
        End Select
    End Sub

    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case My.Resources.StringResources.BT_Salir_Name
                ' CancelAsync only requests cancellation, and Close follows at once without
                ' waiting for the worker.
                If BW1.IsBusy Then BW1.CancelAsync()
                Close()
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the worker. e.Argument is the process key passed to RunWorkerAsync, and
    ''' EndAsyncProcess later switches on the same key through CurrentAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As DoWorkEventArgs)
        ' Handing the worker and its event args to Ent lets the helper code reach the running job.
        Ent.Worker = Worker : Ent.WEvent = e
        Select Case e.Argument.ToString
            Case My.Resources.StringResources.BW1_Consultar_CurrentProcess
                If DiccionarioFP.ContainsKey(My.Resources.StringResources.FP_TipoInfAExportar_AFIP) Then
                    ' The rows are cleared first, so if ConsultarDatos does not replace the table
                    ' (missing dates or an unknown type), the grid shows an empty result.
                    dtInforme.Rows.Clear()
                    ' Convert.ToInt16 here expects the combo value to be numeric, e.g. 2 for the
                    ' TDTL row.
                    ConsultarDatos(Convert.ToInt16(DiccionarioFP.Item(My.Resources.StringResources.FP_TipoInfAExportar_AFIP)))
                    Worker.ReportProgress(0, My.Resources.StringResources.BW1_Consultar_Progreso_msg)
                Else
                    MsgBox(My.Resources.StringResources.msgBoxInfo_FPTipoInfAExportar_Invalido_msg, MsgBoxStyle.Information, My.Resources.StringResources.msgBoxInfo_Comprobante_Title, My.Resources.StringResources.msgBoxInfo_Comprobante_Title_Facturar, String.Empty)
                End If
            ' Writes the file to the path chosen in the dialog, with the print flag False.
            Case My.Resources.StringResources.BTOpciones_Exportar_BW_CurrentProcess
                ZENRIVEXHelper.ExportarInforme(dtInforme, tipoInfAExportar, False, pathArchivoGenerado)
                Worker.ReportProgress(0, My.Resources.StringResources.BW1_Exportar_Progreso_msg)
            ' Same export call with the flag True and String.Empty instead of a path.
            Case My.Resources.StringResources.BW1_Exportar_ConsultarYExportar_ProcesoActual
                ZENRIVEXHelper.ExportarInforme(dtInforme, tipoInfAExportar, True, String.Empty)
                Worker.ReportProgress(0, My.Resources.StringResources.BW1_Exportar_ConsultarYExportar_Progreso_msg)
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the worker finishes and handles the result for the process key that just ended.
    ''' The Cancelado flag is not consulted.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case My.Resources.StringResources.BW1_Consultar_CurrentProcess
                With DGBusqueda
                    .DSource = dtInforme
                    .SetearGrilla()
                End With
                ' Only a non-empty result enables the option buttons and records the type to
                ' export. An empty result leaves both as they were.
                If dtInforme.Rows.Count > 0 Then
                    BTOpciones.Enabled = True
                    ' Captures the type from the snapshot used by this query. With the combo at 2,
                    ' later exports pass 2 to ExportarInforme.
                    tipoInfAExportar = FuncionesComunes.NNInt16(DiccionarioFP.Item(My.Resources.StringResources.FP_TipoInfAExportar_AFIP))
                Else
                    MsgBox(My.Resources.StringResources.msgBoxInfo_GrillaBusqueda_SinRegistros_msg, MsgBoxStyle.Information, My.Resources.StringResources.msgBoxInfo_Comprobante_Title, My.Resources.StringResources.msgBoxInfo_Comprobante_Title_Facturar, String.Empty)
                End If
            Case My.Resources.StringResources.BTOpciones_Exportar_BW_CurrentProcess
                ' Success is judged by CantidadOK alone. Zero means nothing was exported, and the
                ' message then lists stErrores.
                If ZENRIVEXHelper.CantidadOK > 0 Then
                    MsgBox(My.Resources.StringResources.msgBoxInfo_Generar_XML_Exito_msg & pathArchivoGenerado, MsgBoxStyle.Information, My.Resources.StringResources.msgBoxInfo_Comprobante_Title, My.Resources.StringResources.msgBoxInfo_Comprobante_Title_Facturar, String.Empty)
                Else
                    MsgBox(My.Resources.StringResources.msgBoxInfo_Generar_XML_ErrorGeneralComprobante_msg & ZENRIVEXHelper.stErrores, MsgBoxStyle.Information, My.Resources.StringResources.msgBoxInfo_Comprobante_Title, My.Resources.StringResources.msgBoxInfo_Comprobante_Title_Facturar, String.Empty)
                End If
            Case My.Resources.StringResources.BW1_Exportar_ConsultarYExportar_ProcesoActual
                If ZENRIVEXHelper.CantidadOK > 0 Then
                    MsgBox(My.Resources.StringResources.msgBoxInfo_Imprimir_XML_Exito_msg, MsgBoxStyle.Information, My.Resources.StringResources.msgBoxInfo_Comprobante_Title, My.Resources.StringResources.msgBoxInfo_Comprobante_Title_Facturar, String.Empty)
                Else
                    MsgBox(My.Resources.StringResources.msgBoxInfo_Imprimir_XML_ErrorGeneralComprobante_msg & ZENRIVEXHelper.stErrores, MsgBoxStyle.Critical, My.Resources.StringResources.msgBoxInfo_Comprobante_Title, My.Resources.StringResources.msgBoxInfo_Comprobante_Title_Facturar, String.Empty)
                End If
        End Select

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the option buttons, the general bar, the grid title and the three filter items. Each
    ''' group is recreated after its items are added.
    ''' </summary>
    Private Sub ConfigurarControles()
        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            ' Starts disabled. EndAsyncProcess enables it once a query returns at least one row.
            .Enabled = False
            .Items.Add(My.Resources.StringResources.BTOpciones_Exportar_Name, My.Resources.StringResources.BTOpciones_Exportar_Texto, TiposDeControl.Boton_Grande).Grupo = My.Resources.StringResources.Grupo_General
            .Items.Add(My.Resources.StringResources.BTOpciones_Consultar_Name, My.Resources.StringResources.BTOpciones_Consultar_Texto, TiposDeControl.Boton_Grande).Grupo = My.Resources.StringResources.Grupo_Principal
            .ReCrearControles()
        End With
        With BTGeneral
            .PH = Ent.PH
            .ReCrearControles()
        End With
        With DGBusqueda
            .Titulo = My.Resources.StringResources.Titulo_DG_Busqueda
            .PH = Ent.PH
        End With
        With FP
            .PH = Ent.PH
            .Columnas = 1
            .Height = 130
            .Titulo = My.Resources.StringResources.FP_Titulo
            ' The combo item's key is also the key that ConfigurarGrilla and RunAsyncProcess look
            ' up in DiccionarioFP.
            .Items.Add(My.Resources.StringResources.FP_TipoInfAExportar_AFIP, My.Resources.StringResources.FP_Titulo_TipoInfAExportar, TiposDeControl.ComboBox, , , , Type.GetType(My.Resources.StringResources.Parametrica_Combo_Type))
            .Items.Add(My.Resources.StringResources.FP_FechaDesde_Name, My.Resources.StringResources.FP_FechaDesde_Texto, TiposDeControl.DateTimePicker, , , , Type.GetType(My.Resources.StringResources.Parametrica_Fecha_Type))
            .Items.Add(My.Resources.StringResources.FP_FechaHasta_Name, My.Resources.StringResources.FP_FechaHasta_Texto, TiposDeControl.DateTimePicker, , , , Type.GetType(My.Resources.StringResources.Parametrica_Fecha_Type))
            .ReCrearControles()
            ' All three filters are marked once their controls are recreated. Load then reads the
            ' filters and calls ConfigurarGrilla, which only builds columns if the type key
            ' appears in them.
            .MarcarItem(.Items.Item(My.Resources.StringResources.FP_TipoInfAExportar_AFIP), True)
            .MarcarItem(.Items.Item(My.Resources.StringResources.FP_FechaDesde_Name), True)
            .MarcarItem(.Items.Item(My.Resources.StringResources.FP_FechaHasta_Name), True)
        End With
    End Sub

    ''' <summary>
    ''' Public entry point, also reached from the filter's Consultar event. It empties the grid even
    ''' when a run is in progress, though the query itself is then skipped.
    ''' </summary>
    Public Sub Consultar()
        ' Unbinding dtInforme here keeps the grid from showing the table while the worker clears
        ' and replaces it.
        DGBusqueda.DSource = New DataTable()
        If Not BW1.IsBusy Then
            DiccionarioFP = FP.Filtros
            ConfigurarGrilla()
            BW1.RunWorkerAsync(My.Resources.StringResources.BW1_Consultar_CurrentProcess)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker. It needs both date keys in DiccionarioFP and passes their values as
    ''' strings to the helper query for the given type.
    ''' </summary>
    Private Sub ConsultarDatos(numeroInforme As Int16)
        ' With either date missing, dtInforme stays as the emptied table and a message explains
        ' the missing range.
        If DiccionarioFP.ContainsKey(My.Resources.StringResources.FP_FechaDesde_Name) And DiccionarioFP.ContainsKey(My.Resources.StringResources.FP_FechaHasta_Name) Then
            ' 1 selects ConsultarDatosStockyVenta and 2 selects ConsultarDatosTDTL. Any other
            ' value leaves dtInforme as the emptied table.
            Select Case numeroInforme
                Case 1
                    dtInforme = ZENRIVEXHelper.ConsultarDatosStockyVenta(DiccionarioFP.Item(My.Resources.StringResources.FP_FechaDesde_Name).ToString, DiccionarioFP.Item(My.Resources.StringResources.FP_FechaHasta_Name).ToString)
                Case 2
                    dtInforme = ZENRIVEXHelper.ConsultarDatosTDTL(DiccionarioFP.Item(My.Resources.StringResources.FP_FechaDesde_Name).ToString, DiccionarioFP.Item(My.Resources.StringResources.FP_FechaHasta_Name).ToString)
            End Select
        Else
            MsgBox(My.Resources.StringResources.msgbox_Comprobantes_concepto_Sin_Fecha_Desde_Hasta_Completo_msg, MsgBoxStyle.Information, My.Resources.StringResources.msgBoxInfo_Comprobante_Title, My.Resources.StringResources.msgBoxInfo_Comprobante_Title_Facturar, String.Empty)
        End If
    End Sub


End Class
