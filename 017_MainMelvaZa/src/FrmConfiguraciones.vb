' Shows portal and local configuration entries in two grouped grids, shows the selected portal
' entry in a card panel, and moves configuration groups to and from JSON files. On load both
' tables are fetched, then the grids and button panels are built around them; F5 fetches both
' again. Selecting a portal row stores it in drConfigSel, loads its detail text into that same row
' and then copies the row into the card panel, so the detail lookup must come before the panel
' fill. Double-click, export and import all work from the current selection or a file and show
' their results through the shared dialog field.
Imports BaseForms
Imports SylaVel
Imports Krypton.Toolkit
Imports Newtonsoft.Json
Imports System.IO
Imports SylaVel.Entorno
Imports Comunes
Imports Krypton.Toolkit.Suite.Extended.Outlook.Grid
Imports System.ComponentModel
Imports Newtonsoft.Json.Linq

Partial Public Class FrmConfiguraciones
    Inherits FrmBase


    ''' <summary>
    ''' Created in InicializarForm from the form's environment object.
    ''' </summary>
    Dim sis As Sistema
    Dim dtConfigPortal As DataTable
    Dim dtConfigLocal As DataTable
    ''' <summary>
    ''' Portal row last selected in DGDatosPortal; ConsultarDetalleConfig writes the fetched detail
    ''' into its attachment column, and the card panel, the detail dialog and its title all read
    ''' from it.
    ''' </summary>
    Dim drConfigSel As DataRow
    ''' <summary>
    ''' Path chosen in the open-file dialog, kept after ImportarConfig returns.
    ''' </summary>
    Dim pathArchivoImport As String

    Sub FrmConfiguraciones_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        InicializarForm()
        ConfigurarControles()
    End Sub

    ''' <summary>
    ''' F5 reloads both tables and rebinds the grids; load errors go to the shared exception
    ''' handler. The key is still passed to the base in every case, so other handling of F5 and
    ''' other keys carries on.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean


        If keyData = Keys.F5 Then
            Try
                dtConfigPortal = Ent.Config.ObtenerConfigPortal()
                dtConfigLocal = Ent.Config.ConsultarConfigSistema()
                Me.DGDatosPortal.DSource = dtConfigPortal
                Me.DGDatosLocales.DSource = dtConfigLocal
            Catch ex As Exception
                Excepciones.ProcesarExcepciones(ex)
            End Try
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' A Nothing row is ignored. The two calls must stay in this order: SetDatosConfigPortal reads
    ''' the attachment value that ConsultarDetalleConfig has just stored in drConfigSel.
    ''' </summary>
    Protected Friend Sub DGDatosPortal_CambioFilaSeleccionada(r As DataGridViewRow) Handles DGDatosPortal.CambioFilaSeleccionada

        If r Is Nothing Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        Me.drConfigSel = Me.DGDatosPortal.GetDataRow(r)

        Me.ConsultarDetalleConfig()

        Me.SetDatosConfigPortal()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Passes the attachment value of the last selected row, so it relies on a prior selection
    ''' having set drConfigSel.
    ''' </summary>
    Protected Friend Sub DGDatosPortal_DobleClick(sender As Object, e As EventArgs) Handles DGDatosPortal.DobleClick
        VerDetalleConfig(Me.drConfigSel(DGDatosPortal.Db.tAdjunto))
    End Sub

    ''' <summary>
    ''' Shared by both button panels; the clicked item is matched by its name, so names must be
    ''' unique across the two panels.
    ''' </summary>
    Protected Friend Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpcionesPortal.HizoClick, BTOpcionesLocal.HizoClick

        Select Case d.Nombre

            Case BT_EXPORTAR.Nombre
                ExportarConfig()

            Case BT_IMPORTAR.Nombre
                ImportarConfig()

            Case BT_ELIMINAR_LOCAL.Nombre

            Case BT_SINCRONIZAR.Nombre

        End Select

    End Sub
    ''' <summary>
    ''' Closes the form when the exit item is clicked; any other item name is ignored.
    ''' </summary>
    Protected Friend Sub BTGeneral_HizoClick(d As DataItem)

        Select Case d.Nombre
            Case BTsalir.Nombre

                Me.Close()


        End Select

    End Sub
    ''' <summary>
    ''' Fills the group combo with the values of EGruposConfigERP, sorted, only when the dialog asks
    ''' for the DP_grupoConfig field.
    ''' </summary>
    Protected Friend Sub DialogDP_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles dialog.DP_NecesitoComboBoxEvent

        Select Case d.Nombre
            Case Me.DP_grupoConfig
                cbo.Sorted = True
                cbo.DataSource = [Enum].GetValues(GetType(FuncionesComunes.EGruposConfigERP))
        End Select

    End Sub

    ''' <summary>
    ''' Reacts only while the open dialog carries the import-preview name, which ImportarConfig sets
    ''' before showing it.
    ''' </summary>
    Protected Friend Sub DialogBT_HizoClick(d As DataItem) Handles dialog.BTOpciones_HizoClick

        If Me.dialog.Nombre = Me.DIA_Importar_pre Then
            Select Case d.Nombre

                Case Me.BT_IMPORTAR_confirmar.Nombre

                Case Me.BTcancelar_Importar.Nombre

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Publishes the worker and its event args on Ent and reports progress 0 before any work. Only
    ''' the calcularTotales argument triggers the detail lookup in the background; the panel is
    ''' filled later in EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As DoWorkEventArgs)

        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, ACT006_guardandoDatos)
        Dim Msg As String = e.Argument.ToString()

        If Msg = calcularTotales Then Call ConsultarDetalleConfig()

    End Sub

    ''' <summary>
    ''' Fills the card panel after the calcularTotales run completes, whether or not it was
    ''' cancelled; any error is routed to the shared handler.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Try

            Select Case CurrentAsyncProcess
                Case calcularTotales
                    Me.SetDatosConfigPortal()
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Finally block runs even when loading throws, so a failed or empty portal load always
    ''' ends with the "no initial configurations" message while the form still opens.
    ''' </summary>
    Private Sub InicializarForm()
        Cursor.Current = Cursors.WaitCursor
        sis = New Sistema(Ent)
        Try

            Me.dtConfigPortal = Me.Ent.Config.ObtenerConfigPortal()
            Me.dtConfigLocal = Me.Ent.Config.ConsultarConfigSistema()

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        Finally

            If dtConfigPortal Is Nothing OrElse dtConfigPortal.Rows.Count = 0 Then
                MsgBox(msj_configInicialesNoEncontradas, MsgBoxStyle.Information, Titulos.INFORMACION)
            End If

        End Try

        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Builds the card panel, both grids and both button panels. The hidden grid columns keep the
    ''' id, type id, group number, virtual flag and attachment in each row, so GetDataRow and the
    ''' export loop can read them even though only the read-only columns are visible.
    ''' </summary>
    Private Sub ConfigurarControles()


        ' Three-column card; the multiline detail field takes the 5 and 4 values, and the other
        ' fields use 0.
        With DPDatosPortal
            .columnas = 3
            .Estado = EstadosPanel.Card
            .items.Clear()
            .items.Add(tId, "Id", TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(DP_nombre, "Configuración", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(DP_TipoConfig, "Grupo", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add(tAdjunto, "Detalle", TiposDeControl.TextoMultilínea, 0, True, Nothing, Nothing, Nothing, Nothing, False, 5, 4, "", True, "", Nothing)
            .ReCrearControles()
        End With

        ' Rows are grouped on Db.Grupo.Campo; ExportarConfig relies on this grouping because it
        ' writes out the whole selected group.
        With DGDatosPortal
            .Items.Clear()
            .Items.Add(Db.Grupo.Campo, Db.Grupo.Titulo, 0, "", Nothing).Grupo = G_Agrupacion
            .Items.Add(tId, "Id", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
            .Items.Add(Db.tId, "TipoConfig", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
            .Items.Add(DP_detalle, "detalle", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
            .Items.Add(DP_esVIrtual, "esVIrtual", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
            .Items.Add(tAdjunto, "Detalle", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True

            .Items.Add(DP_nombre, "Configuración", 30, "", GetType(String)).SoloLectura = True
            .Items.Add(DP_fecha, "Fecha", 14, "", GetType(Date)).SoloLectura = True
            .Items.Add(DP_hora, "Hora", 14, "", GetType(TimeSpan)).SoloLectura = True
            .Items.Add(DP_TipoConfig, "Grupo", 14, "", GetType(String)).SoloLectura = True
            .Items.Add(DP_deviceId, "Device", 14, "", GetType(String)).SoloLectura = True
            .Items.Add(DP_userConfig, "User", 14, "", GetType(String)).SoloLectura = True

            .DSource = Me.dtConfigPortal
            .Titulo = Tablas.Config
            .PermitirReajustarTamañoFilas = False
            .PuedeAgregar = False
            .PuedeEliminar = False
            .Tipo = TiposDeGrillas.CetGrilla
            .ModoSeleccion = DataGridViewSelectionMode.FullRowSelect
            .SetearGrilla()
        End With


        ' Local grid: same grouping and hidden keys, showing only the name column.
        With DGDatosLocales
            .Items.Clear()
            .Items.Add(Db.Grupo.Campo, Db.Grupo.Titulo, 0, "", Nothing).Grupo = G_Agrupacion
            .Items.Add(Db.tId, "TipoConfig", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
            .Items.Add(DP_detalle, "detalle", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
            .Items.Add(tAdjunto, "Detalle", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True

            .Items.Add(DP_nombre, "Configuración", 30, "", GetType(String)).SoloLectura = True
            .DSource = Me.dtConfigLocal
            .Titulo = Tablas.ConfigLocal
            .PermitirReajustarTamañoFilas = False
            .PuedeAgregar = False
            .PuedeEliminar = False
            .Tipo = TiposDeGrillas.CetGrilla
            .ModoSeleccion = DataGridViewSelectionMode.FullRowSelect
            .SetearGrilla()


        End With

        With Me.BTOpcionesPortal
            .Items.Clear()

            .Items.Add(BT_EXPORTAR.Nombre, BT_EXPORTAR.Titulo, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = G_Importacion
            .ReCrearControles()
        End With

        With Me.BTOpcionesLocal
            .Items.Clear()

            .Items.Add(BT_IMPORTAR.Nombre, BT_IMPORTAR.Titulo, TiposDeControl.Boton).Grupo = G_ImportacionLocal
            .Items.Add(BT_SINCRONIZAR.Nombre, BT_SINCRONIZAR.Titulo, TiposDeControl.Boton).Grupo = G_Sincronizar
            .Items.Add(BT_ELIMINAR_LOCAL.Nombre, BT_ELIMINAR_LOCAL.Titulo, TiposDeControl.Boton).Grupo = G_EliminarLocal
            .ReCrearControles()

        End With

    End Sub
    ''' <summary>
    ''' Reads the type id from the selected row, converts it to ETiposConfigERP and fetches the
    ''' portal detail for that type. The first row's attachment is then copied into drConfigSel. A
    ''' non-Nothing table with no rows, or no selected row, throws here and goes to the shared
    ''' handler, leaving the attachment unchanged.
    ''' </summary>
    Private Sub ConsultarDetalleConfig()

        Try
            Dim tipo = CType(NNInt32(Me.drConfigSel(DGDatosLocales.Db.tId)), ETiposConfigERP)
            Dim dt As DataTable = Me.Ent.Config.ObtenerDetConfigPortal(tipo)
            If dt IsNot Nothing Then
                Me.drConfigSel(DGDatosPortal.Db.tAdjunto) = dt.Rows(0).Item(DGDatosPortal.Db.tAdjunto)
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' For every type except Desimplificar the stored text is parsed with Json.NET and turned back
    ''' into a string, which gives the indented form for objects and arrays. Desimplificar text is
    ''' shown as stored.
    ''' </summary>
    Private Sub SetDatosConfigPortal()

        Dim json As String = NNString(Me.drConfigSel(DGDatosPortal.Db.tAdjunto))
        If Not String.IsNullOrEmpty(json) Then
            Dim tp = CType(NNInt32(Me.drConfigSel(DGDatosLocales.Db.tId)), ETiposConfigERP)
            If tp <> ETiposConfigERP.Desimplificar Then json = JsonConvert.DeserializeObject(json).ToString()
        End If

        With Me.DPDatosPortal
            .items(tId).Valor() = Me.drConfigSel(tId)
            .items(DP_TipoConfig).Valor() = Me.drConfigSel(DP_TipoConfig)
            .items(DP_nombre).Valor() = Me.drConfigSel(DP_nombre)
            ' Caps the text shown in the panel: a 250000-character detail shows its first 100000
            ' characters, while a 900-character one shows in full.
            .items(tAdjunto).Valor() = If(json.Length < 100000, json, json.Substring(0, 100000))
        End With

    End Sub
    ''' <summary>
    ''' Turns the JSON into a table and shows it in a one-button grid dialog titled with the
    ''' selected row's name. Each column gets an equal share of 100 passed through NNInt32: 4
    ''' columns get 25 each, and 3 get 33.33 before conversion.
    ''' </summary>
    Private Sub VerDetalleConfig(json As Object)

        Cursor.Current = Cursors.WaitCursor
        Try
            Dim dtDetalle = FuncionesHTTP.JsonToDataTable(json)
            dialog = New Dialogos()
            With dialog
                .Tipo = TiposDeDialogos.GrillaUnBoton
                .DGScrolleable = True
                .Dt = dtDetalle
                .ItemsDG.Clear()
                For Each dc As DataColumn In dtDetalle.Columns
                    .ItemsDG.Add(dc.ColumnName, dc.ColumnName, NNInt32(100 / dtDetalle.Columns.Count))
                Next
                ' Width is half the form width rounded by Math.Round, which rounds halves to even,
                ' so 1201 gives 600; the height is fixed at 600.
                .Mostrar(NNString(drConfigSel(DP_nombre)), NNInt32(Math.Round(Me.Width / 2)), 600)
            End With
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes the grouped rows of the selected group to a user-chosen JSON file named after the
    ''' group value. If no group row is selected, reading its Group throws and the shared handler
    ''' takes over.
    ''' </summary>
    Private Sub ExportarConfig()
        Try
            Dim sfd = New SaveFileDialog()
            Dim rfilaAgrup = Me.DGDatosPortal.FilaAgrupadaSeleccionada
            sfd.FileName = NNString(rfilaAgrup.Group.Value)
            sfd.Filter = Archivo_JSON
            sfd.DefaultExt = ExtensionJson
            If sfd.ShowDialog() = DialogResult.Cancel Then Exit Sub


            Dim list As New List(Of Object)
            ' For each row in the group, the detail is fetched by type id. A row whose lookup
            ' returns Nothing is left out, so the file can hold fewer entries than the group has
            ' rows.
            For Each r As OutlookGridRow In rfilaAgrup.Group.Rows
                Dim tp As ETiposConfigERP = CType(NNInt32(r.Cells(Me.DGDatosPortal.Db.tId).Value), ETiposConfigERP)
                Dim dt As DataTable = Me.Ent.Config.ObtenerDetConfigPortal(tp)
                If dt IsNot Nothing Then
                    ' The detail is stored as a string in valor, so any JSON inside it is written
                    ' escaped inside the outer array, not as nested objects.
                    list.Add(New With {
                        .numgru = r.Cells(DP_detalle).Value,
                        .numtip = r.Cells(Me.DGDatosPortal.Db.tId).Value,
                        .grupo = rfilaAgrup.Group.Value,
                        .tipo = r.Cells(DP_nombre).Value,
                        .valor = NNString(dt.Rows(0).Item(Me.DGDatosPortal.Db.tAdjunto))})
                End If
            Next

            ' Overwrites the chosen file with a JSON array of these entries; an empty group
            ' produces an empty array.
            File.WriteAllText(sfd.FileName, Newtonsoft.Json.JsonConvert.SerializeObject(list))


        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Reads a JSON file and builds one DataTable per top-level child. Each child is expected to
    ''' hold its data under the Json.JsonData key and the table name under Json.JsonTable. The
    ''' tables are then shown in a two-grid preview dialog whose buttons are handled in
    ''' DialogBT_HizoClick.
    ''' </summary>
    Private Sub ImportarConfig()
        Try
            Dim ofd = New OpenFileDialog()
            ofd.Filter = Archivo_JSON_Import
            If ofd.ShowDialog() = DialogResult.Cancel Then Exit Sub
            pathArchivoImport = ofd.FileName

            If String.IsNullOrEmpty(pathArchivoImport) Then
                Dim msgError = errSeleccioneImportarConfig
                MsgBox(msgError, MsgBoxStyle.Exclamation, Titulos.ATENCION)
                dialog.DP.SetError(dialog.DP.items(Dialogos.Default_msgErrores), msgError)
                Exit Sub
            End If

            Dim jsonB As String = File.ReadAllText(pathArchivoImport)

            ' An empty file stops here with a message before any parsing.
            If String.IsNullOrEmpty(jsonB) Then
                MsgBox(jsonConvertNoDeserealizado, MsgBoxStyle.Information, Titulos.ATENCION)
                Exit Sub
            End If

            Dim jsonToken As JToken = JToken.FromObject(JsonConvert.DeserializeObject(jsonB))
            Dim ds As New DataSet()
            For Each item In jsonToken.Children
                Dim dtItem = Comunes.FuncionesHTTP.JsonToDataTable(item(Json.JsonData))
                dtItem.TableName = NNString(item(Json.JsonTable))
                ' DataSet rejects a second table with the same name, so duplicate table names in
                ' the file raise an error that the shared handler receives.
                ds.Tables.Add(dtItem)
            Next

            With Me.dialog
                .Nombre = Me.DIA_Importar_pre
                .Tipo = TiposDeDialogos.DosGrillas_Pre_Post
                .ConTotales = False
                .DGScrolleable = True
                .DS = ds

                .ItemsDG.Clear()
                For Each dt As DataTable In ds.Tables
                    For Each col As DataColumn In dt.Columns
                        ' Each column is placed on the tab named after its table, giving one tab
                        ' per imported table.
                        .ItemsDG.Add(col.ColumnName, col.ColumnName, TiposDeControl.Texto).Tab = dt.TableName
                    Next
                Next

                .ItemsBT.Clear()
                .ItemsBT.Add(Me.BT_IMPORTAR_confirmar.Nombre, Me.BT_IMPORTAR_confirmar.Titulo, TiposDeControl.Boton)
                .ItemsBT.Add(Me.BTcancelar_Importar.Nombre, Me.BTcancelar_Importar.Titulo, TiposDeControl.Boton)

                .Mostrar("Datos a importar", NNInt32(Math.Round(Me.Width / 2)), 600)

            End With

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try


    End Sub


End Class
