Imports Comunes.FuncionesComunes
Imports BaseForms

''' <summary>
''' Start of the import set-up screen: it lists the saved imports in a dialog, shows the one chosen
''' (its details, fields and formulas) and joins the panels' and grids' events to their handlers.
''' </summary>
Partial Public Class FrmImportAsist

    ''' <summary>
    ''' The file dialog is created after InitializeComponent and lives as long as the form, so it
    ''' can be reused each time a file is chosen.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        openFileDialog = New OpenFileDialog
    End Sub

    ''' <summary>
    ''' The order matters: the lists and helpers come first, then the controls are built, and the
    ''' list of imports opens last, once the panels exist to show the import the user picks.
    ''' </summary>
    Private Sub FrmImportAsist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ImportHelper = New BEImportaciones(Ent)
        imp = New IMPORTACIONES(Ent)
        listaDetallesBorrados = New List(Of DataRow)
        listaCamposBorrados = New List(Of DataRow)
        listaArchiBorrados = New List(Of DataRow)
        ' The value -1 means no import is loaded and no detail or field is chosen, and DialogImp
        ' sets nroImportacion back to -1 when a new import is started.
        nroImportacion = -1
        indexDetalleSelec = -1
        indexCampoSelec = -1
        CrearListaTiposArchivo()
        CrearListaTiposDato()
        CrearListaAcciones()
        ConfigurarControles()
        MostrarDialogoImportaciones()
    End Sub

    ''' <summary>
    ''' Builds the import panel, the grids of details and fields and the formula and format panels.
    ''' </summary>
    Private Sub ConfigurarControles()
        With DPImportacion
            .PH = Ent.PH
            .items.Clear()
            ' The import number and the last-import date get an extra True argument that the other
            ' items do not get.
            .items.Add(NUMERO_IMP, "Número", TiposDeControl.TextoCorto, 0, True, Nothing, GetType(Integer), Nothing, Nothing, True)
            .items.Add(NOMBRE, "Nombre", TiposDeControl.TextoCorto, 50, False, Nothing, GetType(String))
            .items.Add(DESCRI, "Descripción", TiposDeControl.TextoCorto, 250, True, Nothing, GetType(String))
            .items.Add(TIPREP, "Tipo", TiposDeControl.Combo, 0, True, Nothing, GetType(Integer))
            .items.Add(DEBE_IMPORTAR, "Separador", TiposDeControl.TextoCorto, 100, True, Nothing, GetType(String))
            .items.Add(TIPVAR_, "Tipo de acarreo", TiposDeControl.Combo, 0, True, Nothing, GetType(Integer))
            .items.Add(DESDE_A, "Última importación", TiposDeControl.Fecha, 0, True, Nothing, GetType(Date), Nothing, Nothing, True)
            .items.Add(SQLFIN, "Sql final", TiposDeControl.TextoLargo, 0, True, Nothing, GetType(String))
            .ReCrearControles()
        End With
        With DGDetImp
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("NUMERO_", "Nro.", 8, "", Nothing)
            .Items.Add(TABLAS, "Tabla", 30, "", Nothing)
            .Items.Add("ACCION_", "Acción", 20, "", Nothing)
            .Items.Add(ARCHIVOIMP, "Archivo", 10, "", Nothing)
            .Items.Add("ORDEN_", "Orden", 8, "", Nothing)
        End With
        With DGCampos
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("CAMPO_", "Columna del archivo", 25, "", Nothing)
            .Items.Add(CAMP, "Campo", 25, "", Nothing)
            .Items.Add(TIPED, "Tipo", 15, "", Nothing)
            ' The Fórmula checkbox decides, through SetearCeldaCampo, whether the field's value
            ' cell can be edited.
            .Items.Add(SELECCIONADO, "Fórmula", 8, "", Nothing).TipoControl = TiposDeControl.CheckBox
            .Items.Add(TIPOEDIT, "Valor", 25, "", Nothing)
        End With
        With DPFormula
            .PH = Ent.PH
            .items.Clear()
            ' Each option becomes a checkbox whose caption is the constant's value with
            ' underscores turned into spaces, so A_B shows as A B.
            For Each opcion As String In {INSERTAR_CAMPO, ORIGEN_IMPORTACION, ULT_VALOR_ARCHIVO, POR_NOMBRE_CAMPO, AGREGA_FECHA, CONCATENAR_CAMPOS, OPERACION, FORMULA_AYUDA}
                .items.Add(opcion, opcion.Replace("_", " "), TiposDeControl.CheckBox, 0, True, Nothing, GetType(Boolean))
            Next
            ' AMPLIAR holds the formula text of the chosen field, which
            ' DGCampos_CambioFilaSeleccionada loads into the panel.
            .items.Add(AMPLIAR, "Fórmula", TiposDeControl.TextoLargo, 0, True, Nothing, GetType(String))
            .ReCrearControles()
        End With
        With DPFormato
            .PH = Ent.PH
            .items.Clear()
            .items.Add(FORMATO_SEPARADOR, "Separador de valores", TiposDeControl.TextoCorto, 5, True, Nothing, GetType(String))
            .ReCrearControles()
        End With
    End Sub

    ''' <summary>
    ''' Puts a formula in the field chosen: the kind alone (a function, or nothing to clear it), a
    ''' value given to a function, or the text the user wrote.
    ''' </summary>
    Private Sub SetearFormulaCampo(ByVal tipo As String, ByVal valor As String)
        ' When no field is chosen, nothing changes.
        If drCampoSelec Is Nothing Then Exit Sub
        Dim formula As String
        ' With tipo X, a missing value or a value equal to X stores X. If the value is the
        ' function text, its () becomes (X), so F() would become F(X). Any other value is stored
        ' as written.
        If valor Is Nothing OrElse valor = tipo Then
            formula = NNString(tipo)
        ElseIf valor = FUNCION_VALOR_STRING Then
            formula = valor.Replace("()", "(" & tipo & ")")
        Else
            formula = valor
        End If
        ' The formula goes into the chosen field's DataRow, and the grid only shows the change
        ' once the cell is refreshed below.
        drCampoSelec(COL_FING) = formula
        ' The bounds check stops an index kept from an earlier set of rows from pointing past the
        ' grid after it was reloaded.
        If indexCampoSelec >= 0 AndAlso indexCampoSelec < DGCampos.DG.Rows.Count Then
            SetearCeldaCampo(DGCampos.DG.Rows(indexCampoSelec), NNBoolean(drCampoSelec(SELECCIONADO)))
        End If
    End Sub

    ''' <summary>
    ''' A field with a formula shows it in its value cell, which the user may then edit; one without
    ''' shows the placeholder and is read-only.
    ''' </summary>
    Private Sub SetearCeldaCampo(ByVal row As DataGridViewRow, ByVal conFormula As Boolean)
        Dim celda As DataGridViewCell = row.Cells(TIPOEDIT)
        celda.ReadOnly = Not conFormula
        If conFormula Then
            ' Once a formula is turned on, a cell that shows VALIDACION_OK is replaced by the
            ' SIN_FORMULA placeholder.
            If NNString(celda.Value) = VALIDACION_OK Then celda.Value = SIN_FORMULA
            ' Editable formula cells get a light orange background, and the placeholder is shown
            ' in grey so it cannot be mistaken for a real formula.
            celda.Style.BackColor = Color.FromArgb(255, 240, 210)
            celda.Style.ForeColor = If(NNString(celda.Value) = SIN_FORMULA, Color.Gray, Color.Black)
        Else
            ' Color.Empty clears the cell's own colour, so the grid's default style shows again.
            celda.Style.BackColor = Color.Empty
            celda.Style.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>The separator of the values of the field chosen, as its format.</summary>
    Private Sub SetearSeparadorCampo(ByVal separador As String)
        ' The separator is stored in the chosen field's FORMAT_ column, and does nothing when no
        ' field is chosen.
        If drCampoSelec Is Nothing Then Exit Sub
        drCampoSelec("FORMAT_") = separador
    End Sub

    ''' <summary>
    ''' The field chosen: its formula and separator go to the formula and format panels.
    ''' </summary>
    Private Sub DGCampos_CambioFilaSeleccionada(ByVal row As DataGridViewRow) Handles DGCampos.CambioFilaSeleccionada
        If row Is Nothing Then Exit Sub
        ' The DataRow and its index are kept, so the formula and separator setters can write to
        ' this same field later.
        drCampoSelec = DGCampos.GetDataRow(row)
        indexCampoSelec = row.Index
        If drCampoSelec Is Nothing Then Exit Sub
        ' The flag is True only while the two panel values are loaded from the row, which marks
        ' that load apart from a user's edit.
        RecuperandoPanelFormula = True
        DPFormula.items(AMPLIAR).Valor = NNString(drCampoSelec(COL_FING))
        DPFormato.items(FORMATO_SEPARADOR).Valor = NNString(drCampoSelec("FORMAT_"))
        RecuperandoPanelFormula = False
    End Sub

    ''' <summary>The detail chosen: the grid of fields shows its fields.</summary>
    Private Sub DGDetImp_CambioFilaSeleccionada(ByVal row As DataGridViewRow) Handles DGDetImp.CambioFilaSeleccionada
        If row Is Nothing Then Exit Sub
        drDetalleSelec = DGDetImp.GetDataRow(row)
        indexDetalleSelec = row.Index
        If drDetalleSelec Is Nothing Then Exit Sub
        ' The view keeps only the fields of this detail; for example, detail NUMERO_ 5 gives the
        ' filter DETIMP_ = 5.
        Dim campos As New DataView(ImportHelper.DtCamposImp) With {.RowFilter = "DETIMP_ = " & NNInt32(drDetalleSelec("NUMERO_"))}
        ' The old field selection is cleared because it belonged to the detail shown before.
        drCampoSelec = Nothing
        indexCampoSelec = -1
        ' ToTable builds a new table, so the grid works on copies of the fields, and edits made
        ' there do not change ImportHelper.DtCamposImp on their own.
        DGCampos.DSource = campos.ToTable
        DGCampos.SetearGrilla()
    End Sub

    ''' <summary>The buttons of the list of imports.</summary>
    Private Sub DialogImp_HizoClick(ByVal d As DataItem) Handles DialogImp.BTOpciones_HizoClick
        Select Case d.Nombre
            Case "NuevoRegistro"
                ' A new import clears the number, closes the list and rebuilds empty panels.
                modificando = False
                nroImportacion = -1
                DialogImp.Cerrar()
                ConfigurarControles()
            Case "CambiarAModif"
                ' Without a selected row, the click does nothing and the list stays open.
                If DialogImp.DG.FilaSeleccionada Is Nothing Then Exit Sub
                modificando = True
                nroImportacion = NNInt32(DialogImp.DG.FilaSeleccionada("NUMERO_"))
                DialogImp.Cerrar()
                ' The import is loaded in the background with MOSTRAR_DATOS, but if BW1 is busy
                ' the list is already closed and nothing is loaded.
                If Not BW1.IsBusy Then BW1.RunWorkerAsync(MOSTRAR_DATOS)
            Case "ModificarRegistro"
                DialogImp.Cerrar()
                ' Validation runs in the background only when the import panel has no errors and
                ' BW1 is idle.
                If Not DPImportacion.HayErrores AndAlso Not BW1.IsBusy Then BW1.RunWorkerAsync(VALIDAR)
            Case "BorrarRegistro"
                If DialogImp.DG.FilaSeleccionada Is Nothing Then Exit Sub
                ' After the delete, the list is read again and stays open on screen.
                ImportHelper.EliminarImportacion(NNInt32(DialogImp.DG.FilaSeleccionada("NUMERO_")))
                DialogImp.DG.DSource = ImportHelper.ConsultarImportaciones
                DialogImp.DG.SetearGrilla()
            Case "RefrescarGrilla"
                DialogImp.DG.DSource = ImportHelper.ConsultarImportaciones
                DialogImp.DG.SetearGrilla()
            Case "Cancelar"
                DialogImp.Cerrar()
        End Select
    End Sub

    ' The panels' and grids' events, joined to the handlers of the screen.
    Private Sub DGCampos_BorrandoFila_(ByRef e As DataGridViewRowCancelEventArgs) Handles DGCampos.BorrandoFila
        ' Each wrapper passes the event's arguments on unchanged, including those passed ByRef, so
        ' what the handler sets reaches the grid or panel that raised the event.
        DGCampos_BorrandoFila(e)
    End Sub
    Private Sub DGCampos_CeldaValidada_(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGCampos.CeldaValidada
        DGCampos_CeldaValidada(row, Campo, e)
    End Sub
    Private Sub DGCampos_CeldaEntro_(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGCampos.CeldaEntro
        DGCampos_CeldaEntro(row, Campo, e)
    End Sub
    Private Sub DGCampos_CheckClick_(row As DataGridViewRow, Campo As String, Checked As Boolean) Handles DGCampos.CheckClick
        DGCampos_CheckClick(row, Campo, Checked)
    End Sub
    Private Sub DGCampos_FinalizoSeteoGrilla_(dg As DataGridView, dt As DataTable) Handles DGCampos.FinalizoSeteoGrilla
        DGCampos_FinalizoSeteoGrilla(dg, dt)
    End Sub
    Private Sub DPFormula_HizoCheck_(d As DataItem) Handles DPFormula.HizoCheck
        DPFormula_HizoCheck(d)
    End Sub
    Private Sub DPFormula_ValidarCampo_(d As DataItem) Handles DPFormula.ValidarCampo
        ' The validation of DPFormula goes to DPFormula_ValidarCamp.
        DPFormula_ValidarCamp(d)
    End Sub
    Private Sub DPFormato_ValidarCampo_(d As DataItem) Handles DPFormato.ValidarCampo
        DPFormato_ValidarCampo(d)
    End Sub
    Private Sub DPImportacion_NecesitoComboBox_(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPImportacion.NecesitoComboBox
        ' The combo is passed ByRef, so the shared DP_NecesitoComboBox can fill it or replace it
        ' for the panel.
        DP_NecesitoComboBox(d, cbo)
    End Sub
    Private Sub DPImportacion_ValidarCampo_(d As DataItem) Handles DPImportacion.ValidarCampo
        DPImportacion_ValidarCampo(d)
    End Sub

End Class
