' Maintains the files defined for one export, identified by NroExport; that property must be set
' before the form loads, because Load queries with it at once. Button and grid handlers only read
' the UI and start BW1 with a process constant. RunAsyncProcess runs the queries, validations and
' saves for that constant, and EndAsyncProcess, keyed by the same constant, rebinds the grids and
' shows messages. Loading the list selects the first file, which loads its salidas. Procesar
' checks the file's SQL against the loaded entradas and salidas, and Cambiar saves only once that
' check or an Importar has accepted the current SQL text.
Imports Comunes
Imports SylaVel
Imports BaseForms

Public Class FrmABMExportacionesArchivos
    Inherits BaseForms.FrmBase

    Private Sis As Sistema
    ''' <summary>
    ''' Validates and saves or deletes a file together with its salidas; used only from the worker
    ''' branches.
    ''' </summary>
    Private ExportacionesHelper As BEExportaciones
    ''' <summary>
    ''' Current file record: its NUMERO_ picks the salidas to load, and the panel row is copied into
    ''' it before a save.
    ''' </summary>
    Private DetExport As DETEXPORTACIONES
    Private SalidaExport As SALIDAEXPORTACIONES
    Private EntradaExport As ENTRADAEXPORTACIONES
    ''' <summary>
    ''' dtArchivos feeds the file grid, dtEntradas is loaded with it for SQL validation, and
    ''' dtSalidas holds the selected file's salidas that Procesar validates and a save writes.
    ''' </summary>
    Private dtArchivos, dtSalidas, dtEntradas As DataTable
    Private TipoArch As TiposDeArchivo
    ''' <summary>
    ''' SQL is the text captured when Procesar was clicked; SQLAnterior is the text last processed
    ''' or imported, compared with the panel on save to detect later edits.
    ''' </summary>
    Private SQL, SQLAnterior As String
    ''' <summary>
    ''' GrabacionOk carries the save result from the worker branch to its completion branch.
    ''' </summary>
    Private SQLValidado, GrabacionOk As Boolean
    ''' <summary>
    ''' Filled by the helper validations and appended to the alert messages.
    ''' </summary>
    Private strErr As String
    ''' <summary>
    ''' Export number used to filter the file list and the entry-number lookup.
    ''' </summary>
    Private nroExport_ As Integer

    Public Property NroExport() As Integer
        Get
            Return nroExport_
        End Get
        Set(ByVal value As Integer)
            nroExport_ = value
        End Set
    End Property

    Private Sub FrmABMExportacionesArchivos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sistema, export helpers and file details use Ent, while salidas and entradas are queried
        ' through Ent2.
        Sis = New Sistema(Ent)
        ExportacionesHelper = New BEExportaciones(Ent)
        DetExport = New DETEXPORTACIONES(Ent)
        SalidaExport = New SALIDAEXPORTACIONES(Ent2)
        EntradaExport = New ENTRADAEXPORTACIONES(Ent2)
        ConfigurarControles()
        Consultar()
    End Sub

    ''' <summary>
    ''' Builds the lookup for a panel field; only the entry-number field gets a filter, which limits
    ''' it to the current export's number.
    ''' </summary>
    Private Sub DP_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        Dim filtrobuscador As String = String.Empty
        Select Case d.Nombre
            Case CAMPOSREMITOSEYENTRADAS.ENTRADA_NUMERO.ToString
                filtrobuscador = Tablas.DETENTRADA_ENTRADA_NUMERO.ToString & "=" & nroExport_.ToString
        End Select
        Dim d1 As String = String.Empty
        ' The remito parameter is optional; when absent an empty string is passed to the lookup.
        If (d.Parametros(CAMPOSSALIDASEXPORTACIONES.NRO_REMITO_.ToString) IsNot Nothing) Then d1 = d.Parametros(CAMPOSSALIDASEXPORTACIONES.NRO_REMITO_.ToString).ToString
        bh = Sis.GetBuscadorHelperXTabla(d.Parametros(FIPARAMETROS.Tabla.ToString).ToString,
                                         d1, Nothing, filtrobuscador, 500, String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' For the file-type field, each TiposDeArchivo member becomes one entry whose Key is its
    ''' numeric value and whose Value is its name, so the combo shows names but binds numbers.
    ''' </summary>
    Private Sub DP_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DP.NecesitoComboBox
        Select Case d.Nombre
            Case CAMPOSEXPORTACIONESARCHIVOS.TIPO_.ToString
                Dim items As New List(Of KeyValuePair(Of Integer, String))
                For Each value In System.Enum.GetValues(GetType(TiposDeArchivo))
                    items.Add(New KeyValuePair(Of Integer, String)(value, value.ToString))
                Next
                cbo.DataSource = items
                cbo.DisplayMember = "Value"
                cbo.ValueMember = "Key"
        End Select
    End Sub

    ''' <summary>
    ''' A row change while the worker is busy is dropped, so the salidas grid keeps the previous
    ''' file's rows.
    ''' </summary>
    Private Sub DGArchivos_CambioFilaSeleccionada(ByVal r As System.Windows.Forms.DataGridViewRow) Handles DGArchivos.CambioFilaSeleccionada
        If r IsNot Nothing And Not BW1.IsBusy Then
            DetExport.NUMERO_ = FuncionesComunes.NNInt32(r.Cells(CAMPOSDETALLEEXPORTACIONES.NUMERO_.ToString).Value)
            BW1.RunWorkerAsync(PROC_ARCHIVOS_RECUPERAR_SALIDA)
        End If
    End Sub

    Private Sub BTAceptar_HizoClick(ByVal d As BaseForms.DataItem) Handles BTAceptar.HizoClick
        Select Case d.Nombre
            Case BTCAMBIAR
                ' In Baja state the confirm button deletes instead of saving, and the panel is
                ' neither checked nor copied.
                If Crud1.Estado = Estados.Baja Then
                    'Eliminación del archivo
                    If Not BW1.IsBusy Then BW1.RunWorkerAsync(PROC_ARCHIVOS_ELIMINAR_ENTIDAD)
                    Exit Sub
                End If

                If DP.HayErrores Then Exit Sub
                ' The row is copied before the SQL check, so DetExport holds the panel values even
                ' when the save is refused.
                DetExport.SetProperty(DP.items.GetRow())

                If BW1.IsBusy Then Exit Sub
                ' SQLValidado becomes True only after a Procesar run whose query passed
                ' ValidarSQLArchivo, or after Importar. A save therefore needs one of them for the
                ' query text as it now stands.
                If Not SQLValidado OrElse DP.items(EXPORTACIONES_ARCHIVOS_SQL.ToString).ValString <> SQLAnterior Then
                    FrmBase.MsgBox(MENSAJE_ALERTA_SQLARCHIVO & strErr, MsgBoxStyle.Critical, MENSAJE_TITULO_ALERTA, MENSAJE_TITULO_ERROR, String.Empty, 0, False)
                    Exit Sub
                End If
                BW1.RunWorkerAsync(PROC_ARCHIVOS_GRABAR_ENTIDAD)

            Case BTCANCELAR
                ' Cancel locks Procesar again and reloads the list from the database, discarding
                ' panel and grid edits.
                Me.BTAceptar.Items(BTPROCESAR).Control.Enabled = False
                Me.Consultar()
            Case BTPROCESAR
                'Procesado de archivos segun el SQL ingresado
                SQL = DP.items(EXPORTACIONES_ARCHIVOS_SQL.ToString).ValString
                If FrmBase.MsgBox(MENSAJE_ALERTA_SQLARCHIVODIALOG, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MENSAJE_TITULO_ALERTA, MENSAJE_TITULO_ERROR, String.Empty, 0, False) = MsgBoxResult.Yes Then
                    If Not BW1.IsBusy Then BW1.RunWorkerAsync(PROC_ARCHIVOS_PROCESAR_ARCHIVO)
                End If
        End Select
    End Sub

    Private Sub BTAbm_HizoClick(ByVal d As DataItem) Handles BTAbm.HizoClick
        Select Case d.Nombre
            Case BTEDITAR
                ' Editing drops the loaded salidas, so Procesar must rebuild them before a save
                ' can pass.
                dtSalidas = Nothing
                Me.DGSalidas.DSource = Nothing
                Me.DGSalidas.Tipo = TiposDeGrillas.Consulta_Y_ABM
                Me.DGSalidas.SetearGrilla()
                Me.BTAceptar.Items(BTPROCESAR).SoloLectura = False
                Me.BTAceptar.ReCrearControles()
            Case BTIMPORTAR
                Me.DGSalidas.Tipo = TiposDeGrillas.Consulta_Y_ABM
                Me.DGSalidas.SetearGrilla()
                Me.BTAceptar.Items(BTPROCESAR).SoloLectura = False
                Me.BTAceptar.ReCrearControles()
                ' Importar keeps the current salidas and accepts the SQL text now in the panel
                ' without running Procesar, so a save can follow directly.
                SQLAnterior = FuncionesComunes.NNString(DP.items(EXPORTACIONES_ARCHIVOS_SQL.ToString).Valor)
                SQLValidado = True
        End Select
    End Sub

    Private Sub BTSalir_HizoClick(ByVal d As BaseForms.DataItem) Handles BTSalir.HizoClick
        ' Leaving from any state other than Consulta asks for confirmation first, since unsaved
        ' edits are lost.
        If Crud1.Estado <> Estados.Consulta Then
            If FrmBase.MsgBox(MENSAJE_ALERTA_PERDERCAMBIOS, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MENSAJE_TITULO_ALERTA, MENSAJE_TITULO_ERROR, String.Empty, 0, False) = MsgBoxResult.Yes Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, _
                                            ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' The worker and its event args are handed to Ent before any query in this run.
        Ent.Worker = Worker
        Ent.WEvent = e
        Dim condicion As String
        Select Case e.Argument.ToString
            Case PROC_ARCHIVOS_CARGAR_LISTADO
                'Cargo el encabezado de la grilla
                dtArchivos = New DataTable
                ' The filter text is built by joining the table, the column and the export number,
                ' for example ENTRADAEXPORTACIONES.ENTRADA_NUMERO=12 when NroExport is 12.
                condicion = Tablas.ENTRADAEXPORTACIONES.ToString & "." & CAMPOSENTRADASEXPORTACIONES.ENTRADA_NUMERO.ToString & "=" & nroExport_

                DetExport.Consultar(dtArchivos, condicion)
                condicion = Tablas.ENTRADAEXPORTACIONES.ToString & "." & CAMPOSENTRADASEXPORTACIONES.ENTRADA_NUMERO.ToString & "=" & nroExport_.ToString
                dtEntradas = New DataTable
                EntradaExport.Consultar(dtEntradas, condicion)

            Case PROC_ARCHIVOS_GRABAR_ENTIDAD
                ' The salidas are checked against the file type before writing; on failure strErr
                ' holds the reason and nothing is saved.
                If Not ExportacionesHelper.ValidarSalidasArchivo(DetExport.TIPO_, dtSalidas, strErr) Then
                    GrabacionOk = False
                    Exit Sub
                End If
                GrabacionOk = ExportacionesHelper.GrabarArchivo(DetExport, dtSalidas)

            Case PROC_ARCHIVOS_RECUPERAR_SALIDA
                dtSalidas = New DataTable
                ' Salidas of the selected file, ordered by pallet, for example
                ' EXPORTACION_NUMERO=5 ORDER BY PALET_ when the file number is 5.
                condicion = Tablas.SALIDASEXPORTACIONES.ToString & "." & CAMPOSSALIDASEXPORTACIONES.EXPORTACION_NUMERO.ToString & "=" & DetExport.NUMERO_ & " ORDER BY " & CAMPOSSALIDASEXPORTACIONES.PALET_.ToString
                SalidaExport.Consultar(dtSalidas, condicion)
                Dim ColPK(0) As DataColumn
                ColPK(0) = dtSalidas.Columns(CAMPOSSALIDASEXPORTACIONES.NRO_REMITO_.ToString)
                ' Keying the table on the remito number lets rows be found by remito; a duplicate
                ' or empty remito in the result makes setting this key throw.
                dtSalidas.PrimaryKey = ColPK

            Case PROC_ARCHIVOS_ELIMINAR_ENTIDAD
                ExportacionesHelper.EliminarArchivo(DetExport)

            Case PROC_ARCHIVOS_PROCESAR_ARCHIVO
                ' Validation takes the loaded entradas and the current salidas; its result alone
                ' decides whether a later save is allowed.
                SQLValidado = ExportacionesHelper.ValidarSQLArchivo(SQL, dtEntradas, dtSalidas, strErr)
                Exit Sub
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case PROC_ARCHIVOS_CARGAR_LISTADO
                If dtArchivos IsNot Nothing Then
                    ' The type name column is added only once, so reloading into a table that
                    ' already has it does not fail.
                    If Not dtArchivos.Columns.Contains(XTIPOARCHIVO) Then dtArchivos.Columns.Add(XTIPOARCHIVO)
                    For Each df As DataRow In dtArchivos.Rows
                        ' The numeric type is converted to the enum to show its name; a value with
                        ' no matching member shows as its digits, for example "7".
                        TipoArch = FuncionesComunes.NNInt32(df(CAMPOSEXPORTACIONESARCHIVOS.TIPO_.ToString))
                        df(XTIPOARCHIVO) = TipoArch.ToString
                    Next
                End If
                dtSalidas = Nothing
                Me.DGSalidas.DSource = Nothing
                Me.DGSalidas.Reset()
                DGSalidas.Pie = "Salidas del archivo"
                Me.DGArchivos.DSource = dtArchivos
                Me.DGArchivos.SetearGrilla()
                ' After a list load the salidas grid is cleared, and the first file, if there is
                ' one, is selected so its salidas load.
                If Me.DGArchivos.DG.Rows.Count > 0 Then DGArchivos_CambioFilaSeleccionada(DGArchivos.DG.Rows(0))
            Case PROC_ARCHIVOS_GRABAR_ENTIDAD
                If GrabacionOk Then
                    Crud1.Estado = Estados.Consulta
                    ' Clearing the number and reloading leaves no file selected until the listing
                    ' picks the first row again.
                    DetExport.NUMERO_ = 0
                    Me.BTAceptar.Items(BTPROCESAR).Control.Enabled = False
                    Crud1.CambiarEstado(Estados.Consulta)
                    Consultar()
                Else
                    FrmBase.MsgBox(strErr, MsgBoxStyle.Exclamation, MENSAJE_TITULO_ALERTA, MENSAJE_TITULO_ERROR, String.Empty, 0, False)
                End If
            Case PROC_ARCHIVOS_RECUPERAR_SALIDA
                DGSalidas.DSource = dtSalidas
                ' The salidas grid stays read-only while browsing and becomes editable in any edit
                ' state.
                If Crud1.Estado = Estados.Consulta Then
                    DGSalidas.Tipo = TiposDeGrillas.Consulta
                Else
                    DGSalidas.Tipo = TiposDeGrillas.Consulta_Y_ABM
                End If
                DGSalidas.SetearGrilla()
            Case PROC_ARCHIVOS_ELIMINAR_ENTIDAD
                DetExport.NUMERO_ = 0
                Consultar()
                Crud1.CambiarEstado(Estados.Consulta)
                ' With no files left, the panel is emptied so it does not show the deleted record.
                If Me.DGArchivos.Filas.Count = 0 Then DP.Limpiar()
            Case PROC_ARCHIVOS_PROCESAR_ARCHIVO
                ' The processed text is recorded even when validation fails, so a save then fails
                ' on SQLValidado rather than on changed text.
                SQLAnterior = SQL
                With Me.DGSalidas
                    .Reset()
                    .DSource = dtSalidas
                    .SetearGrilla()
                End With
                If Not SQLValidado Then
                    FrmBase.MsgBox(MENSAJE_ALERTA_SQLARCHIVO & strErr, MsgBoxStyle.Exclamation, MENSAJE_TITULO_ALERTA, MENSAJE_TITULO_ERROR, String.Empty, 0, False)
                    Exit Sub
                End If
        End Select
    End Sub

    Private Sub ConfigurarControles()
        Try
            Me.Text = TITULO_VENTANA_ARCHIVOS
            With DGArchivos
                .PH = Ent.PH
                .Items.Add(CAMPOSEXPORTACIONESARCHIVOS.NUMERO_.ToString, MENSAJE_ENCABEZADO_ID, 5, String.Empty, GetType(Int32))
                .Items.Add(CAMPOSEXPORTACIONESARCHIVOS.NOMBRE_.ToString, MENSAJE_ENCABEZADO_DESCRIPCION, 10, String.Empty, GetType(String))
                .Items.Add(CAMPOSEXPORTACIONESARCHIVOS.NOMBRELISTA.ToString, MENSAJE_ENCABEZADO_ARCHIVO, 10, String.Empty, GetType(String))
                .Items.Add(CAMPOSEXPORTACIONESARCHIVOS.TIPO_.ToString, MENSAJE_ENCABEZADO_TIPOARCHIVO, 10, String.Empty, GetType(String))
                ' The read-only name column shows the type, while the numeric TIPO_ column is
                ' hidden in the next lines.
                .Items.Add(XTIPOARCHIVO, MENSAJE_ENCABEZADO_TIPOARCHIVO, 10, String.Empty, GetType(String)).SoloLectura = True
                .Items.Add(EXPORTACIONES_ARCHIVOS_SQL.ToString, EXPORTACIONES_ARCHIVOS_SQL.ToString, 10, String.Empty, GetType(String))
                .Items(CAMPOSEXPORTACIONESARCHIVOS.TIPO_.ToString).Oculto = True

            End With
            With Me.DP
                .columnas = 2
                .PH = Ent.PH
                'Cargo todos los items
                .items.ImportFromColumns(DetExport.Columns)
                'A la interface le pongo lo que quiero
                .Height = 100
                .items(CAMPOSDETALLEEXPORTACIONES.NUMERO_.ToString).SoloLectura = True
                .items(CAMPOSEXPORTACIONESARCHIVOS.TIPO_.ToString).TipoControl = TiposDeControl.Combo
                ' The type combo is bound by key, so the panel value is the enum's number and not
                ' its name.
                .items(CAMPOSEXPORTACIONESARCHIVOS.TIPO_.ToString).UsarPk = True
                .items(EXPORTACIONES_ARCHIVOS_SQL.ToString).TipoControl = TiposDeControl.TextBox
                .ReCrearControles()
            End With
            With Me.BTSalir
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add(BT_SALIR, MENSAJE_BOTON_SALIRSINGRABAR, BaseForms.TiposDeControl.Buttom, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
                .ReCrearControles()
            End With
            With Me.BTAceptar
                .PH = Ent.PH
                ' The Procesar button is added under the Cancel group and is toggled by Cambiar,
                ' Editar, Importar and a completed save.
                .Items.Add(BTPROCESAR, MENSAJE_BOTON_CANCELAR, BaseForms.TiposDeControl.Buttom, 0, True, Nothing, Nothing, Nothing, Nothing, True, 0, 0, String.Empty, True, String.Empty, Nothing).Grupo = GrupoControlesFuncion.Cancelar
                .ReCrearControles()
            End With
            With Me.DGSalidas
                .PH = Ent.PH
                .Items.Add(CAMPOSDETALLEEXPORTACIONES.NUMERO_.ToString, CAMPOSDETALLEEXPORTACIONES.NUMERO_.ToString, 7, String.Empty, GetType(Int32)).SoloLectura = True
                .Items.Add(CAMPOSDETALLESALIDASEXPORTACIONES.ITEM_.ToString, CAMPOSDETALLESALIDASEXPORTACIONES.ITEM_.ToString, 8, String.Empty, GetType(Int32)).Oculto = True
                .Items.Add(CAMPOSSALIDASEXPORTACIONES.NRO_REMITO_.ToString, CAMPOSSALIDASEXPORTACIONES.PALET_.ToString, 15, String.Empty, GetType(String)).SoloLectura = True
                .Items.Add(CAMPOSSALIDASEXPORTACIONES.FECHA_.ToString, CAMPOSSALIDASEXPORTACIONES.FECHA_.ToString, 5, String.Empty, GetType(Int32)).SoloLectura = True
                .Items.Add(CAMPOSEXPORTACIONESARCHIVOS.NOMBRE_.ToString, MENSAJE_ENCABEZADO_DESCRIPCION, 10, String.Empty, GetType(String))
                .Items.Add(CAMPOSEXPORTACIONESARCHIVOS.TIPO_.ToString, MENSAJE_ENCABEZADO_TIPOARCHIVO, 15, String.Empty, GetType(String)).SoloLectura = True
                .Items.Add(CAMPOSSALIDASEXPORTACIONES.PESO_NETO.ToString, CAMPOSSALIDASEXPORTACIONES.PESO_NETO.ToString, 8, String.Empty, GetType(Int32))
                .Items.Add(CAMPOSSALIDASEXPORTACIONES.KILOS_CAJA.ToString, CAMPOSSALIDASEXPORTACIONES.KILOS_CAJA.ToString, 8, String.Empty, GetType(Int32))
                .Items.Add(CAMPOSSALIDASEXPORTACIONES.OBSERVACIONES_.ToString, CAMPOSSALIDASEXPORTACIONES.OBSERVACIONES_.ToString, 25, String.Empty, GetType(String))
                .Tipo = TiposDeGrillas.Consulta_Y_ABM
                ' Salidas can be edited in place, but rows can't be added or removed from this
                ' grid.
                .PuedeAgregar = False
                .PuedeEliminar = False
            End With
            ' The form starts in browse state; any exception during setup goes to the shared
            ' exception handler and the form stays open.
            Crud1.CambiarEstado(Estados.Consulta)
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, String.Empty, String.Empty, Nothing)
        End Try
    End Sub

    Private Sub Consultar()
        ' The grid is reset even when the worker is busy and the reload is skipped.
        Me.DGArchivos.Reset()
        If Not BW1.IsBusy Then Me.BW1.RunWorkerAsync(PROC_ARCHIVOS_CARGAR_LISTADO)
    End Sub

End Class
