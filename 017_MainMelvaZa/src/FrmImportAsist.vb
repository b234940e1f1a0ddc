' Edits an import configuration: a header panel, a grid of detail rows, a grid of field rows with
' a formula panel for the selected field, and a file dialog. Background work is dispatched by
' RunAsyncProcess on the argument string (XML import, loading a saved import, saving). Its results
' are left in fields such as resultadorImportXML and ResultGrabacion, which EndAsyncProcess reads
' on CurrentAsyncProcess to update the UI. Rows deleted from the grids are copied into lists, and
' the detail and field lists are handed to ImportHelper.GrabarImportacion when saving. SoyMasivo
' switches saving to MasiveImportHelper and turns on extra header validation.
Imports Comunes.FuncionesComunes
Imports BaseForms
Imports SylaVel
Imports BaseForms.FrmBase
Imports Krypton.Toolkit

Partial Public Class FrmImportAsist
    Inherits BaseForms.FrmBase

#Region "Varicables y Propiedades"

    ''' <summary>
    ''' Supplies the DtCamposImp schema used to copy deleted field rows, and does the XML import,
    ''' loading and non-massive saving.
    ''' </summary>
    Private ImportHelper As BaseForms.BEImportaciones
    ''' <summary>
    ''' TIPREP_ is kept in step with the panel during validation, and the whole object is passed to
    ''' the massive save.
    ''' </summary>
    Private imp As IMPORTACIONES
    ''' <summary>
    ''' When True, saving goes through MasiveImportHelper and SQLFIN and DEBE_IMPORTAR get the
    ''' stricter checks in DPImportacion_ValidarCampo.
    ''' </summary>
    Private SoyMasivo As Boolean
    ''' <summary>
    ''' Reloaded after a successful XML import and rebound to the DialogImp grid.
    ''' </summary>
    Dim dtImportaciones As DataTable
    Dim drDetalleSelec As DataRow
    Dim drCampoSelec As DataRow
    Dim dtArchivos As DataTable
    ''' <summary>
    ''' -1 means no detail row is selected; DialogArchDG_CeldaDobleClick checks for it.
    ''' </summary>
    Dim indexDetalleSelec As Integer
    ''' <summary>
    ''' -1 means no field row is selected; DPFormula_HizoCheck checks for it before refreshing the
    ''' grid cell.
    ''' </summary>
    Dim indexCampoSelec As Integer
    ''' <summary>
    ''' When True, saving passes the NUMERO_IMP value as the id; otherwise -1 is passed.
    ''' </summary>
    Dim modificando As Boolean
    Dim listaDetallesBorrados As List(Of DataRow)
    ''' <summary>
    ''' Holds only copies of field rows that already had an ID_CAMPIMP, so fields added and removed
    ''' before saving are not tracked.
    ''' </summary>
    Dim listaCamposBorrados As List(Of DataRow)
    Dim listaArchiBorrados As List(Of DataRow)
    Dim lsTiposArchivo As List(Of KeyValuePair(Of String, String))
    Dim dsImport As DataSet
    ''' <summary>
    ''' While True, checking INSERTAR_CAMPO or CONCATENAR_CAMPOS only restores the panel state
    ''' without applying the formula or opening the dialog; DPFormula_HizoCheck resets it after a
    ''' handled check.
    ''' </summary>
    Dim RecuperandoPanelFormula As Boolean
    ''' <summary>
    ''' Passed to ImportarXMLConfiguracion and reset to False right afterwards, so each replacing
    ''' import has to set it again.
    ''' </summary>
    Dim reemplazaImportXML As Boolean
    Dim resultadorImportXML As Boolean
    ''' <summary>
    ''' -1 makes the MOSTRAR_DATOS process skip loading data, though the panel is still filled
    ''' afterwards.
    ''' </summary>
    Dim nroImportacion As Integer

    Private ResultGrabacion As String

