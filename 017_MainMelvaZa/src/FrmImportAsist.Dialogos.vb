' Builds the modal dialogs of the import assistant form and resets its layout. The dialogs cover
' the import list, the file preview, field combination, test output and fields to define. Each
' dialog method creates a fresh Dialogos, fills its grid columns (ItemsDG), panel fields (ItemsDP)
' and buttons (ItemsBT), and calls Mostrar last, so all setup must be done before display. The
' data comes from ImportHelper, from selection fields such as drDetalleSelec, drCampoSelec and
' indexCampoSelec, and from dtCamposADef. LimpiarControles switches the layout between massive
' mode and individual mode.
Imports Comunes.FuncionesComunes
Imports BaseForms

Partial Public Class FrmImportAsist
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' These controls are declared WithEvents so that Handles clauses in the class can bind to
    ''' their events; replacing an instance rebinds those handlers to the new object.
    ''' </summary>
    Friend WithEvents tbl As TableLayoutPanel
    Friend WithEvents nav1 As Krypton.Docking.KryptonDockableNavigator
    Friend WithEvents DPFormato As BaseForms.DataPanel
    Friend WithEvents DialogPrevi As BaseForms.Dialogos
    Friend WithEvents DialogCombinacion As BaseForms.Dialogos
    Friend WithEvents DialogPrueba As BaseForms.Dialogos
    Friend WithEvents DialogCamposAdef As BaseForms.Dialogos

    ''' <summary>
    ''' Nothing until CrearListaTiposDato runs; each pair uses the same string as key and display
    ''' text.
    ''' </summary>
    Private lsTiposDato As List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' Nothing until CrearListaAcciones runs; key and display text are identical for each action.
    ''' </summary>
    Private lsAcciones As List(Of KeyValuePair(Of String, String))

    ''' <summary>
    ''' ReadOnly, so the same OpenFileDialog is reused on every call to SeleccionarPathArchivo,
    ''' which rewrites Filter and FilterIndex each time.
    ''' </summary>
    Private ReadOnly openFileDialog As OpenFileDialog

    ''' <summary>
    ''' Must hold a table with the columns id_, orden_, detalleid_, codigo_, nombre_, tipo_,
    ''' requerido_ and valor_ before MostrarDialogoCampADef runs, because that method iterates its
    ''' Rows.
    ''' </summary>
    Private dtCamposADef As DataTable
    ''' <summary>
    ''' Reset to False each time the "Campos a Definir" dialog is rebuilt.
    ''' </summary>
    Private camposADefCargados As Boolean

#Region "Funciones Grilla-Grillas"

    ''' <summary>
    ''' Re-queries the import list on every call, so the grid shows current data. It also overwrites
    ''' dtImportaciones, which the rest of the class shares. Editing buttons are grouped under
    ''' "Modificación" and the delete button under "Delete".
    ''' </summary>
    Private Sub MostrarDialogoImportaciones()
        DialogImp = New Dialogos
        dtImportaciones = ImportHelper.ConsultarImportaciones
        With DialogImp
            .Titulo = "Importaciones"
            .Tipo = TiposDeDialogos.OK
            .Dt = dtImportaciones
            .ConTotales = False
            .TipoGrilla = TiposDeGrillas.Especifica
            .ItemsDG.Add("NUMERO_", "Numero", 10, "", Nothing)
            .ItemsDG.Add("TITULO_", "Titulo", 60, "", Nothing)
            .ItemsDG.Add("ENTIDAD_", "Entidad", 10, "", Nothing)
            ' The Previsualizar column is rendered as a button inside each grid row rather than as
            ' a text cell.
            .ItemsDG.Add("PREVISUALIZAR", "Previsualizar", 10, "", Nothing).TipoControl = TiposDeControl.BotonGrilla
            .ItemsDG.Add("Masivo_", "Masivo", 10, "", Nothing)
            .ItemsBT.Clear()
            .ItemsBT.Add("CambiarAModif", "Editar", TiposDeControl.Boton, , , , , , , , , 0, , True).Grupo = "Modificación"
            .ItemsBT.Add("NuevoRegistro", "Nuevo", TiposDeControl.Boton, , , , , , , , , 0, , True).Grupo = "Modificación"
            .ItemsBT.Add("ModificarRegistro", "Guardar", TiposDeControl.Boton, , , , , , , , , 0, , True)
            .ItemsBT.Add("Cancelar", "Cancelar", TiposDeControl.Boton, , , , , , , , , 0, , True)
            .ItemsBT.Add("BorrarRegistro", "Borrar", TiposDeControl.Boton, , , , , , , , , 0, , True).Grupo = "Delete"
            .ItemsBT.Add("RefrescarGrilla", "Refrescar", TiposDeControl.Boton, , , , , , , , , 0, , True)
            .Mostrar("Importaciones", 760, 0, ModoDialog.OK)
        End With
    End Sub

    ''' <summary>
    ''' Looks up the file definition by its NUMERO_ in a freshly queried dtArchivos and shows up to
    ''' cantFilas rows (20 by default). If no row matches, indexing the empty Select result with (0)
    ''' throws, and the Catch rethrows that exception to the caller.
    ''' </summary>
    Private Sub MostrarDialogoPrevisualizacion(ByVal numArchivo As Integer, Optional ByVal cantFilas As Integer = 20)
        DialogPrevi = New Dialogos
        dtArchivos = ImportHelper.ConsultarArchivos
        Try
            Dim drArchivo As DataRow = dtArchivos.Select("NUMERO_=" & numArchivo)(0)
            Dim archivo As New ARCHIVOSIMP(Ent)
            archivo.SetProperty(drArchivo)

            ' An empty PATH_ aborts with a message and never reaches PrevisualizarArchivo, so no
            ' dialog is shown.
            If String.IsNullOrEmpty(archivo.PATH_) Then
                MsgBox("El campo 'Path' del archivo se encuentra vacío. Editar el mismo y colocar la ruta del archivo o presionar 'Copiar' y pegar la ruta desde el explorador", vbInformation, "Archivos", "Vacios")
                Exit Sub
            End If

            Dim dtResultado As DataTable = ImportHelper.PrevisualizarArchivo(archivo, cantFilas)

            With DialogPrevi
                .Tipo = TiposDeDialogos.OK
                .Dt = dtResultado
                .ItemsDG.Clear()
                ' Columns are defined only when the preview returned rows. An empty result still
                ' opens the dialog, but with no column definitions. Each column gets width 5 and
                ' uses its own name as the header.
                If dtResultado.Rows.Count > 0 Then
                    For i As Integer = 0 To dtResultado.Columns.Count - 1
                        Dim columna = dtResultado.Columns(i).ColumnName
                        .ItemsDG.Add(columna, columna, 5, "", Nothing)
                    Next
                End If
            End With
            DialogPrevi.DGScrolleable = True
            ' The title combines the file name and its type, for example "Archivo X (T)". The
            ' dialog opens in selection mode at 1000x600.
            DialogPrevi.Mostrar("Archivo " & archivo.NOMBRE_ & " (" & archivo.TIPO_ & ")", 1000, 600, ModoDialog.Seleccion)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub MostrarDialogoCombinacionCampos()
        ' Both a selected detail row and a selected field are required; otherwise the method
        ' returns without building anything.
        If drDetalleSelec Is Nothing Or drCampoSelec Is Nothing Then Exit Sub
        DialogCombinacion = New Dialogos
        ' IMPORTACIONES_ID is read as a string and converted back to Int32 before the lookup, so a
        ' null value passes through NNString/NNInt32 instead of a direct cast.
        Dim nroImportacion = NNString(drDetalleSelec("IMPORTACIONES_ID"))
        Dim lsCamposImportacion = ImportHelper.ObtenerCamposArchivo(NNInt32(nroImportacion))

        Dim dtCampos As New DataTable

        dtCampos.Columns.Add("Codigo")
        dtCampos.Columns.Add("Nombre")

        ' Each key/value pair returned for the import becomes one row, with Codigo taken from the
        ' key and Nombre from the value.
        For Each campo In lsCamposImportacion
            Dim dr = dtCampos.NewRow
            dr("Codigo") = campo.Key
            dr("Nombre") = campo.Value
            dtCampos.Rows.Add(dr)
        Next

        With Me.DialogCombinacion
            .Titulo = "Combinacion Campos"
            .Tipo = TiposDeDialogos.Seleccion_Normal
            .TipoGrilla = TiposDeGrillas.EditableNuevaEspecifica
            .Estado = EstadosPanel.none
            .DPTipoCabecera = Krypton.Navigator.NavigatorMode.Panel
            .AlturaGrilla = 300
            .ConTotales = False
            ' Codigo is kept hidden so each row still carries its key. Nombre is read-only. Orden_
            ' has a blank header, is shown as a row button and has no matching column in dtCampos.
            .ItemsDG.Add("Codigo", "Codigo", 10, "", Nothing).Oculto = True
            .ItemsDG.Add("Nombre", "Nombre", 70, "", Nothing).SoloLectura = True
            .ItemsDG.Add("Orden_", "", 10, "", Nothing)
            .ItemsDG.Item("Orden_").TipoControl = TiposDeControl.BotonGrilla
            .Dt = dtCampos
            .ItemsDP.Clear()
            .ItemsDP.Add("Codigo_", "Codigo", TiposDeControl.Texto, , , , , , , , , 0, , True).Oculto = True
            .ItemsDP.Add("Nombre_", "Nombre", TiposDeControl.Texto, , , , , , , , , 0, , True)
            ' Preloads the panel's Codigo_ field with the index of the currently selected field.
            .DPParams.Add("Codigo_", indexCampoSelec)
            .ItemsBT.Clear()
            .ItemsBT.Add("GuardarSimple", "GUARDAR", TiposDeControl.Boton, , , , , , , , , 0, , True)
            .ItemsBT.Add("Cancelar", "CANCELAR", TiposDeControl.Boton, , , , , , , , , 0, , True)
            .Mostrar("", 500, 450, ModoDialog.OK)
        End With
    End Sub

    ''' <summary>
    ''' Creates one grid column per column of every table in dsPrueba. Each column is tagged with
    ''' its table name as Tab, so the columns of each table are grouped apart. The width is half the
    ''' form width, rounded with Math.Round's default to-even rule: a form 1201 wide gives 600.5,
    ''' which rounds to 600.
    ''' </summary>
    Private Sub MostrarDialogoPrueba(ByVal dsPrueba As DataSet)
        Try
            DialogPrueba = New Dialogos
            With Me.DialogPrueba
                .Nombre = "Informe"
                .Tipo = TiposDeDialogos.Informe
                .ConTotales = False
                .DGScrolleable = True
                .DS = dsPrueba
                For Each dt As DataTable In dsPrueba.Tables
                    For Each col As DataColumn In dt.Columns
                        .ItemsDG.Add(col.ColumnName, col.ColumnName, TiposDeControl.Texto).Tab = dt.TableName
                    Next
                Next
            End With
            DialogPrueba.Mostrar("Salida Prueba", NNInt32(Math.Round(Me.Width / 2)), 600, ModoDialog.OK)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds four panel fields for each row of dtCamposADef: detalleId, codigo, nombre and valor.
    ''' Each name gets the suffix "O{id}_{orden}"; for example id 7 and orden 3 give "valor_O7_3",
    ''' with keys ", key1=7, key2=3". Names are distinct only while each (id, orden) pair is unique.
    ''' </summary>
    Private Sub MostrarDialogoCampADef()
        DialogCamposAdef = New Dialogos
        camposADefCargados = False
        With DialogCamposAdef
            .Titulo = "Campos a Definir"
            .Tipo = TiposDeDialogos.SoloAceptar
            .Estado = EstadosPanel.none
            .DPNOTomarValPorDefecto = True
            .Dt = dtCamposADef
            .DPColspan = 4
            For Each drCampoADef As DataRow In dtCamposADef.Rows
                Dim id As Integer = NNInt32(drCampoADef("id_"))
                Dim orden As Integer = NNInt32(drCampoADef("orden_"))
                Dim idDet As Integer = NNInt32(drCampoADef("detalleid_"))
                Dim codigo As String = NNString(drCampoADef("codigo_"))
                Dim nombre As String = NNString(drCampoADef("nombre_"))
                Dim tipo As String = NNString(drCampoADef("tipo_"))
                Dim requerido As String = NNString(drCampoADef("requerido_"))
                Dim valor As String = NNString(drCampoADef("valor_"))
                Dim orden_str As String = "O" & CStr(id) & "_" & CStr(orden)
                Dim keys_Str As String = ", key1=" & CStr(id) & ", key2=" & CStr(orden)
                .ItemsDP.Add("detalleId_" & orden_str, "detalleId", TiposDeControl.Texto, , , , , orden, keys_Str).Valor = idDet
                .ItemsDP.Add("codigo_" & orden_str, "codigo", TiposDeControl.Texto, , , , , codigo, keys_Str).Valor = codigo
                .ItemsDP.Add("nombre_" & orden_str, "nombre", TiposDeControl.Texto, , , , , nombre, keys_Str).Valor = nombre
                ' Rows whose requerido_ is NO, or is anything other than "S" or CARACTER_VACIO,
                ' have their three descriptive fields hidden while the valor field stays visible.
                ' Accepted rows have requerido replaced by SI. That value then becomes the caption
                ' of the valor field, so a row with "S" is captioned SI, while a row with "X"
                ' keeps "X" as its caption.
                If (requerido = NO) Or (requerido <> "S" And requerido <> CARACTER_VACIO) Then
                    .ItemsDP.Item("detalleId_" & orden_str).Oculto = True
                    .ItemsDP.Item("codigo_" & orden_str).Oculto = True
                    .ItemsDP.Item("nombre_" & orden_str).Oculto = True
                Else
                    requerido = SI
                End If
                ' valor_ = "S" produces a checkbox. Otherwise tipo_ must be a full .NET type name:
                ' "System.Int32" maps to Numero_Entero, and unknown names fall back to Texto.
                If valor = "S" Then
                    .ItemsDP.Add("valor_" & orden_str, requerido, TiposDeControl.Check, , , , , , keys_Str)
                Else
                    Dim c As TiposDeControl
                    Select Case tipo
                        Case "System.Decimal"
                            c = TiposDeControl.Numero_Real
                            Exit Select
                        Case "System.DateTime"
                            c = TiposDeControl.Fecha
                            Exit Select
                        Case "System.Int32"
                            c = TiposDeControl.Numero_Entero
                            Exit Select
                        Case Else
                            c = TiposDeControl.Texto
                    End Select
                    ' Type.GetType returns Nothing for names it cannot resolve, so a Texto field
                    ' can be added with no data type.
                    .ItemsDP.Add("valor_" & orden_str, requerido, c, , , , System.Type.GetType(tipo), , keys_Str)
                End If
            Next
            .ItemsBT.Clear()
            .ItemsBT.Add("GuardarSimple", "GUARDAR", TiposDeControl.Boton, , , , , , , , , 0, , True)
            .ItemsBT.Add("Cancelar", "CANCELAR", TiposDeControl.Boton, , , , , , , , , 0, , True)
        End With
        ' The height is omitted, so the dialog uses Mostrar's default height at a width of 800.
        DialogCamposAdef.Mostrar("Campos a Definir", 800, , ModoDialog.OK)
    End Sub

    ''' <summary>
    ''' For non-PDF definitions, the filter offers only the definition's own pattern, built as "*"
    ''' followed by TIPO_ exactly as stored. A PDF definition instead offers CSV, XLS, DATA and XML.
    ''' The result is "" both on cancel and on any result other than OK, so callers must treat "" as
    ''' no selection.
    ''' </summary>
    Private Function SeleccionarPathArchivo(ByVal archivo As ARCHIVOSIMP) As String
        If archivo.TIPO_ <> FORMATO_PDF Then
            openFileDialog.Filter = archivo.NOMBRE_ & " |*" & archivo.TIPO_
        Else
            openFileDialog.Filter = "Tipos Soportados |*.CSV;*.XLS;*.DATA;*.XML|CSV |*.CSV|XLS |*.XLS|DATA |*.DATA|XML |*.XML"
        End If
        ' FilterIndex is 1-based, so this preselects the first filter in the list.
        openFileDialog.FilterIndex = 1
        Dim dlgResult As DialogResult = openFileDialog.ShowDialog()
        If dlgResult = DialogResult.Cancel Then
            Return ""
        ElseIf dlgResult <> DialogResult.OK Then
            MsgBox("Error al seleccionar el Archivo. Intentar nuevamente" & vbCrLf & archivo.NOMBRE_ & " (" & archivo.TIPO_ & ")", MsgBoxStyle.Critical, "Error en Archivo", "Valor de retorno inesperado")
            Return ""
        Else
            Return openFileDialog.FileName
        End If
    End Function

