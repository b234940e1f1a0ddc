' Drives a form that lists import definitions, shows the selected one's description and source
' files, previews or filters a file's rows, and runs the import. Work is split between the UI
' thread and BW1: RunAsyncProcess fills fields such as DtImportaciones, dtPreviArchivo, ImportOK
' and msgResult, and EndAsyncProcess moves them into controls under the same job name. Load
' creates the helpers, and then ConfigurarControles ends by starting the "Consultar" job;
' selecting a row loads its file and starts "MostrarDetalle". EJECUTAR takes one of two paths.
' Imports with SISTEMA_ = 1 go through the mass-import helper and then run their SQLFIN_
' statement. All other imports go through ImportacionesHelper and end with a prompt to commit or
' roll back.
Imports BaseForms
Imports Krypton.Toolkit
Imports Comunes
Imports BE_Cuentas
Imports SylaVel

Public Class FrmImportaciones

  ''' <summary>
  ''' Only read when preview grid columns are built, where its negation is passed for each column.
  ''' </summary>
  Public EditarImpor As Boolean = False
  ''' <summary>
  ''' When True, EJECUTAR on a configured import first runs the 20-row trial in
  ''' ObtenerPreviImportacion and waits for approval. When False, it calls Importar directly.
  ''' </summary>
  Public MuestraPrevi As Boolean = True
  ''' <summary>
  ''' A non-zero value narrows the list to that one import, collapses the list column, adds the
  ''' ULTIMP_ field and sets the form caption to the import's name.
  ''' </summary>
  Public NroImportacion As Integer = 0 'Para editar modificar o eliminar una importacion existente
  ''' <summary>
  ''' Each entry replaces the text "&amp;" plus its key inside SQLFIN_. These are applied before the
  ''' built-in tokens such as &amp;USERID.
  ''' </summary>
  Public params As New Dictionary(Of String, Object)

  Dim Sis As SylaVel.Sistema
  ''' <summary>
  ''' Declared WithEvents so ImportOutput messages reach ShowProgress. The form's cancel event sets
  ''' its CancelarProceso flag.
  ''' </summary>
  Dim WithEvents MasiveImportHelper As BEImportacionesMasivas
  Dim ImportacionesHelper As BEImportaciones

  Dim importacion As IMPORTACIONES

  Private strArchivos As String = ""
  Dim DtImportaciones As DataTable
  ''' <summary>
  ''' Set by the background "ImportarArchivo" job and read in EndAsyncProcess to decide whether to
  ''' offer the commit prompt. MostrarErrorImportacion clears it when the user chooses rollback.
  ''' </summary>
  Dim ImportOK As Boolean = False
  ''' <summary>
  ''' Holds the file name last chosen, or the one taken from a stored PATH_. PedirArchivoImp
  ''' compares it, ignoring case, with NOMBRE_.TIPO_ to skip the dialog. LimpiarDatosForm clears it.
  ''' </summary>
  Dim NomArchivoAbierto As String = ""
  ''' <summary>
  ''' Shared across all steps: when an ARCHIVOSIMP has an empty PATH_, its FileName is used as the
  ''' source path.
  ''' </summary>
  Private ReadOnly openFileDialog As New OpenFileDialog
  Dim msgResult As String

  'Segunda parte del formulario
  Private archivoAImp As ARCHIVOSIMP
  Private dtArhivosAImp As DataTable
  Private ReadOnly validarCambios As Boolean
  Private strDetProceso As String
  Private strDescripcion As String
  Private dtPreviArchivo As DataTable
  Private filtroDeArch As String
  Private pathFiltrados As Dictionary(Of String, String)    'El primer String es el nombre del archivo a Importar. El segundo el path filtrado
  Private dtSeleccionados As DataTable
  Private dtCamposADef As DataTable
  Private camposADefCargados As Boolean = False

  ''' <summary>
  ''' Set True when the user answers Yes after a row error. EndAsyncProcess then restarts
  ''' "ImportarArchivo", and that job resets the flag after each helper call.
  ''' </summary>
  Dim continuarImportacion As Boolean = False
  Friend WithEvents DialogCamposAdef As Dialogos
  Friend WithEvents DialogPreviImp As Dialogos
  Private WithEvents EvaRet As New Evaluator

  Private Enum OperRealizada As Integer
    NINGUNA = 0
    INSERT = 1
    UPDATE = 2
  End Enum

  ''' <summary>
  ''' The helpers must exist before ConfigurarControles, because it finishes by calling Consultar,
  ''' which starts a worker job that uses ImportacionesHelper.
  ''' </summary>
  Private Sub FrmImportaciones_Load(sender As Object, e As EventArgs) Handles Me.Load
    Sis = New SylaVel.Sistema(Ent)
    MasiveImportHelper = New BEImportacionesMasivas(Ent)
    ImportacionesHelper = New BEImportaciones(Ent)
    importacion = New IMPORTACIONES(Ent)
    ProgessContinuous = True
    ConfigurarControles()
  End Sub

  ''' <summary>
  ''' Errors from closing the Excel document are shown but not rethrown, so the form still closes.
  ''' </summary>
  Private Sub FrmImportacione_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    Try
      ImportacionesHelper.CerrarDocumentoExcel()
    Catch ex As Exception
      Excepciones.MostrarError("Error al cerrar el Doc Excel: " & ex.Message, ex)
    End Try
  End Sub

  Private Sub FP_HizoCheck(d As DataItem) Handles FP.HabilitoCampo
    If d.Nombre = "TODO" Then
      If Not d.Marcado Then
        FP.Items("TODO").Valor(False) = ""
        CargarVistaPreviaArchivo()
        CargarGrillaPrevisualizacion(False)
      End If
    End If
  End Sub

  Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
    If FP.Filtros.Count > 0 Then
      If cp.ContainsKey("TODO") Then
        filtroDeArch = cp("TODO").ToString
        FiltrarArchivoImportacion()
      End If
    End If
  End Sub

  Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
    ' Selection changes while BW1 is busy are ignored, because BackgroundWorker.RunWorkerAsync
    ' throws when a job is already running.
    If r IsNot Nothing And Not BW1.IsBusy Then
      importacion.NUMERO_ = NNInt32(r.Cells("NUMERO_").Value)
      If importacion.Validar Then
        If importacion.SQLFIN_ <> "" Then
          ' SQLFIN_ is shown only to root users or for system imports. The item starts hidden, so
          ' the controls are recreated before its value is set.
          If Ent.Usuario.ESROOT_ OrElse importacion.SISTEMA_ = 1 Then
            DPDetaPrevio.items("SQLFIN_").Oculto = False
            DPDetaPrevio.ReCrearControles()
            DPDetaPrevio.items("SQLFIN_").Valor(False) = importacion.SQLFIN_
          End If
        End If
        ' The ULTIMP_ item exists only when NroImportacion is non-zero. Date.MinValue means the
        ' import was never run and is shown blank.
        If NroImportacion <> 0 Then
          Text = importacion.NOMBRE_
          If DPDetaPrevio.items("ULTIMP_") IsNot Nothing Then
            If importacion.ULTIMP_ = Date.MinValue Then
              DPDetaPrevio.items("ULTIMP_").Valor(False) = ""
            Else
              DPDetaPrevio.items("ULTIMP_").Valor(False) = NNDateTime(importacion.ULTIMP_)
            End If
          End If
        End If

        ' Runs on the UI thread, and may open a file dialog, before the worker starts. This
        ' ensures archivoAImp is set when "MostrarDetalle" reads it.
        CargarArchivoImportacion()

        Cursor.Current = Cursors.WaitCursor
        ' The worker builds the preview table and the description strings, and EndAsyncProcess
        ' puts them into the controls.
        BW1.RunWorkerAsync("MostrarDetalle")

      End If
    End If


  End Sub
  ''' <summary>
  ''' Writes the check state back into the bound DataRow so Importar can later copy only the MARCADO
  ''' rows.
  ''' </summary>
  Private Sub DGBusqueda_CheckClick(row As DataGridViewRow, campo As String, checked As Boolean) Handles DGBusqueda.CheckClick
    Dim r = DGBusqueda.GetDataRow(row)
    r("MARCADO") = checked
  End Sub

  Private Sub MasiveImportHelper_ImportOutput(msg As String) Handles MasiveImportHelper.ImportOutput
    ShowProgress(msg)
  End Sub
  Private Sub FrmImport_CancelarProceso() Handles Me.CancelarProceso
    'Cancelar transaccion en helper, si hay
    MasiveImportHelper.CancelarProceso = True
  End Sub

  Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
    Select Case d.Nombre
      Case "SALIR"
        If BW1.IsBusy Then BW1.CancelAsync()
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Select
  End Sub

  ''' <summary>
  ''' For ENVIAR, each row's item name is rebuilt the way MostrarDialogoCampADef built it. For
  ''' example, ID_CAMPO 7, TABLA_ID 3 and CAMPO_TO "FK" give "FK_7_3", whose integer value goes into
  ''' CAMPO_FROM. A CAMPO_TO other than FK or DATO looks up a DATO item but leaves CAMPO_FROM
  ''' unchanged. The filled table is then handed to the helper, and the flag checked by
  ''' BTOpciones_HizoClick is raised.
  ''' </summary>
  Protected Friend Sub DialogCamposAdefBTOpciones_HizoClick(d As DataItem) Handles DialogCamposAdef.BTOpciones_HizoClick
    Select Case d.Nombre
      Case "ENVIAR"
        Try
          If Not DialogCamposAdef.DP.HayErrores Then
            For Each DR As DataRow In dtCamposADef.Rows
              Dim nomItem As String
              Dim IdCampo As Integer = NNInt32(DR("ID_CAMPO"))
              Dim IdTabla As Integer = NNInt32(DR("TABLA_ID"))
              Dim campo_to = NNString(DR("CAMPO_TO"))
              Dim clave = "_" & IdCampo & "_" & IdTabla
              nomItem = ""
              If campo_to = "FK" Then
                nomItem = "FK" & clave
              Else : nomItem = "DATO" & clave
              End If
              Dim it = DialogCamposAdef.ItemsDP.Find(Function(x) x.Nombre = nomItem)
              If it IsNot Nothing Then
                Select Case campo_to
                  Case "FK" : DR("CAMPO_FROM") = it.ValInt32
                  Case "DATO" : DR("CAMPO_FROM") = it.ValString
                End Select
              End If
            Next

            ImportacionesHelper.dtCamposADef = dtCamposADef

            camposADefCargados = True

            DialogCamposAdef.Cerrar()
          End If
        Catch ex As Exception
          Throw ex
        End Try

      ' Cancelling leaves the flag False, so the EJECUTAR handler stops before asking for a file.
      Case "CANCELAR" : camposADefCargados = False
    End Select
  End Sub
  ''' <summary>
  ''' Parses the item name by splitting on "_". For example, "FK_7_3" gives ID_CAMPO 7 and TABLA_ID
  ''' 3. The matching row then gives the table and column names. A search helper is provided only
  ''' when the helper reports a foreign-key relation with a non-null Key, and the Key names the
  ''' table to search.
  ''' </summary>
  Protected Sub DialogCamposAdefDG_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DialogCamposAdef.DP_NecesitoBuscadorHelperEvent
    If d.Nombre.Contains("FK") Then
      Dim data = d.Nombre.Split("_"c)
      Dim idCampo = data(1)
      Dim idTabla = data(2)
      Dim dr = dtCamposADef.Select("ID_CAMPO=" & idCampo & " AND TABLA_ID=" & idTabla)(0)
      Dim tabla = NNString(dr("TABLA_NAME"))
      Dim campo = NNString(dr("CAMPO_NAME"))
      Dim relFK = ImportacionesHelper.ObtenerRelacionesFK(tabla, campo)
      If relFK.Key IsNot Nothing Then
        bh = Sis.GetBuscadorHelperXTabla(relFK.Key, "", Nothing, "", 500, "", "")
      End If
    End If
  End Sub

  ''' <summary>
  ''' ENVIAR closes the trial dialog and then starts the full import. CANCELAR does nothing further.
  ''' </summary>
  Protected Friend Sub DialogPreviImpBTOpciones_HizoClick(d As DataItem) Handles DialogPreviImp.BTOpciones_HizoClick
    Select Case d.Nombre
      Case "ENVIAR"
        Try
          DialogPreviImp.Cerrar()
          Importar()
        Catch ex As Exception
          Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
      Case "CANCELAR"
    End Select
  End Sub


  ''' <summary>
  ''' Runs on the worker thread and stores the worker and event args on Ent before choosing a branch
  ''' by the job name. Every branch only fills form fields, leaving control updates to
  ''' EndAsyncProcess.
  ''' </summary>
  Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
    Ent.Worker = Worker
    Ent.WEvent = e
    Select Case e.Argument.ToString
      Case "Consultar"
        Worker.ReportProgress(0, "Consultando lista de Importaciones...")
        DtImportaciones = ImportacionesHelper.ConsultarImportaciones
      Case "MostrarDetalle"
        Worker.ReportProgress(0, "Cargando Detalle..")
        CargarVistaPreviaArchivo() 'Dentro se hace ImportacionesHelper.PrevisualizarArchivo
        ArmarDescriYDetalle()
      Case "PrevisualizarArchivo"
        Worker.ReportProgress(0, "Cargando archivo para vista previa...")
        If archivoAImp IsNot Nothing Then
          Try
            ' An empty PATH_ falls back to the dialog's last file, and that choice is written back
            ' so later steps read the same path.
            Dim pathP = If(archivoAImp.PATH_ <> "", archivoAImp.PATH_, openFileDialog.FileName)
            archivoAImp.PATH_ = pathP
            dtPreviArchivo = ImportacionesHelper.FiltrarArchivo(archivoAImp, filtroDeArch)
          Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
          End Try
        End If
      Case "ImportarArchivo"
        Worker.ReportProgress(0, "Importando archivo...")
        If archivoAImp IsNot Nothing Then
          Try
            msgResult = ""

            ' Defaults to the dialog's file. When Importar has written a temporary CSV for this
            ' file name, that CSV is imported instead. The 0 here differs from the 20 used for the
            ' trial run.
            Dim imp = openFileDialog.FileName
            If pathFiltrados IsNot Nothing AndAlso pathFiltrados.Count > 0 AndAlso pathFiltrados.ContainsKey(archivoAImp.NOMBRE_) Then
              imp = pathFiltrados(archivoAImp.NOMBRE_)
            End If

            ImportOK = ImportacionesHelper.Importar(importacion.NUMERO_, archivoAImp, imp, msgResult, 0, continuarImportacion)
            ' Reset after every helper call, so each Yes in the error prompt resumes only one more
            ' run.
            continuarImportacion = False
          Catch ex As Exception
            Dim exImp = ex
            ' The error prompt is marshalled to the UI thread with Invoke. The answer sets
            ' continuarImportacion, which EndAsyncProcess checks to restart the job.
            Invoke(New MethodInvoker(Sub() MostrarErrorImportacion("Error al intentar importar archivo", exImp)))
          End Try
        End If

      Case "PrevisualizarImportacion"
        Worker.ReportProgress(0, "Importando archivo para PREVISUALIZAR...")
        If archivoAImp IsNot Nothing Then
          Try
            msgResult = ""
            Dim imp = ""
            ' Path resolution matches CargarVistaPreviaArchivo, and only the first 20 rows are
            ' requested.
            If String.IsNullOrEmpty(archivoAImp.PATH_) Then
              imp = openFileDialog.FileName
              If pathFiltrados IsNot Nothing AndAlso pathFiltrados.Count > 0 AndAlso pathFiltrados.ContainsKey(archivoAImp.NOMBRE_) Then
                imp = pathFiltrados(archivoAImp.NOMBRE_)
              End If
              archivoAImp.PATH_ = imp
            Else : imp = archivoAImp.PATH_
            End If
            dtPreviArchivo = ImportacionesHelper.PrevisualizarArchivo(archivoAImp, 20)


          Catch ex As Exception
            Excepciones.MostrarError("Error al previsualizar archivo", ex)
          End Try

        End If

    End Select
  End Sub

  ''' <summary>
  ''' Called when a job ends. CurrentAsyncProcess holds the same names that were passed to
  ''' BW1.RunWorkerAsync.
  ''' </summary>
  Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)

    Select Case CurrentAsyncProcess
      Case "Consultar"
        If NroImportacion <> 0 Then
          ' NroImportacion must match an existing row, because CopyToDataTable throws when the
          ' selected row set is empty.
          DtImportaciones = DtImportaciones.Select("NUMERO_=" & NroImportacion).CopyToDataTable
        End If
        DG.DSource = DtImportaciones
        DG.SetearGrilla()
      Case "MostrarDetalle"
        ' Resets the remembered file name and temporary-path state, so the next PedirArchivoImp
        ' call will show the dialog again.
        LimpiarDatosForm()

        If strArchivos <> "" Then FP.Items("ARCHIVOS").Valor(False) = strArchivos


        If String.IsNullOrEmpty(strDescripcion) = False Then
          DPDetaPrevio.items("DESCRI_").Valor(False) = strDescripcion
        End If


        CargarGrillaPrevisualizacion() 'Muestra la lista sin filtrar

        Cursor.Current = Cursors.Default

      Case "PrevisualizarArchivo"
        If dtPreviArchivo IsNot Nothing Then
          CargarGrillaPrevisualizacion(True)
        End If

        BTGeneral.Enabled = True
        BTOpciones.Enabled = True

      ' A Yes in the error prompt restarts the import at once. Otherwise, rows still at MARCADO =
      ' 0 are files not yet imported. The first one the user picks is marked and imported, and
      ' Exit Select postpones the commit prompt. For example, with three files, the first is
      ' marked by EJECUTAR and the other two are asked for one per pass.
      Case "ImportarArchivo" 'Despues de pedir archivo y filtrarlo
        If continuarImportacion Then
          BW1.RunWorkerAsync("ImportarArchivo")
          Exit Sub
        End If

        Dim rows = dtArhivosAImp.Select("MARCADO = 0")
        If rows.Count > 0 Then
          For Each r In rows
            Dim a As New ARCHIVOSIMP(Ent)
            a.SetProperty(r)
            If PedirArchivoImp(a) Then
              archivoAImp = a
              r("MARCADO") = 1
              Cursor.Current = Cursors.WaitCursor
              BW1.RunWorkerAsync("ImportarArchivo")
              Exit For
            End If
          Next
          Exit Select
        End If


        ' The commit prompt runs here, on the UI thread, after all files are done. Yes ends the
        ' transaction, saves the last-import date and writes the log. No rolls the transaction
        ' back.
        If ImportOK Then 'No mostrar mensajes en backgroundthread
          If FrmBase.MsgBox(msgResult & vbCrLf & "Está seguro de grabar los cambios?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False) = MsgBoxResult.Yes Then

            Try
              ImportacionesHelper.EN.FinTransaccion()
              ImportacionesHelper.GuardarUltFecImportado(importacion)

              Dim log = "Importacion terminada con Exito. " & importacion.NOMBRE_ & " Importacion: " & importacion.NUMERO_ & vbCrLf

              msgResult = msgResult.Replace(vbCrLf, "")
              ImportacionesHelper.GrabarLogImportacion(msgResult)
            Catch ex As Exception
              Throw ex
            End Try
          Else : ImportacionesHelper.EN.RollbackTransaccion()
            FrmBase.MsgBox("La importación será revertida!", MsgBoxStyle.Information, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False)
          End If
        End If

        ' The temporary CSV exists only when the filtered path was used.
        If pathFiltrados IsNot Nothing AndAlso pathFiltrados.Count > 0 Then
          ImportacionesHelper.EliminarCSVTemporal()
        End If
        LimpiarDatosForm()
        BTOpciones.Enabled = True
        BTGeneral.Items("SALIR").Control.Text = "Cerrar"
      ' The trial preview is shown unfiltered only when it returned rows. The buttons are restored
      ' in either case.
      Case "PrevisualizarImportacion"

        If dtPreviArchivo IsNot Nothing AndAlso dtPreviArchivo.Rows.Count > 0 Then
          CargarGrillaPrevisualizacion()
        End If
        BTOpciones.Enabled = True
        BTGeneral.Items("SALIR").Control.Text = "Cerrar"
    End Select
    Cursor.Current = Cursors.Default

  End Sub
  ''' <summary>
  ''' Returns True only when the user confirms a file in the dialog. When the remembered name
  ''' already equals NOMBRE_.TIPO_, ignoring case, it returns False without a dialog. For example,
  ''' NOMBRE_ "ventas", TIPO_ "csv" and a remembered "VENTAS.CSV" skip the dialog. Callers treat
  ''' that False as "keep the current file".
  ''' </summary>
  Private Function PedirArchivoImp(archivo As ARCHIVOSIMP) As Boolean
    'Seleccionar posiscion file open para importar el doc.
    Dim resultado As Boolean = False
    If NomArchivoAbierto.ToUpper <> (archivo.NOMBRE_ & "." & archivo.TIPO_).ToUpper Then
      If archivo.TIPO_ <> "fdf" Then
        openFileDialog.Filter = archivo.NOMBRE_ & " files (*." & archivo.TIPO_ & ")|*." & archivo.TIPO_
      Else
        openFileDialog.Filter = "Campos Pdf files (*.fdf)|*.fdf"
      End If

      openFileDialog.FilterIndex = 1
      ' The dialog starts in the stored path's folder when PATH_ is set.
      If Not String.IsNullOrEmpty(archivo.PATH_) Then openFileDialog.InitialDirectory = System.IO.Path.GetFullPath(archivo.PATH_)
      Dim x = openFileDialog.ShowDialog
      ' On Cancel the buttons are restored. Any other result that is not OK shows a message naming
      ' the expected file type.
      If x = Windows.Forms.DialogResult.Cancel Then
        BTOpciones.Enabled = True : BTGeneral.Items("SALIR").Control.Text = "Cerrar"
        Return False

      ElseIf x <> Windows.Forms.DialogResult.OK Then
        FrmBase.MsgBox("Seleccione un archivo de tipo " & archivo.NOMBRE_ & "." & archivo.TIPO_ & ".", MsgBoxStyle.Critical, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False)
        Return False
      End If
      ' Stores the short name for the next comparison, and stores the full path in PATH_ so path
      ' resolution picks this file.
      NomArchivoAbierto = openFileDialog.SafeFileName
      archivo.PATH_ = openFileDialog.FileName
      FP.Items("ARCHIVOS").Valor(False) = openFileDialog.FileName

      resultado = True
    End If

    Return resultado

  End Function
  Private Sub Importar()
    BTOpciones.Enabled = False
    BTGeneral.Items("SALIR").Control.Text = "Procesando.."

    If Not FP.Items("TODO").Marcado Then

      Try

        If archivoAImp IsNot Nothing Then
          Cursor.Current = Cursors.WaitCursor
          BW1.RunWorkerAsync("ImportarArchivo")
        End If
      Catch ex As Exception
        Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
      End Try
    Else

      'Importa lo que se muestra en la grilla
      Dim isValid As String = ""
      If dtPreviArchivo IsNot Nothing AndAlso dtPreviArchivo.Rows.Count > 0 Then
        Dim nomArchCSV As String = ""
        dtSeleccionados = Nothing
        pathFiltrados = New Dictionary(Of String, String)
        ' Clone copies only the schema, and ImportRow then adds each ticked row.
        dtSeleccionados = dtPreviArchivo.Clone
        For Each dr As DataRow In dtPreviArchivo.Rows
          If NNBoolean(dr("MARCADO")) Then
            dtSeleccionados.ImportRow(dr)
          End If
        Next
        If dtSeleccionados.Rows.Count > 0 Then
          nomArchCSV = ImportacionesHelper.CrearCSVTemporal(dtSeleccionados)
          pathFiltrados.Add(archivoAImp.NOMBRE_, nomArchCSV)
          Cursor.Current = Cursors.WaitCursor
          BW1.RunWorkerAsync("ImportarArchivo")

        Else : isValid = "El archivo no contiene filas con importes "
        End If
      Else : isValid = "El archivo a importar no contiene registros "
      End If

      ' No job was started here, so the buttons must be restored now rather than in
      ' EndAsyncProcess.
      If isValid <> "" Then
        FrmBase.MsgBox(isValid & ", del documento proporcionado", MsgBoxStyle.Information, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False)

        BTOpciones.Enabled = True
        BTGeneral.Items("SALIR").Control.Text = "Cerrar"
      End If

    End If
  End Sub
  Private Sub Previsualizar()
    BTOpciones.Enabled = False
    BTGeneral.Items("SALIR").Control.Text = "Procesando.."

    If Not FP.Items("TODO").Marcado Then
      dtArhivosAImp = ImportacionesHelper.ConsultarArchivosImp(importacion.NUMERO_)
      If dtArhivosAImp.Rows.Count > 0 Then 'Para obtener el nombre del archivo a importar
        Try
          Dim archivo As New ARCHIVOSIMP(Ent)
          archivo.SetProperty(dtArhivosAImp.Rows(0))

          If PedirArchivoImp(archivo) Then
            archivoAImp = archivo

            Cursor.Current = Cursors.WaitCursor
            BW1.RunWorkerAsync("PrevisualizarImportacion")
          End If

        Catch ex As Exception
          Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
      End If
    End If
  End Sub

  ''' <summary>
  ''' Fills the TIPVAR_ combo with the VAR_TEMP rows of the import's TIPVAR_ type. It uses
  ''' NroImportacion rather than the selected row, and leaves the combo empty when TIPVAR_ is zero
  ''' or negative.
  ''' </summary>
  Private Sub DP_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
    Select Case d.Nombre
      Case "TIPVAR_"
        importacion.NUMERO_ = NroImportacion
        If importacion.Validar Then
          If importacion.TIPVAR_ > 0 Then
            Dim var As New VAR_TEMP(Ent)
            var.Consultar(var.dt, String.Format("T.TIPVAR_={0} ", importacion.TIPVAR_))
            cbo.DataSource = var.dt
            cbo.DisplayMember = "DESCRI_"
            cbo.ValueMember = "NUMERO_"
          End If

        End If
    End Select
  End Sub

  ''' <summary>
  ''' Builds the buttons, the list grid, the detail panel and the filter panel. The layout and the
  ''' ULTIMP_ field depend on NroImportacion. The last step starts loading the list.
  ''' </summary>
  Private Sub ConfigurarControles()
    With BTOpciones
      .PH = Ent.PH
      .Items.Clear()
      .Items.Add("EJECUTAR", "ImportarArchivo", TiposDeControl.Boton_Imagen, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", CType(Nothing, Image)).Grupo = "GRUPO1"
      .ReCrearControles()
    End With

    With BTGeneral
      .PH = Ent.PH : .ReCrearControles()
    End With

    DG.Tipo = TiposDeGrillas.ListadoAvanzado
    With DG
      .PH = Ent2.PH
      .Items.Add("NUMERO_", "", 5, "", Nothing).Oculto = True
      .Items.Add("NOMBRE_", "Importaciones disponibles", 60, "", Nothing)
      .Items.Add("DESCRI_", "Descripción", 40, "", Nothing)
    End With

    If NroImportacion <> 0 Then
      ' In single-import mode, column 0 is collapsed to zero width, hiding the list while keeping
      ' the layout.
      TableLayoutPanel1.ColumnStyles(0).SizeType = SizeType.Absolute
      TableLayoutPanel1.ColumnStyles(0).Width = 0
    Else : TableLayoutPanel1.SetColumn(BTOpciones, 0)
    End If

    With DPDetaPrevio
      .PH = Ent2.PH
      .items.Add("DESCRI_", "Descripción", TiposDeControl.TextoLargo, 0, True, Nothing, GetType(String), Nothing, Nothing, True, 0, 0, "", True, "", Nothing)
      .Height = 40
      If NroImportacion <> 0 Then
        .items.Add("ULTIMP_", "Última impo.", TiposDeControl.TextoCorto, 0, True, Nothing, GetType(Date), Nothing, Nothing, True, 0, 0, "", True, "", Nothing)
        .Height = 80
      End If

      ' Added hidden. DG_CambioFilaSeleccionada reveals it for root users or system imports.
      .items.Add("SQLFIN_", "Sql Final", TiposDeControl.TextoLargo, 0, True, Nothing, GetType(String), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Oculto = True

      .alturaAutomatica = True
      .ReCrearControles()
    End With

    With FP
      .PH = Ent.PH
      .Columnas = 1
      .Height = 120
      .Titulo = "Datos para importar"
      .Items.Add("ARCHIVOS", "Archivo", TiposDeControl.TextoCorto, 300, False, Nothing, GetType(String), Nothing, Nothing, True, 0, 0, "", True, "", Nothing)
      .Items.Add("TIPVAR_", "Tipo acarreo", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
      .Items.Add("TODO", "Filtrar informacion del archivo", TiposDeControl.TextoCorto, 150, True, Nothing, GetType(String), Nothing, Nothing, False, 1, 1, "", True, "", Nothing)
      .ReCrearControles()
    End With

    Consultar()
  End Sub

  ''' <summary>
  ''' Clears the grid before the worker refills it, so stale rows are not shown while the query
  ''' runs.
  ''' </summary>
  Public Sub Consultar()
    DG.DSource = New DataTable
    DG.SetearGrilla()
    BW1.RunWorkerAsync("Consultar")
  End Sub

  ''' <summary>
  ''' Does not reset archivoAImp or dtPreviArchivo, so the chosen file and its preview survive the
  ''' reset.
  ''' </summary>
  Public Sub LimpiarDatosForm()
    NomArchivoAbierto = ""
    msgResult = ""
    dtArhivosAImp = Nothing
    dtSeleccionados = Nothing
    pathFiltrados = Nothing
  End Sub

  ''' <summary>
  ''' Runs on the worker. It builds the description and a file list joined by ";" plus a line break.
  ''' For example, files "a"/"csv" and "b"/"xls" give "a.csv;" then "b.xls" on the next line.
  ''' </summary>
  Private Sub ArmarDescriYDetalle()
    strDetProceso = ""
    strDescripcion = ""
    strArchivos = ""
    Dim tables As New List(Of Tabla)

    dtArhivosAImp = ImportacionesHelper.ConsultarArchivosImp(importacion.NUMERO_)

    If importacion.Validar Then
      strDescripcion += importacion.DESCRI_
      For Each r As DataRow In dtArhivosAImp.Rows
        Dim archivo As New ARCHIVOSIMP(Ent)
        archivo.SetProperty(r)

        strArchivos += If(strArchivos <> "", ";" & vbCrLf, "") & archivo.NOMBRE_ & "." & archivo.TIPO_

      Next
    End If

  End Sub
  Private Sub FiltrarArchivoImportacion() 'Lo hace una sola vez, la primer vez que se selecciona el archivo
    ' The first file row is marked so the multi-file loop in EndAsyncProcess does not ask for it
    ' again.
    dtArhivosAImp = ImportacionesHelper.ConsultarArchivosImp(importacion.NUMERO_)
    If dtArhivosAImp.Rows.Count > 0 Then 'Para obtener el nombre del archivo a importar
      Try
        Cursor.Current = Cursors.WaitCursor
        Dim archivo As New ARCHIVOSIMP(Ent)
        archivo.SetProperty(dtArhivosAImp.Rows(0))
        dtArhivosAImp.Rows(0)("MARCADO") = 1

        ' Reuses the current file when the remembered name matches the dialog's last short name or
        ' the file's NOMBRE_. Otherwise it asks for one. Both branches disable the buttons, and
        ' EndAsyncProcess re-enables them when "PrevisualizarArchivo" ends.
        If archivoAImp IsNot Nothing AndAlso (NomArchivoAbierto = openFileDialog.SafeFileName Or NomArchivoAbierto = archivoAImp.NOMBRE_) Then
          'Archivo abierto 

          BTGeneral.Enabled = False
          BTOpciones.Enabled = False

          BW1.RunWorkerAsync("PrevisualizarArchivo")
        ElseIf PedirArchivoImp(archivo) Then
          archivoAImp = archivo
          BTGeneral.Enabled = False
          BTOpciones.Enabled = False
          BW1.RunWorkerAsync("PrevisualizarArchivo")

        End If

      Catch ex As Exception
        Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
      End Try
    End If
  End Sub
  ''' <summary>
  ''' Rebuilds the preview grid's columns from dtPreviArchivo. When filtering, only the first 10
  ''' columns are shown: 14 columns give 10, and 6 give 6. A MARCADO checkbox column is also added.
  ''' </summary>
  Private Sub CargarGrillaPrevisualizacion(Optional filtrando As Boolean = False)
    With DGBusqueda
      .PH = Ent.PH : .Items.Clear()

      .Scrolleable = True
      If dtPreviArchivo IsNot Nothing AndAlso dtPreviArchivo.Rows.Count > 0 Then
        For i = 0 To If(filtrando And dtPreviArchivo.Columns.Count > 10, 10, dtPreviArchivo.Columns.Count) - 1
          Dim nomCol As String = dtPreviArchivo.Columns(i).ColumnName
          .Items.Add(nomCol, nomCol, TiposDeControl.TextoCorto, 0, True, Nothing, Nothing, Nothing, Nothing, Not EditarImpor, 0, 0, "", True, "", Nothing)
        Next
        If filtrando Then
          Dim d = .Items.Add("MARCADO", "", 10, "", Nothing)
          d.TipoControl = TiposDeControl.CheckBox
          d.AgregarCheckBoxHeader = filtrando
          ' Added without a type, so the column holds strings. DGBusqueda_CheckClick writes the
          ' check state into it, and Importar reads it back.
          dtPreviArchivo.Columns.Add("MARCADO")
        End If
        .Pie = "Cantidad de filas " & dtPreviArchivo.Rows.Count
      End If
      .PuedeEliminar = False : .PuedeAgregar = False : .Tipo = If(filtrando, TiposDeGrillas.Avanzado, TiposDeGrillas.ListadoAvanzado)

      .MostrarBuscador = True
      .DSource = dtPreviArchivo
      .SetearGrilla()

      .Titulo = If(filtrando, "Filtrado", "Previsualizar")
    End With
  End Sub

  ''' <summary>
  ''' Adds one group of items per row of dtCamposADef, all named with the suffix _ID_CAMPO_TABLA_ID
  ''' and grouped by "ord._" plus the order and table name. When DESC_ holds a real description, the
  ''' table and column info fields are hidden. Otherwise the label becomes "Seleccione dato". FK
  ''' rows get a search control, and DATO rows get a control chosen from NULL_STR. These names must
  ''' match the ones rebuilt by the ENVIAR handler and parsed by the search-helper handler.
  ''' </summary>
  Private Sub MostrarDialogoCampADef()
    DialogCamposAdef = New Dialogos
    camposADefCargados = False
    With DialogCamposAdef
      .Titulo = "Campos a definir" : .Tipo = TiposDeDialogos.Formulario : .Estado = EstadosPanel.Alta
      .DPNOTomarValPorDefecto = True
      .Dt = dtCamposADef
      .DPColspan = 4
      For Each dr As DataRow In dtCamposADef.Rows
        Dim IdCampo As Integer = NNInt32(dr("ID_CAMPO"))
        Dim ordCampo = NNInt32(dr("ORD_CAMP"))
        Dim IdTabla As Integer = NNInt32(dr("TABLA_ID"))
        Dim nomTabla = NNString(dr("TABLA_NAME"))
        Dim nomCampo = NNString(dr("CAMPO_NAME"))
        Dim desCampo = NNString(dr("DESC_"))
        Dim campo_to = NNString(dr("CAMPO_TO"))
        Dim tipoCampo = NNString(dr("NULL_STR"))
        Dim clave = "_" & IdCampo & "_" & IdTabla
        Dim langtexto = "ord._" & ordCampo & "_" & nomTabla
        .ItemsDP.Add("TABLA_ID" & clave, "Campo Archivo", TiposDeControl.TextoCorto, 0, True, Nothing, Nothing, IdTabla, langtexto, True, 0, 0, "", True, "", Nothing)
        'Tabla
        .ItemsDP.Add("TABLA_NAME" & clave, "Tabla", TiposDeControl.TextoCorto, 0, True, Nothing, Nothing, nomTabla, langtexto, True, 0, 0, "", True, "", Nothing).Valor(False) = nomTabla
        'Campo
        .ItemsDP.Add("CAMPO_NAME" & clave, "Campo", TiposDeControl.TextoCorto, 0, True, Nothing, Nothing, nomCampo, langtexto, True, 0, 0, "", True, "", Nothing).Valor(False) = nomCampo
        'Desc del campo
        If desCampo <> "" And desCampo <> "FK" And desCampo <> "DATO" Then
          .ItemsDP("TABLA_ID" & clave).Oculto = True
          .ItemsDP("TABLA_NAME" & clave).Oculto = True
          .ItemsDP("CAMPO_NAME" & clave).Oculto = True
        Else
          desCampo = "Seleccione dato"
        End If

        If campo_to = "FK" Then
          .ItemsDP.Add("FK" & clave, desCampo, TiposDeControl.Buscador, 0, False, Nothing, Nothing, Nothing, langtexto, False, 0, 0, "", True, "", Nothing)
        Else
          Dim tp As TiposDeControl
          Select Case tipoCampo
            Case "DATETIME" : tp = TiposDeControl.Fecha
            Case "BOOLEAN" : tp = TiposDeControl.CheckBox
            Case "INT32", "INT64" : tp = TiposDeControl.TextoNumerico
            Case Else : tp = TiposDeControl.TextoCorto
          End Select
          .ItemsDP.Add("DATO" & clave, desCampo, tp, 0, False, Nothing, Type.GetType("System." & tipoCampo), Nothing, langtexto, False, 0, 0, "", True, "", Nothing)
        End If

      Next

      .ItemsBT.Clear()
      .ItemsBT.Add("ENVIAR", "Continuar importación", TiposDeControl.Boton_Imagen, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
      .ItemsBT.Add("CANCELAR", "Cancelar", TiposDeControl.Boton_Imagen, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

    End With
    DialogCamposAdef.Mostrar("Campos a definir", 800, 0, ModoDialog.DialogoSimple)
  End Sub
  ''' <summary>
  ''' Arma el Di
  ''' </summary>
  ''' <param name="dsPrueba">DataSet que contiene los datos a mostrar.
  ''' La propiedad TableName del DataTable determina la pestaña en que será mostrado
  ''' </param>
  ''' <remarks></remarks>
  Private Sub MostrarDialogoPrevi(dsPrueba As DataSet)
    ' Each table in the DataSet becomes a tab. Its columns are added as text columns tagged with
    ' the table's name.
    Try
      DialogPreviImp = New Dialogos
      With DialogPreviImp
        .Nombre = "FrmImportaciones"
        .Tipo = TiposDeDialogos.Mantenimiento
        .ConTotales = False
        .DGScrolleable = True
        .DS = dsPrueba
        .ItemsBT.Add("ENVIAR", "Continuar importación", TiposDeControl.Boton_Imagen, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
        For Each table As DataTable In dsPrueba.Tables
          For Each col As DataColumn In table.Columns
            .ItemsDG.Add(col.ColumnName, col.ColumnName, TiposDeControl.TextoCorto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Tab = table.TableName
          Next

        Next

      End With
      ' The dialog width is half the form's width, rounded, and the height is 600.
      DialogPreviImp.Mostrar("Previsualizar Importacion", NNInt32(Math.Round(Me.Width / 2)), 600, ModoDialog.DialogoSimple)
    Catch ex As Exception
      Throw ex
    End Try

  End Sub
  ''' <summary>
  ''' Called from the worker's "MostrarDetalle" job and from FP_HizoCheck on the UI thread. It
  ''' resolves the path the same way as the worker jobs and previews 20 rows. Errors are reported,
  ''' not thrown.
  ''' </summary>
  Private Sub CargarVistaPreviaArchivo()
    Try
      If archivoAImp IsNot Nothing Then
        Dim pathP As String = ""
        If String.IsNullOrEmpty(archivoAImp.PATH_) Then
          pathP = openFileDialog.FileName
          If pathFiltrados IsNot Nothing AndAlso pathFiltrados.Count > 0 AndAlso pathFiltrados.ContainsKey(archivoAImp.NOMBRE_) Then
            pathP = pathFiltrados(archivoAImp.NOMBRE_)
          End If

          archivoAImp.PATH_ = pathP
        Else : pathP = archivoAImp.PATH_
        End If
        dtPreviArchivo = ImportacionesHelper.PrevisualizarArchivo(archivoAImp, 20)

      End If
      ' An empty result becomes Nothing, so callers need only a single null test.
      If dtPreviArchivo Is Nothing OrElse dtPreviArchivo.Rows.Count <= 0 Then dtPreviArchivo = Nothing
    Catch ex As Exception
      Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Uses the first file row. A stored PATH_ is taken as the chosen file without a dialog, and its
  ''' file name is remembered. Otherwise the user is asked to pick one.
  ''' </summary>
  Private Sub CargarArchivoImportacion()
    dtArhivosAImp = ImportacionesHelper.ConsultarArchivosImp(importacion.NUMERO_)
    If dtArhivosAImp.Rows.Count > 0 Then 'Para obtener el nombre del archivo a importar

      Dim archivo As New ARCHIVOSIMP(Ent)
      archivo.SetProperty(dtArhivosAImp.Rows(0))
      If archivo.PATH_ <> "" Then
        NomArchivoAbierto = IO.Path.GetFileName(archivo.PATH_)
        FP.Items("ARCHIVOS").Valor(False) = archivo.PATH_
        archivoAImp = archivo
      Else
        If PedirArchivoImp(archivo) Then
          archivoAImp = archivo
        End If
      End If
    End If
  End Sub
  ''' <summary>
  ''' Runs on the UI thread. The import is tried with a limit of 20 and no continuation. On success,
  ''' the file preview becomes the first tab, followed by copies of the helper's trial tables.
  ''' Copies are needed because a DataTable can belong to only one DataSet.
  ''' </summary>
  Private Sub ObtenerPreviImportacion() 'Obtiene 20 lineas a importar para mostrar previo a iniciar la ejecucion. (la espera de aprobacion)

    Try
      Cursor = Cursors.WaitCursor
      ' This local shadows the field, so the trial message does not overwrite the one used by the
      ' real import.
      Dim msgResult As String = ""

      If archivoAImp IsNot Nothing Then
        Dim path As String = archivoAImp.PATH_


        If ImportacionesHelper.Importar(importacion.NUMERO_, archivoAImp, path, msgResult, 20, False) Then
          Dim tablePreview = ImportacionesHelper.PrevisualizarArchivo(archivoAImp, 20)
          Dim ds = New DataSet
          tablePreview.TableName = "Arch. a importar"
          ds.Tables.Add(tablePreview)
          For Each t As DataTable In ImportacionesHelper.dsPruebaImportacion.Tables
            ds.Tables.Add(t.Copy)
          Next

          MostrarDialogoPrevi(ds)
        Else
          FrmBase.MsgBox("ERROR EN PREVISUALIZACION: " & msgResult, MsgBoxStyle.Information, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False)
        End If

      End If

    Catch ex As Exception
      Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
      NomArchivoAbierto = ""
    End Try
    Cursor = Cursors.Default

  End Sub


  ''' <summary>
  ''' Joins the exception and inner-exception messages and asks whether to continue with the next
  ''' line. No clears ImportOK and the continue flag, resets the helper's error row number to 0 and
  ''' rolls the transaction back.
  ''' </summary>
  Private Sub MostrarErrorImportacion(msg As String, Optional ex As Exception = Nothing)

    Dim msgExcep = ""
    If ex IsNot Nothing Then
      msgExcep = ex.Message
      If ex.InnerException IsNot Nothing Then msgExcep += vbCrLf & ex.InnerException.Message
    End If

    If FrmBase.MsgBox(msg & vbCrLf & msgExcep & vbCrLf & "¿Continuar con la próxima linea?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False) = MsgBoxResult.Yes Then
      continuarImportacion = True
    Else
      ImportOK = False : continuarImportacion = False
      ImportacionesHelper.nroFilaError = 0
      ImportacionesHelper.EN.RollbackTransaccion()
      FrmBase.MsgBox("La importación será revertida!", MsgBoxStyle.Information, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False)

    End If

  End Sub

  ''' <summary>
  ''' The two EJECUTAR paths: system imports read the file through the mass-import helper
  ''' asynchronously, and configured imports collect extra fields and the file before importing.
  ''' </summary>
  Private Async Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
    Select Case d.Nombre
      Case "EJECUTAR"
        If importacion.SISTEMA_ = 1 Then 'Predefinido
          Select Case importacion.TIPREP_
            ' TIPREP_ values 0 to 3 choose the DBF, CSV, Excel and XML filters. Any other value
            ' leaves the previous filter in place.
            Case 0 : openFileDialog.Filter = "DBF files (*.dbf)|*.dbf"
            Case 1 : openFileDialog.Filter = "CSV files (*.csv)|*.csv"
            Case 2 : openFileDialog.Filter = "Excel files (*.xlsx,*.xls)|*.xlsx;*.xls"
            Case 3 : openFileDialog.Filter = "OpenEasy files (*.xml)|*.xml"
          End Select
          openFileDialog.FilterIndex = 1
          Dim dr = openFileDialog.ShowDialog
          Dim archOImport = openFileDialog.FileName
          If dr = Windows.Forms.DialogResult.OK AndAlso archOImport <> "" Then
            With DGBusqueda
              ' Fixed columns for the helper's temporary table. The grid is emptied before
              ' reading.
              .Items.Clear()
              .Items.Add("NUM_FILE", "NUM_FILE", 5, "", Nothing)
              .Items.Add("LINE_DESC", "LINE_DESC", 50, "", Nothing)
              .Items.Add("TPASIEN_", "TPASIEN_", 5, "", Nothing)
              .Items.Add("NUMERO_", "NUMERO_", 5, "", Nothing)
              .Items.Add("PTOVTA_", "PTOVTA_", 5, "", Nothing)
              .Items.Add("COMPRO_", "COMPRO_", 5, "", Nothing)
              .Items.Add("RENGL__", "RENGL__", 5, "", Nothing)
              .Items.Add("CODIGO_", "CODIGO_", 5, "", Nothing)
              .Items.Add("FECHAS_", "FECHAS_", 5, "", Nothing)
              .Items.Add("NUMERO1", "NUMERO1", 5, "", Nothing)
              .Items.Add("PTOVTA1", "PTOVTA1", 3, "", Nothing)
              .Items.Add("COMPRO1", "COMPRO1", 3, "", Nothing)
              .Items.Add("RENGL_1", "RENGL_1", 3, "", Nothing)
              .Items.Add("CODIGO1", "CODIGO1", 3, "", Nothing)
              .Items.Add("FECHAS1", "FECHAS1", 3, "", Nothing)
              .Items.Add("TPASIE1", "TPASIE1", 3, "", Nothing)

              .Tipo = TiposDeGrillas.ListadoAvanzado
              .DSource = Nothing
              .SetearGrilla()
            End With

            DGBusqueda.DSource = Nothing
            DGBusqueda.SetearGrilla()

            StartProgress("Leyendo archivo")

            Dim filasImportadas As Integer = 0

            Select Case importacion.TIPREP_
              Case 1 'CSV 
                Dim espa As String = importacion.SEPARA_
                filasImportadas = Await MasiveImportHelper.ImportarCSVMasivoAsync(archOImport, espa, 0).ConfigureAwait(True)
              Case 2 '"Excel" 
                filasImportadas = Await MasiveImportHelper.ImportarExcelMasivoAsync(archOImport, 0).ConfigureAwait(True)
              Case 0 'DBF 
                filasImportadas = Await MasiveImportHelper.ImportarTXTMasivoAsync(archOImport, 0).ConfigureAwait(True)
              Case 3  'XML 

                Dim sepa As String = importacion.SEPARA_.Trim.ToUpper
                ' Both XML node names come from two successive ExtractValor calls on the same
                ' upper-cased SEPARA_ value with "-".
                Dim nomNodo As String = ExtractValor(sepa, "-")
                Dim nodoSec As String = ExtractValor(sepa, "-")
                filasImportadas = Await MasiveImportHelper.ImportarXMLMasivoAsync(archOImport, nomNodo, nodoSec, 0).ConfigureAwait(True)

              Case Else
                filasImportadas = 0
            End Select

            DGBusqueda.DSource = MasiveImportHelper.GetTemp
            DGBusqueda.SetearGrilla()
            EndProgress()

            ' An empty temporary table means nothing was loaded. The count is forced to 0, so
            ' SQLFIN_ is not run.
            If DGBusqueda.GetDataTable.Rows.Count = 0 Then
              filasImportadas = 0
              FrmBase.MsgBox("No están permitidas altas mayores a " & MasiveImportHelper.bloqueDemo,
                            MsgBoxStyle.Critical, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False)
            End If

            If filasImportadas > 0 Then
              ' Text replacement runs in a fixed order: caller params first, then the built-in
              ' tokens. For example, "... WHERE U=&USERID" with user 12 becomes "... WHERE U=12".
              ' Name, description and the VAR1 combo value have single quotes doubled. Since
              ' matching is plain text, a param key that prefixes a built-in token also rewrites
              ' that token's start.
              Dim sqlDML = importacion.SQLFIN_
              If sqlDML.Length > 0 Then
                If params IsNot Nothing AndAlso params.Count > 0 Then
                  For Each k In params
                    sqlDML = sqlDML.Replace("&" & k.Key, k.Value.ToString)
                  Next
                End If

                sqlDML = sqlDML.Replace("&USERID", Ent.Usuario.NUMERO_.ToString)
                sqlDML = sqlDML.Replace("&IMP_NUM", importacion.NUMERO_.ToString)
                sqlDML = sqlDML.Replace("&IMP_NOM", If(importacion.NOMBRE_, "").Replace("'", "''"))
                sqlDML = sqlDML.Replace("&IMP_DES", If(importacion.DESCRI_, "").Replace("'", "''"))
                sqlDML = sqlDML.Replace("&IMP_VAR", importacion.TIPVAR_.ToString)
                sqlDML = sqlDML.Replace("&VAR1", FP.Items("TIPVAR_").Valor(True).ToString.Replace("'", "''"))
                Dim resultriggerFin As String

                StartProgress("Ejecutando trigger de finalización")
                ' The result is always shown. Any value other than "OK" is also logged as an
                ' error.
                resultriggerFin = Await MasiveImportHelper.EN.EjecutarDDLAsync(sqlDML)
                EndProgress()


                FrmBase.MsgBox("Resultado de la prueba " & vbCrLf & resultriggerFin,
                               MsgBoxStyle.Information, CAPTION_MSGBOX, CAPTION_TYPEMSGBOX, "", 0, False)
                If resultriggerFin <> "OK" Then
                  MyLogger.logger.Error("Se devolvio el error: " & resultriggerFin)
                End If

              End If

            End If
          End If

        Else
          'Proceso de importacion configurado en la entidad importaciones
          dtCamposADef = ImportacionesHelper.ConsultarCamposADefinir(importacion.NUMERO_)
          ' When the import defines fields, the dialog must be confirmed. The flag is reset as the
          ' dialog is built, so it is still False after Mostrar returns unless ENVIAR ran.
          If dtCamposADef.Rows.Count > 0 Then
            'Campos a definir en esta importacion
            MostrarDialogoCampADef()
            If Not camposADefCargados Then
              Exit Sub 'Si cancela el ingreso de campos a definir no seguir, aborta importacion.
            End If
          End If

          ' Marks the first file row so the multi-file loop in EndAsyncProcess will not ask for it
          ' again.
          dtArhivosAImp = ImportacionesHelper.ConsultarArchivosImp(importacion.NUMERO_)
          If dtArhivosAImp.Rows.Count > 0 Then 'Para obtener el nombre del archivo a importar
            Dim archivo As New ARCHIVOSIMP(Ent)
            archivo.SetProperty(dtArhivosAImp.Rows(0))
            dtArhivosAImp.Rows(0)("MARCADO") = 1

            ' True gives a new file. False with a different remembered name means the dialog was
            ' cancelled, and archivoAImp is cleared so neither the trial nor the import runs.
            ' False with the same name keeps the current file.
            If PedirArchivoImp(archivo) Then
              archivoAImp = archivo
            ElseIf NomArchivoAbierto.ToUpper <> (archivo.NOMBRE_ & "." & archivo.TIPO_).ToUpper Then
              archivoAImp = Nothing
            End If

          End If

          ' Chooses between a direct import and the 20-row trial, depending on MuestraPrevi.
          If MuestraPrevi = False Then
            Importar() 'Importa, Sin Previsualizar las 20 primeras lineas
          Else
            ObtenerPreviImportacion() 'Importar 20 lines para mostrar Doc previo a Aprobar
          End If

        End If
      ' The ELIMINAR action runs only the file preview.
      Case "ELIMINAR"
        Previsualizar()
    End Select

  End Sub

End Class