#Region "Campos Detalle"


    ''' <summary>
    ''' Runs before a field row leaves the grid. It copies the values into a fresh DtCamposImp row
    ''' so the copy stays usable once the grid row is gone. If copying throws, the deletion is
    ''' cancelled and the row stays.
    ''' </summary>
    Private Sub DGCampos_BorrandoFila(ByRef e As System.Windows.Forms.DataGridViewRowCancelEventArgs)

        Dim drv As DataRowView = CType(e.Row.DataBoundItem, DataRowView)
        Try
            Dim dr As DataRow = ImportHelper.DtCamposImp.NewRow
            dr.ItemArray = drv.Row.ItemArray.Clone
            If dr(ID_CAMPIMP) IsNot DBNull.Value Then
                listaCamposBorrados.Add(dr)
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub


#End Region

#End Region

#Region "CONTROLES DETALLE"

#Region "Campos Detalle"

    ''' <summary>
    ''' Runs after the CAMP cell is validated. If the type cell TIPED is still empty, it looks the
    ''' name up as a column of the table named by the selected detail's TABLAS. TIPED then gets the
    ''' column's CLR type name with the "System." prefix replaced by VALIDACION_OK, or
    ''' TEXTO_SIN_VALIDACION for strings.
    ''' </summary>
    Protected Friend Sub DGCampos_CeldaValidada(row As DataGridViewRow, Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs)

        If Campo = CAMP Then
            Dim sval = NNString(row.Cells(CAMP).Value).TrimEnd
            If sval <> VALIDACION_OK Then
                If row.Cells(TIPED).Value Is DBNull.Value Then
                    Dim tb As DataTable = CType(Sistema.GetTabla(NNString(drDetalleSelec(TABLAS)), Ent), DataTable)
                    ' IndexOf returns -1 when no column has that name, and TIPED is then left
                    ' empty.
                    Dim i As Integer = tb.Columns.IndexOf(sval)
                    If i <> -1 Then
                        Dim s As String = tb.Columns(i).DataType.ToString.Replace("System.", VALIDACION_OK)
                        If s = [STRING] Then s = TEXTO_SIN_VALIDACION
                        row.Cells(TIPED).Value = s
                    End If
                End If
            End If

            ' Writes the trimmed name back to the selected field's data row. The cell setup is
            ' re-applied only for a checked field whose TIPOEDIT equals VALIDACION_OK.
            If drCampoSelec IsNot Nothing AndAlso Not String.IsNullOrEmpty(sval) Then
                drCampoSelec(CAMP) = sval.TrimEnd
                If NNBoolean(drCampoSelec.Item(SELECCIONADO)) Then
                    If NNString(drCampoSelec.Item(TIPOEDIT)) = VALIDACION_OK Then SetearCeldaCampo(row, True)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Entering TIPOEDIT on a checked row swaps the SIN_FORMULA placeholder for VALIDACION_OK and
    ''' resets its colour and font. Every call then reports the row as the new selection.
    ''' </summary>
    Protected Friend Sub DGCampos_CeldaEntro(row As DataGridViewRow, Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs)

        Dim ok_ As Boolean = NNBoolean(row.Cells(SELECCIONADO).Value)
        Dim s = NNString(row.Cells(TIPOEDIT).Value)

        If Campo = TIPOEDIT AndAlso ok_ Then
            If s = SIN_FORMULA Then
                row.Cells(TIPOEDIT).Value = VALIDACION_OK
                row.Cells(TIPOEDIT).Style.ForeColor = Color.Black
                row.Cells(TIPOEDIT).Style.Font = Me.Font
            End If
        End If
        If row IsNot Nothing Then DGCampos_CambioFilaSeleccionada(row)
    End Sub

    ''' <summary>
    ''' Only the SELECCIONADO checkbox column changes the row's cell setup; other checkbox clicks
    ''' are ignored.
    ''' </summary>
    Protected Friend Sub DGCampos_CheckClick(row As System.Windows.Forms.DataGridViewRow, campo As String, checked As Boolean)
        If campo = SELECCIONADO Then
            SetearCeldaCampo(row, checked)
        End If
    End Sub

    ''' <summary>
    ''' After binding, each checked row's TIPOEDIT cell is replaced by a plain text cell with a
    ''' light orange background. The old cell is disposed first. An empty table skips the loop.
    ''' </summary>
    Protected Friend Sub DGCampos_FinalizoSeteoGrilla(dg As DataGridView, dt As DataTable)
        If dt.Rows.Count > 0 Then

            For Each Row As DataGridViewRow In dg.Rows()
                If NNBoolean(Row.Cells(SELECCIONADO).Value) Then
                    Dim dgvc As New DataGridViewTextBoxCell
                    Row.Cells(TIPOEDIT).Dispose()
                    Row.Cells(TIPOEDIT) = dgvc
                    Row.Cells(TIPOEDIT).Style.BackColor = Color.FromArgb(255, 240, 210)
                    Row.Cells(TIPOEDIT).Style.ForeColor = Drawing.Color.Black
                    Row.Cells(TIPOEDIT).Style.Font = Nothing
                End If
            Next

        End If
    End Sub

#End Region

#Region "Archivos Imp"

    ''' <summary>
    ''' Acts only when a detail row is selected and the dialog grid is of type FACTURASVTASPOS. It
    ''' copies the chosen file's ID_CAMPIMP and TIPO_DESCRI into the detail row, then refreshes the
    ''' grid and closes the dialog.
    ''' </summary>
    Protected Friend Sub DialogArchDG_CeldaDobleClick(sender As Object, e As EventArgs)
        If indexDetalleSelec <> -1 AndAlso DGDetImp.FilaSeleccionada IsNot Nothing AndAlso DialogArch.DG.Tipo = TiposDeGrillas.FACTURASVTASPOS Then
            Dim dr As DataRow
            dr = DGDetImp.FilaSeleccionada
            dr(ARCHIVOIMP) = DialogArch.DG.FilaSeleccionada(ID_CAMPIMP)
            dr(IDTIPOARCHIVO) = DialogArch.DG.FilaSeleccionada(TIPO_DESCRI)
            DGDetImp.Refresh()
            DialogArch.Cerrar()
        End If

    End Sub

    ''' <summary>
    ''' The type list is rebuilt on every request. The column stores the pair's Key and shows its
    ''' Value.
    ''' </summary>
    Protected Friend Sub DialogArch_DG_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As DataGridViewComboBoxColumn)
        If d.Nombre = TIPOARCHIVO Then
            CrearListaTiposArchivo()
            cbo.DataSource = lsTiposArchivo
            cbo.ValueMember = "Key"
            cbo.DisplayMember = "Value"
        End If
    End Sub

    ''' <summary>
    ''' Builds an ARCHIVOSIMP from the clicked row's data and writes the path returned by
    ''' SeleccionarPathArchivo into the PATH cell.
    ''' </summary>
    Private Sub DialogArch_DG_BotonClick(row As DataGridViewRow, campo As String)
        Dim archi As New ARCHIVOSIMP(Ent)
        archi.SetProperty(DialogArch.DG.GetDataRow(row))
        row.Cells(PATH).Value = SeleccionarPathArchivo(archi)
    End Sub

    ''' <summary>
    ''' Same copy-and-track pattern as for field rows, but every deleted file row is added whether
    ''' or not it has an id.
    ''' </summary>
    Private Sub DialogArch_DG_BorrandoFila(ByRef e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        Dim drv As DataRowView = CType(e.Row.DataBoundItem, DataRowView)
        Try
            Dim dr As DataRow = dtArchivos.NewRow
            dr.ItemArray = drv.Row.ItemArray.Clone
            listaArchiBorrados.Add(dr)
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

#End Region

#Region "Panel Formula"

    ''' <summary>
    ''' Acts only when the item just checked is the first checked item in the panel and a field row
    ''' is selected. Each option sets AMPLIAR's enabled state and text, then stores the formula
    ''' through SetearFormulaCampo. Fixed functions lock AMPLIAR; the concatenation, operation and
    ''' formula options leave it editable.
    ''' </summary>
    Protected Friend Sub DPFormula_HizoCheck(d As DataItem)
        Dim itemMarcado As DataItem = DPFormula.items.Find(Function(p) p.ValBoolean)
        If itemMarcado IsNot Nothing AndAlso itemMarcado.Nombre = d.Nombre AndAlso drCampoSelec IsNot Nothing Then
            Select Case d.Nombre
                Case INSERTAR_CAMPO
                    If d.ValBoolean AndAlso Not RecuperandoPanelFormula Then
                        DPFormula.items(AMPLIAR).Control.Enabled = False
                        DPFormula.items(AMPLIAR).Valor = VALIDACION_OK
                        SetearFormulaCampo(VALIDACION_OK, Nothing)
                        If indexCampoSelec <> -1 AndAlso drCampoSelec IsNot Nothing Then SetearCeldaCampo(DGCampos.DG.Rows(indexCampoSelec), NNBoolean(drCampoSelec.Item(SELECCIONADO)))
                    End If
                Case ORIGEN_IMPORTACION
                    If d.ValBoolean Then
                        DPFormula.items(AMPLIAR).Control.Enabled = False
                        DPFormula.items(AMPLIAR).Valor = FUNCION_ORIGEN
                        SetearFormulaCampo(FUNCION_ORIGEN, FUNCION_ORIGEN)
                    End If
                Case ULT_VALOR_ARCHIVO
                    If d.ValBoolean Then
                        DPFormula.items(AMPLIAR).Control.Enabled = False
                        DPFormula.items(AMPLIAR).Valor = FUNCION_ULT_VALOR
                        SetearFormulaCampo(FUNCION_ULT_VALOR, FUNCION_ULT_VALOR)
                    End If
                Case POR_NOMBRE_CAMPO
                    If d.ValBoolean Then
                        DPFormula.items(AMPLIAR).Control.Enabled = False
                        DPFormula.items(AMPLIAR).Valor = FUNCION_NOMBRE_CAMPO
                        SetearFormulaCampo(FUNCION_NOMBRE_CAMPO, FUNCION_NOMBRE_CAMPO)
                    End If
                Case AGREGA_FECHA
                    If d.ValBoolean Then
                        DPFormula.items(AMPLIAR).Control.Enabled = False
                        DPFormula.items(AMPLIAR).Valor = FUNCION_VALOR_STRING
                        ' Stores today's date as a short date string in the current culture, fixed
                        ' when the option is checked.
                        SetearFormulaCampo(DateTime.Now.ToShortDateString, FUNCION_VALOR_STRING)
                    End If
                Case CONCATENAR_CAMPOS
                    If d.ValBoolean Then
                        DPFormula.items(AMPLIAR).Control.Enabled = True
                        If Not RecuperandoPanelFormula Then
                            DPFormula.items(AMPLIAR).Valor = VALIDACION_OK
                            MostrarDialogoCombinacionCampos()
                        End If
                    End If

                ' Unlike the cases above, this runs without testing d.ValBoolean and prefills
                ' AMPLIAR with the field's COL_FING text.
                Case OPERACION

                    DPFormula.items(AMPLIAR).Control.Enabled = True
                    DPFormula.items(AMPLIAR).Valor = VALIDACION_OK
                    If drCampoSelec IsNot Nothing Then
                        Dim s = NNString(drCampoSelec(COL_FING))
                        DPFormula.items(AMPLIAR).Valor = s
                        SetearFormulaCampo(TIPO_OPERACION, s)
                    End If

                Case FORMULA_AYUDA

                    DPFormula.items(AMPLIAR).Control.Enabled = True
                    DPFormula.items(AMPLIAR).Valor = VALIDACION_OK
                    If drCampoSelec IsNot Nothing Then
                        Dim s = NNString(drCampoSelec(COL_FING))
                        DPFormula.items(AMPLIAR).Valor = s
                        SetearFormulaCampo(CREAR_FORMULA, s)
                    End If
            End Select
            ' Cleared after any handled check, so only the first check after a restore is
            ' suppressed.
            RecuperandoPanelFormula = False
        End If

    End Sub


    ''' <summary>
    ''' Any edit of AMPLIAR is stored as TIPO_OPERACION, whichever option is checked.
    ''' </summary>
    Protected Friend Sub DPFormula_ValidarCamp(d As DataItem)
        If d.Nombre = AMPLIAR Then
            SetearFormulaCampo(TIPO_OPERACION, d.ValString)

        End If


    End Sub

    Protected Friend Sub DPFormato_ValidarCampo(d As BaseForms.DataItem)
        If d.Nombre = FORMATO_SEPARADOR Then SetearSeparadorCampo(d.ValString)
    End Sub

#End Region

#Region "CONTROLES (No agrupados) "

    ''' <summary>
    ''' TIPREP gets a fixed list of codes 0 to 3; DEBE_IMPORTAR validation relies on codes 1 and 3.
    ''' TIPVAR_ is filled from a VAR_TIPO query, showing TIPO_DESCRI and storing ID_CAMPIMP.
    ''' </summary>
    Private Sub DP_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As KryptonComboBox)
        Select Case d.Nombre


            Case TIPREP
                Dim lsTipreps As New List(Of KeyValuePair(Of Integer, String))

                lsTipreps.Add(New KeyValuePair(Of Integer, String)(0, TIPREP_INTEG))
                lsTipreps.Add(New KeyValuePair(Of Integer, String)(1, TIPREP_PATRON))
                lsTipreps.Add(New KeyValuePair(Of Integer, String)(2, TIPREP_RECIBO))
                lsTipreps.Add(New KeyValuePair(Of Integer, String)(3, TIPREP_BANCO))
                cbo.DataSource = lsTipreps
                cbo.DisplayMember = "Value"
                cbo.ValueMember = "Key"
            Case TIPVAR_
                Dim t As New VAR_TIPO(Ent)
                t.Consultar(t.dt)
                cbo.DataSource = t.dt
                cbo.DisplayMember = TIPO_DESCRI
                cbo.ValueMember = ID_CAMPIMP

        End Select

    End Sub

#End Region

#Region "Validar Campos"
    Protected Friend Sub DPImportacion_ValidarCampo(d As BaseForms.DataItem)
        Select Case d.Nombre
            ' The error is cleared first. In massive mode an SQLFIN equal to VALIDACION_OK is
            ' flagged ATESTEAR. Otherwise the upper-cased text is scanned for each reserved word.
            Case SQLFIN
                DPImportacion.SetError(d, VALIDACION_OK)
                If SoyMasivo AndAlso NNString(d.ValString) = VALIDACION_OK Then
                    DPImportacion.SetError(d, ATESTEAR)
                Else
                    Dim s As String() = {SELECT_, INSERT_, DELETE_, UPDATE_, _
                                         COMANDITO, PROCEDIMIENTO, COMPILACION, CREACION, ALTERACION, ELIMINACION, _
                                         EVENTO, FUNCIONES, APLICACION_SQL, PATERN, ARR_LLAVES, _
                                         DISPAR, TRIGGER_, TABLA_SQL, VISTA_, OTRA_RESERVADA}
                    Dim t As String = NNString(d.ValString.ToUpper)
                    For Each palabra As String In s
                        ' Contains matches substrings, so a reserved word inside a longer
                        ' identifier is also rejected. Only the first match in list order is
                        ' reported.
                        If t.Contains(palabra) Then
                            DPImportacion.SetError(d, PALABRA_RESERVADA & palabra & NO_PERMITIDA)
                            Exit For
                        End If
                    Next
                End If

            Case TIPREP
                DPImportacion.SetError(d, VALIDACION_OK)
                ' Keeps imp in step so a massive save uses the code currently shown.
                imp.TIPREP_ = d.ValInt32
            Case DEBE_IMPORTAR
                ' Checked only in massive mode. Report type 1 or 3 needs a value other than
                ' VALIDACION_OK, each with its own message, while types 0 and 2 accept any value.
                If SoyMasivo Then
                    DPImportacion.SetError(d, VALIDACION_OK)
                    Select Case DPImportacion.items(TIPREP).ValInt32
                        Case 1
                            If NNString(d.ValString) = VALIDACION_OK Then
                                DPImportacion.SetError(d, IMPORTARLO_TIPREP)
                            End If
                        Case 3
                            If NNString(d.ValString) = VALIDACION_OK Then
                                DPImportacion.SetError(d, REQUERIDO)
                            End If
                    End Select
                End If
        End Select
    End Sub

#End Region

#End Region

    Friend WithEvents DPImportacion As BaseForms.DataPanel
    Friend WithEvents DGDetImp As BaseForms.Grilla
    Friend WithEvents DGCampos As BaseForms.Grilla
    Friend WithEvents DPFormula As BaseForms.DataPanel
    ''' <summary>
    ''' Does the saving when SoyMasivo is True.
    ''' </summary>
    Private WithEvents MasiveImportHelper As SylaVel.BEImportacionesMasivas
    Friend WithEvents DialogImp As BaseForms.Dialogos
    Friend WithEvents DialogArch As BaseForms.Dialogos

#Region " Lanzar Procesos Asyncronos "

#Region "Setear Procesos"


    ''' <summary>
    ''' Runs on the background worker. It hands the worker and event args to Ent, reports progress
    ''' 0, then picks the action from the argument string. Results are left in fields for
    ''' EndAsyncProcess rather than returned.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)

        Cursor.Current = Cursors.WaitCursor
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, ENCONTRAR_NUMERO)

        Dim AccionAsync As String = e.Argument.ToString

        Select Case AccionAsync
            Case IMPORTAR_XML
                LimpiarControles()
                resultadorImportXML = ImportHelper.ImportarXMLConfiguracion(dsImport, reemplazaImportXML)
                reemplazaImportXML = False
            Case MOSTRAR_DATOS
                If nroImportacion <> -1 Then ImportHelper.CargarDatosImportacion(nroImportacion)
            Case VALIDAR
                If SoyMasivo Then
                    ResultGrabacion = MasiveImportHelper.GrabarImportacionMasiva(imp)
                Else

                    Dim nombreImp As String = DPImportacion.items(NOMBRE).ValString
                    Dim desc As String = DPImportacion.items(DESCRI).ValString
                    Dim sql As String = DPImportacion.items(SQLFIN).ValString

                    Dim id As Integer = -1
                    ' The id is read as a 16-bit value and widened to Integer.
                    If modificando Then id = DPImportacion.items(NUMERO_IMP).ValInt16
                    ' The deleted detail and field lists are passed so the helper can remove those
                    ' records as part of the same save.
                    ResultGrabacion = ImportHelper.GrabarImportacion(nombreImp, desc, sql, listaDetallesBorrados, listaCamposBorrados, id)
                End If
        End Select


    End Sub