#End Region

#Region "Funciones Importacion"

    Private WithEvents txt As Krypton.Toolkit.KryptonTextBox
    Private WithEvents DGTemp As Grilla

    ''' <summary>
    ''' In massive mode the detail grids and navigator are hidden. A read-only guidance textbox goes
    ''' into table row 1 and a template grid DGTemp into row 2, and both span two columns. In
    ''' individual mode the regular controls are shown again and the shared ImportHelper state and
    ''' all panel and grid items are cleared.
    ''' </summary>
    Private Sub LimpiarControles()
        If SoyMasivo Then
            DGDetImp.Visible = False
            DGCampos.Visible = False
            nav1.Visible = False
            txt = New Krypton.Toolkit.KryptonTextBox
            tbl.Controls.Add(txt, 0, 1)
            tbl.SetColumnSpan(txt, 2)
            txt.Dock = DockStyle.Fill
            txt.ScrollBars = ScrollBars.Both
            txt.Multiline = True
            txt.ReadOnly = True
            txt.Text = "Valores recomendables dentro del archivo de importación para importación masiva:" & vbNewLine &
             "IMPORT: 'M'" & vbNewLine &
             "ORIGEN: Según corresponda" & vbNewLine &
             "TIPO_IMP: Codigo del Archivo Importación" & vbNewLine &
             "TIPO_IMP: Titulo (o Distinto al Codigo) si fuese necesario" & vbNewLine &
             "NRO_IMP: Se puede dejar vacio porque se va a cambiar en cada importación" & vbNewLine &
             vbNewLine &
             "FIL_INI: Numero de Fila donde comienza la importación. (LO MODIFICAREMOS CON PREVISUALIZAR)" & vbNewLine &
             "FIL_FIN: Dejarlo vacio" & vbNewLine &
             vbNewLine &
             "COL, HOJA, CODIGO, NOMBRE, DES, TIPO_CHK, TIPO_DAT, TRANS, FORMULA: Mismos valores que el carga individual." & vbNewLine &
             "ACT_CHK: Para esta columna se debe dejar o poner 'S'. Esto se hace con la importación masiva, para que se complete toda la info y se valide previamente" & vbNewLine &
             vbNewLine &
             "IMPUTA_SIN_CUENTA y TIPO DE CONCEPTO no serían necesarios para este proceso."
            ' DGTemp lists the column layout expected in a massive import file; its item keys do
            ' not always match the header text, for example SUELDO_ is shown as SUELDO_BASICO_.
            DGTemp = New Grilla
            tbl.Controls.Add(DGTemp, 0, 2)
            tbl.SetColumnSpan(DGTemp, 2)
            With DGTemp
                .Dock = DockStyle.Fill
                .Items.Add("IMPORT_", "IMPORT", 5, "", Nothing)
                .Items.Add("ORIGEN_", "ORIGEN", 50, "", Nothing)
                .Items.Add("TIPO_IMP", "TIPO_IMP", 5, "", Nothing)
                .Items.Add("NRO_IMP_", "NRO_IMP", 5, "", Nothing)
                .Items.Add("FIL_INI_", "FIL_INI", 5, "", Nothing)
                .Items.Add("FIL_FIN_", "FIL_FIN", 5, "", Nothing)
                .Items.Add("COL_", "COL", 5, "", Nothing)
                .Items.Add("HOJA_", "HOJA", 5, "", Nothing)
                .Items.Add("CODIGO_", "CODIGO", 5, "", Nothing)
                .Items.Add("NOMBRE_", "NOMBRE", 5, "", Nothing)
                .Items.Add("DES_", "DES", 5, "", Nothing)
                .Items.Add("TIPO_CHK", "TIPO_CHK", 3, "", Nothing)
                .Items.Add("TIPO_DAT", "TIPO_DAT", 3, "", Nothing)
                .Items.Add("TRANS_", "TRANS", 3, "", Nothing)
                .Items.Add("FORMULA", "FORMULA", 3, "", Nothing)
                .Items.Add("IMPUTA_SIN_CUENTA", "IMPUTA_SIN_CUENTA", 3, "", Nothing)
                .Items.Add("TIPO_CONCEPTO", "TIPO_CONCEPTO", 3, "", Nothing)
                .Items.Add("REQUER_", "REQUER_", 3, "", Nothing)
                .Items.Add("VALOR_", "VALOR_", 3, "", Nothing)
                .Items.Add("TABLA_", "TABLA_", 3, "", Nothing)
                .Items.Add("COEFICIENTE_", "COEFICIENTE_", 3, "", Nothing)
                .Items.Add("FECHA_INICIO_", "FECHA_INICIO_", 3, "", Nothing)
                .Items.Add("FECHA_FIN_", "FECHA_FIN_", 3, "", Nothing)
                .Items.Add("RESULTADO_ANTERIOR_", "RESULTADO_ANTERIOR_", 3, "", Nothing)
                .Items.Add("PUNTO_INICIO_", "PUNTO_INICIO_", 3, "", Nothing)
                .Items.Add("PUNTO_FIN_", "PUNTO_FIN_", 3, "", Nothing)
                .Items.Add("BONOS_Y_CAS_", "BONOS_Y_CAS_", 3, "", Nothing)
                .Items.Add("DIAS_VACACIONES_PENDIENTES_", "DIAS_VACACIONES_PENDIENTES_", 3, "", Nothing)
                .Items.Add("DIAS_VACACIONES_DISPONIBLES_", "DIAS_VACACIONES_DISPONIBLES_", 3, "", Nothing)
                .Items.Add("SALDO_", "SALDO_", 3, "", Nothing)
                .Items.Add("DIAS_MES_", "DIAS_MES_", 3, "", Nothing)
                .Items.Add("HORAS_DIARIAS_", "HORAS_DIARIAS_", 3, "", Nothing)
                .Items.Add("HORAS_MENSUALES_", "HORAS_MENSUALES_", 3, "", Nothing)
                .Items.Add("SUELDO_", "SUELDO_BASICO_", 3, "", Nothing)
                .Items.Add("MINIMO_NO_IMPOSIBLE_", "MINIMO_NO_IMPOSIBLE_", 3, "", Nothing)
                .Items.Add("CONCEPTO_MINIMO_", "CONCEPTO_MINIMO_", 3, "", Nothing)
                .Items.Add("CODIGO_NO_IMPOSIBLE_", "CODIGO_NO_IMPOSIBLE_", 3, "", Nothing)
                .Items.Add("CONCEPTO_NO_IMPOSIBLE_", "CONCEPTO_NO_IMPOSIBLE_", 3, "", Nothing)
                .Items.Add("CONCEPTO_RESULTADO_ANTERIOR_", "CONCEPTO_RESULTADO_ANTERIOR_", 3, "", Nothing)
                .Items.Add("CODIGO_MINIMO_", "CODIGO_MINIMO_", 3, "", Nothing)
                .Items.Add("ACT_CHK_", "ACT_CHK", 3, "", Nothing)
                .Items.Add("COMENTARIO_", "COMENTARIO_", 3, "", Nothing)
                ' With DSource set to Nothing, SetearGrilla builds an empty template grid that has
                ' headers but no rows.
                .Tipo = TiposDeGrillas.Especifica
                .DSource = Nothing
                .SetearGrilla()
            End With
        Else
            DGDetImp.Visible = True
            DGCampos.Visible = True
            nav1.Visible = True
            ' The detail and field tables are set to Nothing, but lsDtAReemplazar becomes a new
            ' empty list, so code that iterates it does not meet Nothing.
            ImportHelper.DtDetallesImp = Nothing
            ImportHelper.DtCamposImp = Nothing
            ImportHelper.lsDtAReemplazar = New List(Of DataTable)
            DPImportacion.items.Clear()
            DGDetImp.Items.Clear()
            DGCampos.Items.Clear()
            DPFormula.items.Clear()
            DPFormato.items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' File types offered for an import definition. Key and display text are the same constant, so
    ''' the stored code is exactly the visible text.
    ''' </summary>
    Private Sub CrearListaTiposArchivo()
        lsTiposArchivo = New List(Of KeyValuePair(Of String, String)) From
            {
                New KeyValuePair(Of String, String)(FORMATO_PDF, FORMATO_PDF),
                New KeyValuePair(Of String, String)(FORMATO_TXT, FORMATO_TXT),
                New KeyValuePair(Of String, String)(FORMATO_CSV, FORMATO_CSV)
            }
    End Sub

    ''' <summary>
    ''' Data types for field definitions, where each constant serves as both the stored value and
    ''' the label.
    ''' </summary>
    Private Sub CrearListaTiposDato()
        lsTiposDato = New List(Of KeyValuePair(Of String, String)) From
            {
                New KeyValuePair(Of String, String)(TIPODATO_STRING, TIPODATO_STRING),
                New KeyValuePair(Of String, String)(TIPODATO_INTEGER, TIPODATO_INTEGER),
                New KeyValuePair(Of String, String)(TIPODATO_FLOAT, TIPODATO_FLOAT),
                New KeyValuePair(Of String, String)(TIPODATO_CURRENCY, TIPODATO_CURRENCY),
                New KeyValuePair(Of String, String)(TIPODATO_CURRENCY2, TIPODATO_CURRENCY2),
                New KeyValuePair(Of String, String)(TIPODATO_DATE, TIPODATO_DATE),
                New KeyValuePair(Of String, String)(TIPODATO_DATETIME, TIPODATO_DATETIME),
                New KeyValuePair(Of String, String)(TIPODATO_LOGICAL, TIPODATO_LOGICAL),
                New KeyValuePair(Of String, String)(TIPODATO_STRING_OEM, TIPODATO_STRING_OEM)
            }
    End Sub

    ''' <summary>
    ''' Actions that can be chosen for a field, where each constant is used as both the key and the
    ''' label.
    ''' </summary>
    Private Sub CrearListaAcciones()
        lsAcciones = New List(Of KeyValuePair(Of String, String)) From
            {
                New KeyValuePair(Of String, String)(JUSTIFICACION_MONTO, JUSTIFICACION_MONTO),
                New KeyValuePair(Of String, String)(ACTIVACION_MONTO, ACTIVACION_MONTO),
                New KeyValuePair(Of String, String)(RECALCULO, RECALCULO)
            }
    End Sub

#End Region

End Class