#End Region

#Region "Salida Procesos"

    ''' <summary>
    ''' Runs after the worker ends and branches on CurrentAsyncProcess, which matches the argument
    ''' RunAsyncProcess received.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case IMPORTAR_XML
                If resultadorImportXML Then
                    MsgBox(IMPORTACION_EXITO_MSGBOX, MsgBoxStyle.Information, APLICACION, IMPORTACIONES_TITULO)
                    dtImportaciones = ImportHelper.ConsultarImportaciones()
                    DialogImp.DG.DSource = dtImportaciones
                    DialogImp.DG.SetearGrilla()
                Else
                    MsgBox(IMPORTACION_NO_EXITO_MSGBOX, MsgBoxStyle.Information, APLICACION, IMPORTACIONES_TITULO)
                End If

            Case MOSTRAR_DATOS
                ConfigurarControles()
                ' Re-reads the import header by number through Validar and copies its values into
                ' the panel. TIPREP is set through Valor(True).
                Dim impt As New IMPORTACIONES(Ent) With {.NUMERO_ = nroImportacion}
                impt.Validar()
                DPImportacion.items(NUMERO_IMP).Valor = impt.NUMERO_
                DPImportacion.items(NOMBRE).Valor = impt.NOMBRE_
                DPImportacion.items(DESCRI).Valor = impt.DESCRI_
                DPImportacion.items(TIPREP).Valor(True) = impt.TIPREP_
                DPImportacion.items(DEBE_IMPORTAR).Valor = impt.SEPARA_
                DPImportacion.items(SQLFIN).Valor = impt.SQLFIN_
                DPImportacion.items(TIPVAR_).Valor = impt.TIPVAR_
                ' ULTIMP_ compared with Nothing means its default value, so an unset last-import
                ' value leaves DESDE_A untouched.
                If impt.ULTIMP_ <> Nothing Then
                    DPImportacion.items(DESDE_A).Valor = impt.ULTIMP_
                End If
                ' Selects the first detail row so the detail-dependent controls start from a row.
                DGDetImp.SeleccionarFila(0)
            Case VALIDAR
                ' On success the form closes. Otherwise the returned text is appended to the error
                ' message and the form stays open for correction.
                If ResultGrabacion = TODO_OK Then
                    MsgBox(CORRIDO_Y_GRABADO_EXITO, MsgBoxStyle.Information, APLICACION, IMPORTACIONES_TITULO)
                    Close()
                Else
                    MsgBox(COMPLACIO_Y_SQL & ResultGrabacion, MsgBoxStyle.Critical, APLICACION, IMPORTACIONES_TITULO)
                End If

        End Select

        ' Runs for every process, including unmatched ones, so the wait cursor set in
        ' RunAsyncProcess is always cleared.
        Cursor.Current = Cursors.Default

    End Sub
#End Region

#End Region

End Class
