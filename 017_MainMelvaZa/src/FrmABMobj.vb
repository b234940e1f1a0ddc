' Shows and edits the rows of a database table picked at run time from Clase, supporting insert,
' edit, delete, duplicate, print and, when the table has an ASOCIADA_IM column, linking one image
' to a row. Load resolves the table, picks two display columns with fallbacks, builds editing
' items from the table's columns, and then calls Consultar. Consultar starts BW1 with the current
' Crud1 state, RunAsyncProcess runs the query or the write for that state, and EndAsyncProcess
' refreshes the rows or reports the error. Each write first checks a permission code derived from
' UseCase and fills a LOGS object with the changed values. An optional FiltroCampo text pins one
' column to a fixed value in every query, as a default value and in every saved row.
Imports BaseForms
Imports Comunes.FuncionesComunes
Imports SylaVel
Imports Krypton.Toolkit

Public Class FrmABMobj
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Holds the table for Clase: its columns drive the controls, its dt holds the query result,
    ''' and its properties carry the row written by Agregar, Modificar and Eliminar after
    ''' SetProperty.
    ''' </summary>
    Private Tbl As Tabla
    ''' <summary>
    ''' Sis is built on Ent and serves lookups, counts and search helpers; Sis2 is built on Ent2 and
    ''' runs the main filtered query.
    ''' </summary>
    Private Sis As Sistema, Sis2 As Sistema
    ''' <summary>
    ''' Name of the first primary key column, set in Load; used to reselect the saved row after a
    ''' refresh and as the log key when an image is linked.
    ''' </summary>
    Private CampoPK As String
    ''' <summary>
    ''' Set by the caller before the form loads. Load strips "_BIS" from Clase and uppercases it,
    ''' and it replaces Campo1 or Campo2 when they are not columns. Buscar is searched once after
    ''' the first query and then cleared.
    ''' </summary>
    Public Clase As String, Titulo As String, Campo1 As String, Campo2 As String, Buscar As String
    ''' <summary>
    ''' Used only for the CLIE_CUE and LIQVEND tables: account search helper, default CUIT value and
    ''' extra query filters.
    ''' </summary>
    Public TipoCuenta As Integer = 0, NroCuenta As Integer = 0, CUIT As String = ""
    ''' <summary>
    ''' Text of the form "CAMPO=valor" or "CAMPO:valor", parsed once in ResolverFiltroCampo.
    ''' </summary>
    Public FiltroCampo As String = ""
    ''' <summary>
    ''' Aceptar replaces this with a new instance on each save; Duplicar writes to whatever instance
    ''' is current.
    ''' </summary>
    Private Log As LOGS = New LOGS(Ent2)
    ''' <summary>
    ''' Error text of the last write; it is cleared before each write and checked in
    ''' EndAsyncProcess.
    ''' </summary>
    Private LogDatosNuevos As String = "", LogDatosViejos As String = "", strErr As String = ""
    ''' <summary>
    ''' Column name to value map passed to ConsultarConFiltros; it stays Nothing until the assistant
    ''' or Consultar creates it, and entries added by Consultar are never removed.
    ''' </summary>
    Private Filtros As Dictionary(Of String, Object)
    ''' <summary>
    ''' Parsed form of FiltroCampo; an empty name means no column is pinned.
    ''' </summary>
    Private FiltroCampoNombre As String = "", FiltroCampoValor As Object = Nothing

    Private Sub TableLayoutPanel1_Paint(sender As Object, e As PaintEventArgs) Handles TableLayoutPanel1.Paint

    End Sub

    Private Sub FrmABMObj_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Sis = New Sistema(Ent)
        Sis2 = New Sistema(Ent2)

        Me.Text = Titulo
        'Modifico el nombre para poder usar distintas estructuras de tablas 
        Clase = Clase.Replace("_BIS", "").ToUpper
        Campo1 = Campo1.ToUpper
        Campo2 = Campo2.ToUpper
        ' When the table cannot be resolved, the form closes before any control is set up.
        Tbl = Sistema.GetTabla(Clase, Ent2)
        If Tbl Is Nothing Then
            MsgBox("No existe la Tabla " & Clase, MsgBoxStyle.Critical)
            Me.Close()
            Return
        End If

        ' Must run after Tbl is known and before the items are built, because the pinned column is
        ' made read-only further down.
        ResolverFiltroCampo()

        Tbl.ConLogs = True

        ' Fallbacks. For example, a Campo1 of "CODIGO" that is not a column becomes NOMBRE_ if
        ' present, otherwise the first column. Campo2 tries DESCRI_, then APELLI_, then the second
        ' column.
        If Not Tbl.Columns.Contains(Campo1) Then
            If Tbl.Columns.Contains("NOMBRE_") Then Campo1 = "NOMBRE_" Else Campo1 = Tbl.Columns(0).ColumnName
        End If
        If Not Tbl.Columns.Contains(Campo2) Then
            If Tbl.Columns.Contains("DESCRI_") Then Campo2 = "DESCRI_" Else If Tbl.Columns.Contains("APELLI_") Then Campo2 = "APELLI_" Else Campo2 = Tbl.Columns(1).ColumnName
        End If

        Crud1.PH = Ent.PH

        With DP
            .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm
            .items.ImportFromColumns(Tbl.Columns)
            ' Only numeric-textbox key columns become read-only. CampoPK starts as Nothing, which
            ' VB treats as equal to "", so it takes the first key column.
            For Each col As DataColumn In Tbl.PrimaryKey
                .items.Item(col.ColumnName).SoloLectura = (.items.Item(col.ColumnName).TipoControl = TiposDeControl.NumericTextBox)
                If CampoPK = "" Then CampoPK = col.ColumnName
            Next
            If FiltroCampoNombre <> "" AndAlso .items(FiltroCampoNombre) IsNot Nothing Then .items(FiltroCampoNombre).SoloLectura = True
            'Separo los Combobox de menos de 10 items
            For Each di In .items
                ' Counts the rows of the referenced table. For example, a lookup table with 6 rows
                ' gets the ComboboxChico type, and one with 10 or more keeps Combobox.
                If di.TipoControl = TiposDeControl.Combobox AndAlso Sis.GetCountTabla(di.Parametros(Param.Tabla).ToString, "") < 10 Then
                    di.TipoControl = TiposDeControl.ComboboxChico
                End If
            Next
            If TieneCampoImagenUnica() Then .items("ASOCIADA_IM").SoloLectura = True
            .AutoScroll = True
            ' The decimals loop below reads di.Control, so it comes after the controls are
            ' rebuilt. The match is on Etiqueta, not on the column name.
            .ReCrearControles()
            'Pongo Decimales = 4 al precio al costo y al precio con iva
            For Each di In .items
                If di.TipoControl = TiposDeControl.NumericTextBox Then
                    Select Case di.Etiqueta.ToUpper
                        Case "PRECIO_", "COSTO_", "PRECIO_IVA"
                            CType(di.Control, NumericTextBox).Decimales = 4
                    End Select
                End If
            Next
        End With
        With DG
            ' The two display columns split the width 25 to 75.
            .Items.Add(Campo1, Tbl.Columns(Campo1).Caption, 25)
            .Items.Add(Campo2, Tbl.Columns(Campo2).Caption, 75)
        End With
        With BTOpciones
            If TieneCampoImagenUnica() Then
                .Items.Add("IMAGENUNICA", "ôï_Grilla_Imagen_Item", TiposDeControl.Boton)
            End If
            .ReCrearControles()
        End With
        With FT
            .ConFiltros = True
            .ConAsistente = True
            .AsisteItems.ImportFromColumnsFilter(Tbl.Columns)
            ' Search-helper requests from the assistant dialog go to the same handler used for the
            ' edit items. Its query event replaces Filtros and re-queries.
            AddHandler .Dialog.FP_NecesitoBuscadorHelperEvent, AddressOf DP_NecesitoBuscadorHelper
            AddHandler .Dialog.FP_ConsultarEvent, AddressOf FiltrarAsistente
        End With
        FT.Texto = Buscar
        ' Starting in SinEditarNiConsultar makes Consultar pass that state to the worker, and
        ' RunAsyncProcess treats it as a plain query.
        Crud1.CambiarEstado(TiposDeABM.SinEditarNiConsultar)
        Consultar()
    End Sub
    ''' <summary>
    ''' Replaces Filtros entirely with the assistant's map. Consultar then adds back the pinned
    ''' column and, when they are absent, the account and CUIT entries.
    ''' </summary>
    Sub FiltrarAsistente(ByVal cp As Dictionary(Of String, Object))
        Filtros = cp
        Me.Consultar()
    End Sub
    Private Sub FrmABMobj_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' For small results (fewer than 12 rows and fewer than 10 columns) the form loses 300
        ' pixels of height and moves down 150, staying centred on its old position.
        If Me.Visible AndAlso (Tbl.dt.Rows.Count < 12 And Tbl.Columns.Count < 10) Then Me.Height -= 300 : Me.Top += 150
    End Sub

    ''' <summary>
    ''' Chooses the search helper by the referenced table. For CLIE_CUE with NroCuenta set, the
    ''' helper is limited to NUMERO_ equal to that account.
    ''' </summary>
    Private Sub DP_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        Select Case d.Parametros(Param.Tabla).ToString
            Case "CLIE_CUE"
                If NroCuenta = 0 Then
                    bh = Sis.GetBusHelperCuentas(NNInt16(TipoCuenta), Nothing, False)
                Else
                    Dim fil As New Dictionary(Of String, Object) From {{"NUMERO_", NroCuenta}}
                    bh = Sis.GetBusHelperCuentas(NNInt16(TipoCuenta), fil, False)
                End If
            Case "ARTI_DAT"
                bh = Sis.GetBusHelperArt(False)
            Case "PLANCTAS"
                bh = Sis.GetBusHelperPlanCuentas
            Case Else
                bh = Sis.GetBuscadorHelperXTabla(d.Parametros(Param.Tabla).ToString)
        End Select
    End Sub
    ''' <summary>
    ''' Binds the combo to the whole referenced table. It shows DESCRI_, then APELLI_, otherwise the
    ''' second column, and stores the column named by the CampoID parameter.
    ''' </summary>
    Private Sub DP_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As KryptonComboBox) Handles DP.NecesitoComboBox
        Dim t As DataTable = Sis.GetTablaDatos(d.Parametros(Param.Tabla).ToString)
        Dim nomcampo As String = ""
        If t.Columns.Contains("DESCRI_") Then nomcampo = "DESCRI_" Else If t.Columns.Contains("APELLI_") Then nomcampo = "APELLI_" Else nomcampo = t.Columns(1).ColumnName
        cbo.DataSource = t
        cbo.ValueMember = d.Parametros("CampoID").ToString
        cbo.DisplayMember = nomcampo
    End Sub
    Private Sub DP_ValidarCampo(ByVal d As DataItem) Handles DP.ValidarCampo
        ' Clearing first lets a corrected value drop the previous message.
        DP.SetError(d, "")
        Select Case Tbl.TableName
            Case "PARTES-"
                ' Either sector field triggers the check. For example, DESDE_SE 5 and HASTA_SE 5
                ' is an error, because HASTA_SE must be strictly greater.
                If (d.Nombre = "HASTA_SE" Or d.Nombre = "DESDE_SE") AndAlso DP.items("HASTA_SE").ValInt32 <= DP.items("DESDE_SE").ValInt32 Then
                    DP.SetError(d, "El desde sector debe ser menor que el hasta sector")
                End If

        End Select
    End Sub
    Private Sub DP_NecesitoValorPorDefecto(ByVal d As DataItem) Handles DP.NecesitoValorPorDefecto
        ' The pinned filter value wins over every table rule, so new rows fall inside the filtered
        ' set.
        If FiltroCampoNombre <> "" AndAlso String.Equals(d.Nombre, FiltroCampoNombre, StringComparison.OrdinalIgnoreCase) Then
            d.Valor = FiltroCampoValor
            Exit Sub
        End If

        Select Case Tbl.TableName
            Case "PARTES-"
                If d.Nombre = "FECHASERV1" Then
                    CType(DP.items("FECHASERV1").Control, FastDatePicker).Checked = False
                End If
            Case "CLIE_CUE"
                If d.Nombre = "CUIT_" Then
                    d.Valor = CUIT
                End If
            Case "LIQVEND"
                Select Case d.Nombre
                    Case "FECHA_"
                        d.Valor = Ent.FechaServer
                End Select

        End Select
    End Sub
    Private Sub BTOpciones_HizoClick(ByVal d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "IMAGENUNICA"
                AsociarImagenUnica()

            Case "BTIMPRIMIR"
                Me.Cursor = Cursors.WaitCursor
                With FastReportes1

                    .PH = Ent.PH
                    .Items.Clear()
                    ' Report columns are Campo1 (15), Campo2 (40), then at most three other
                    ' columns in table order. For example, columns A, B=Campo1, C, D=Campo2, E, F
                    ' give B, D, A, C, E.
                    .Items.Add(Campo1, Tbl.Columns(Campo1).Caption, 15)
                    .Items.Add(Campo2, Tbl.Columns(Campo2).Caption, 40)
                    Dim cant As Integer = 0
                    For Each col As DataColumn In Tbl.Columns
                        If col.ColumnName <> Campo1 And col.ColumnName <> Campo2 Then
                            .Items.Add(col.ColumnName, col.Caption, 15)
                            cant += 1
                            If cant = 3 Then Exit For
                        End If
                    Next
                    ' Prints the shown rows with the same row filter as Tbl.dt's default view.
                    .dv = DG.GetDataTable.DefaultView
                    .dv.RowFilter = Tbl.dt.DefaultView.RowFilter
                    .Imagen = ByteToImage(Ent.Logo)
                    .Titulo = Titulo
                    .Subtitulo = "Impreso por el Usuario:" & Ent.Usuario.NOMBRE_
                    .PieDePagina = Ent.Empresa.NOMBRE_
                    .PreView()
                End With
                Me.Cursor = Cursors.Default

            Case "BTDUPLICAR"
                ' Duplicate takes the current edit values and asks for each key column. Date keys
                ' suggest the current value and others suggest value+1 (41 gives 42). An empty
                ' answer or Cancel aborts. The answer is set through the Tbl property named like
                ' the column.
                If DP.HayErrores Then Exit Sub
                Dim dr As DataRow = DP.items.GetRow
                AplicarFiltroCampoAlRow(dr)
                Tbl.SetProperty(dr)
                For Each col As DataColumn In Tbl.PrimaryKey
                    Dim valor As Object
                    If col.DataType Is Type.GetType("System.DateTime") Then
                        valor = Interaction.CallByName(Tbl, col.ColumnName, CallType.Get)
                    Else
                        valor = NNInt32(Interaction.CallByName(Tbl, col.ColumnName, CallType.Get)) + 1
                    End If
                    Dim nuevo As Object = InputBox("Ingrese el nuevo valor de " & col.Caption, "Duplicar registro", valor.ToString)
                    If nuevo.ToString = "" Then Exit Sub
                    Interaction.CallByName(Tbl, col.ColumnName, CallType.Set, nuevo)
                Next
                ' The permission code is "US507" plus UseCase from its fourth character, cut to 10
                ' characters. For example, UseCase "UC1234" gives "US507234".
                Log.CASOUS_ = Trim(Strings.Left("US507" & Mid(UseCase, 4), 10))
                If Not Ent.UH.TienePermiso(Log.CASOUS_) Then
                    MsgBox("No tiene permiso para insertar en la tabla " & Tbl.TableName, MsgBoxStyle.Information)
                    Exit Sub
                End If
                Log.OBSERV_ = "Tabla:" & Tbl.TableName & " " & vbCrLf & LogDatosNuevos
                ' Runs synchronously on the UI thread with an empty error text, then re-queries.
                Tbl.Agregar(False, "", Log)
                Consultar()

        End Select
    End Sub
    Private Sub BTGeneral_HizoClick(ByVal d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "Aceptar"
                If DP.HayErrores Then Exit Sub
                Dim dr As DataRow = DP.items.GetRow
                AplicarFiltroCampoAlRow(dr)
                If Tbl.TableName = "LIQVEND" Then dr("CUIT_") = NNString(dr("CUIT_")).Replace("-", "")
                ' CHEQUES_ stores CLAVEV_ encrypted. Only a value that differs from the selected
                ' row's stored one is encrypted, so an untouched key is kept as stored.
                If Tbl.TableName = "CHEQUES_" Then
                    Dim clave As String = NNString(DG.FilaSeleccionada("CLAVEV_"))
                    If clave <> NNString(dr("CLAVEV_")) Then
                        dr("CLAVEV_") = Comunes.EncriptadorWS.EncriptarCadena(NNString(dr("CLAVEV_")))
                    Else
                        dr("CLAVEV_") = clave
                    End If
                End If
                Tbl.SetProperty(dr)
                ' A fresh log per save keeps the key and text of an earlier save from carrying
                ' over.
                Log = New LOGS(Ent2)
                LogDatosNuevos = ""
                LogDatosViejos = ""
                ' Edits and deletes log the selected row's Campo1 as both the numeric and the text
                ' key; inserts leave them unset.
                If Crud1.Estado <> TiposDeABM.AltaEnEdicion Then
                    Log.PKNUME_ = NNInt32(DG.FilaSeleccionada(Campo1))
                    Log.PKTEXT_ = NNString(DG.FilaSeleccionada(Campo1))
                End If
                strErr = ""
                ' Each state builds its own code (US507 insert, US101 modify, US201 delete) and
                ' log text, checks permission and then starts BW1 with that state. A click while
                ' BW1 is busy does nothing.
                If Crud1.Estado = TiposDeABM.AltaEnEdicion Then
                    Log.CASOUS_ = Trim(Strings.Left("US507" & Mid(UseCase, 4), 10))

                    For Each col As DataColumn In Tbl.Columns
                        LogDatosNuevos &= col.ColumnName & ": " & DP.items.Item(col.ColumnName).ValString & "" & vbCrLf
                    Next
                    Log.OBSERV_ = "Tabla:" & Tbl.TableName & " " & vbCrLf & LogDatosNuevos
                    If Ent.UH.TienePermiso(Log.CASOUS_) Then
                        If Not BW1.IsBusy Then BW1.RunWorkerAsync(TiposDeABM.AltaEnEdicion)
                    Else
                        MsgBox("No tiene permiso para insertar en la tabla " & Tbl.TableName, MsgBoxStyle.Information)
                        Exit Sub
                    End If

                ElseIf Crud1.Estado = TiposDeABM.SoloEdicion Then
                    Log.CASOUS_ = Trim(Strings.Left("US101" & Mid(UseCase, 4), 10))
                    ' Only columns whose text changed are logged. For example, PRECIO_ "10" edited
                    ' to "12" adds "PRECIO_: 12" to the new values and "PRECIO_: 10" to the old
                    ' ones.
                    For Each col As DataColumn In Tbl.Columns
                        If NNString(DG.FilaSeleccionada(col.ColumnName)) <> DP.items.Item(col.ColumnName).ValString Then
                            LogDatosNuevos &= col.ColumnName & ": " & DP.items.Item(col.ColumnName).ValString & "" & vbCrLf
                            LogDatosViejos &= col.ColumnName & ": " & NNString(DG.FilaSeleccionada(col.ColumnName)) & "" & vbCrLf
                        End If
                    Next
                    Log.OBSERV_ = "Modi:" & Tbl.TableName & " " & vbCrLf & LogDatosNuevos & vbCrLf & LogDatosViejos
                    If Ent.UH.TienePermiso(Log.CASOUS_) Then
                        If Not BW1.IsBusy Then BW1.RunWorkerAsync(TiposDeABM.SoloEdicion)
                    Else
                        MsgBox("No tiene permiso para modificar la tabla " & Tbl.TableName, MsgBoxStyle.Information)
                        Exit Sub
                    End If
                ElseIf Crud1.Estado = TiposDeABM.SoloBaja Then
                    Log.CASOUS_ = Trim(Strings.Left("US201" & Mid(UseCase, 4), 10))
                    For Each col As DataColumn In Tbl.Columns
                        LogDatosViejos &= col.ColumnName & ": " & NNString(DG.FilaSeleccionada(col.ColumnName)) & "" & vbCrLf
                    Next
                    Log.OBSERV_ = "Borro:" & Tbl.TableName & vbCrLf & LogDatosViejos
                    If Ent.UH.TienePermiso(Log.CASOUS_) Then
                        If Not BW1.IsBusy Then BW1.RunWorkerAsync(TiposDeABM.SoloBaja)
                    Else
                        MsgBox("No tiene permiso para borrar en la tabla " & Tbl.TableName, MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. The argument is the Crud1 state given to RunWorkerAsync:
    ''' SinEditarNiConsultar queries with Filtros, and the three edit states write the row held in
    ''' Tbl.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Select Case e.Argument.ToString
            Case TiposDeABM.SinEditarNiConsultar

                Sis2.ConsultarConFiltros(Tbl, Filtros)

            Case TiposDeABM.AltaEnEdicion
                Tbl.Agregar(False, strErr, Log)
                ' Writes to USUARIOS also call Ent.PH.Reset.
                If Tbl.TableName = "USUARIOS" Then Ent.PH.Reset()
            Case TiposDeABM.SoloEdicion
                Tbl.Modificar("", strErr, Log)
                If Tbl.TableName = "USUARIOS" Then Ent.PH.Reset()
            Case TiposDeABM.SoloBaja
                Tbl.Eliminar("", False, strErr, Log)
                If Tbl.TableName = "USUARIOS" Then Ent.PH.Reset()
        End Select
    End Sub
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case TiposDeABM.AltaEnEdicion, TiposDeABM.SoloEdicion, TiposDeABM.SoloBaja
                ' On error, the edit state and the entered values stay as they are so the user can
                ' retry.
                If strErr <> "" Then
                    MsgBox("Ocurrio un error: " + strErr, MsgBoxStyle.Critical)
                    Exit Sub
                End If
                ' Only the first primary key column is stored in UseCaseLastPK: dates as read,
                ' other types through NNInt32.
                For Each col As DataColumn In Tbl.PrimaryKey
                    Dim Hits As Object
                    If col.DataType Is Type.GetType("System.DateTime") Then
                        Hits = Interaction.CallByName(Tbl, col.ColumnName, CallType.Get)
                    Else
                        Hits = NNInt32(Interaction.CallByName(Tbl, col.ColumnName, CallType.Get))
                    End If
                    UseCaseLastPK = NNString(Hits)
                    Exit For
                Next 'Grabe o modifiqe,vuelvo a consultar

                ' Returns to browsing and re-queries; that query ends in the Case Else branch.
                Crud1.CambiarEstado(TiposDeABM.SinEditarNiConsultar)
                Consultar()

            Case Else

                ' End of a query: bind the rows, show the count, reselect the row whose CampoPK
                ' matches Tbl's current value (skipped for "" or "0"), then apply the one-time
                ' Buscar search.
                DG.DSource = Tbl.dt
                DG.SetearGrilla()

                DG.Pie = "Cantidad: " & Tbl.dt.Rows.Count.ToString
                Dim ch As String = NNString(Interaction.CallByName(Tbl, CampoPK, CallType.Get))
                If ch <> "" And ch <> "0" Then DG.Buscar(ch, CampoPK)
                If Buscar <> "" Then DG.Buscar(Buscar) : Buscar = ""
        End Select
    End Sub
    ''' <summary>
    ''' The account and CUIT entries are added only when absent, so an assistant value for those
    ''' keys is kept; the pinned column is always overwritten. The current Crud1 state is the worker
    ''' argument.
    ''' </summary>
    Sub Consultar()
        Select Case Tbl.TableName
            Case "CLIE_CUE"
                If NroCuenta <> 0 Then
                    If Filtros Is Nothing Then Filtros = New Dictionary(Of String, Object)
                    If Not Filtros.ContainsKey("NUMERO_") Then Filtros.Add("NUMERO_", NroCuenta)
                End If
            Case "LIQVEND"
                If CUIT <> "" Then
                    If Filtros Is Nothing Then Filtros = New Dictionary(Of String, Object)
                    If Not Filtros.ContainsKey("CUIT_") Then Filtros.Add("CUIT_", CUIT.Replace("-", ""))
                End If
        End Select
        AplicarFiltroCampoAConsulta()
        DG.Reset()
        If Not BW1.IsBusy Then BW1.RunWorkerAsync(Crud1.Estado)
    End Sub
    Private Function TieneCampoImagenUnica() As Boolean
        ' VALORES_ is excluded even when it has the ASOCIADA_IM column.
        Return Tbl IsNot Nothing AndAlso Tbl.Columns.Contains("ASOCIADA_IM") AndAlso Tbl.TableName <> "VALORES_"
    End Function
    Private Sub AsociarImagenUnica()
        If DG.FilaSeleccionada Is Nothing Then
            MsgBox("Seleccione un registro para asociar una imagen.", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Linking an image counts as a modification, so it needs the US101 code.
        Dim ucModi As String = Trim(Strings.Left("US101" & Mid(UseCase, 4), 10))
        If Not Ent.UH.TienePermiso(ucModi) Then
            SinPermiso("No tiene permisos para modificar la tabla asociada (" & Ent.UH.LastUCPermisos & ")")
            Exit Sub
        End If

        Dim descrip As String = NNString(DG.FilaSeleccionada(Campo2))
        Using fr As New FrmImagen With {
            .Text = "Imagen asociada - " & Me.Titulo & If(descrip <> "", " - " & descrip, ""),
            .ModoImagenUnica = True,
            .NumeroImagenInicial = NNInt32(DG.FilaSeleccionada("ASOCIADA_IM"))
        }
            If fr.ShowDialog = Windows.Forms.DialogResult.OK AndAlso fr.ImagenSeleccionadaOK Then
                GrabarNumeroImagenUnica(fr.NumeroImagenSeleccionada, ucModi)
            End If
        End Using
    End Sub

    Private Sub GrabarNumeroImagenUnica(ByVal numeroImagen As Int32, ByVal ucModi As String)
        ' Does nothing if the number is unchanged. Otherwise it copies every column of the
        ' selected row, swaps ASOCIADA_IM and runs Modificar synchronously, logging CampoPK as the
        ' key.
        Dim actual As Int32 = NNInt32(DG.FilaSeleccionada("ASOCIADA_IM"))
        If actual = numeroImagen Then Exit Sub
        Dim dr As DataRow = Tbl.NewRow
        For Each col As DataColumn In Tbl.Columns
            dr(col.ColumnName) = DG.FilaSeleccionada(col.ColumnName)
        Next
        dr("ASOCIADA_IM") = numeroImagen
        Tbl.SetProperty(dr)

        Dim logImg As New LOGS(Ent2)
        logImg.CASOUS_ = ucModi
        logImg.PKNUME_ = NNInt32(DG.FilaSeleccionada(CampoPK))
        logImg.PKTEXT_ = NNString(DG.FilaSeleccionada(CampoPK))
        logImg.OBSERV_ = "Modi:" & Tbl.TableName & " Img:" & numeroImagen & " (ant:" & actual & ")"
        strErr = ""
        If Tbl.Modificar("", strErr, logImg) Then
            MsgBox("Imagen asociada correctamente.", MsgBoxStyle.Information)
            Consultar()
        Else
            MsgBox("No se pudo asociar la imagen: " + strErr, MsgBoxStyle.Exclamation)
        End If
    End Sub

#Region "Filtro por campo via parametro FiltroCampo"
    ''' <summary>
    ''' Resetting first means an unknown column or a value that cannot be converted leaves no pinned
    ''' filter, and the form still opens after the message.
    ''' </summary>
    Private Sub ResolverFiltroCampo()
        FiltroCampoNombre = ""
        FiltroCampoValor = Nothing
        Dim campo As String = "", valor As String = ""
        If TryParseFiltroCampo(FiltroCampo, campo, valor) Then
            If Not Tbl.Columns.Contains(campo) Then
                MsgBox("En la tabla " & Tbl.TableName & " no existe el campo " & campo & ".", MsgBoxStyle.Exclamation)
                Return
            End If
            Try
                FiltroCampoValor = ConvertirValorFiltroCampo(Tbl.Columns(campo), valor)
                FiltroCampoNombre = Tbl.Columns(campo).ColumnName
            Catch ex As Exception
                MsgBox("No se pudo interpretar el filtro '" & valor & "' para el campo " & campo & ": " & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Splits at the first '=' or ':', whichever comes first. For example, " rubro_ = 5:a " gives
    ''' campo "RUBRO_" and valor "5:a". No separator, a separator at position 0 or a separator as
    ''' the last character returns False.
    ''' </summary>
    Private Shared Function TryParseFiltroCampo(ByVal texto As String, ByRef campo As String, ByRef valor As String) As Boolean
        campo = "" : valor = ""
        If String.IsNullOrWhiteSpace(texto) Then Return False
        Dim t As String = texto.Trim()
        Dim pIgual As Integer = t.IndexOf("="c)
        Dim pDoble As Integer = t.IndexOf(":"c)
        Dim pos As Integer = -1
        If pIgual >= 0 AndAlso pDoble >= 0 Then
            pos = Math.Min(pIgual, pDoble)
        ElseIf pIgual >= 0 Then
            pos = pIgual
        ElseIf pDoble >= 0 Then
            pos = pDoble
        End If
        If pos <= 0 OrElse pos >= t.Length - 1 Then Return False
        campo = t.Substring(0, pos).Trim().ToUpperInvariant()
        valor = t.Substring(pos + 1).Trim()
        Return campo <> "" AndAlso valor <> ""
    End Function

    ''' <summary>
    ''' Converts by column type: Boolean accepts 1/si/0/no in any case, String is the trimmed text,
    ''' Date uses Date.Parse with the current culture, and other types use ChangeType with the
    ''' invariant culture ("3.5" gives 3.5 for Decimal). Failures throw, and ResolverFiltroCampo
    ''' catches them.
    ''' </summary>
    Private Shared Function ConvertirValorFiltroCampo(ByVal col As DataColumn, ByVal texto As String) As Object
        Dim tipo As Type = col.DataType
        Dim t As String = texto.Trim()
        If tipo Is GetType(Boolean) Then
            Select Case t.ToLowerInvariant()
                Case "1", "si" : Return True
                Case "0", "no" : Return False
                Case Else : Throw New FormatException("Se esperaba si/no.")
            End Select
        ElseIf tipo Is GetType(String) Then
            Return t
        ElseIf tipo Is GetType(Date) Then
            Return Date.Parse(t)
        Else
            Return System.Convert.ChangeType(t, tipo, System.Globalization.CultureInfo.InvariantCulture)
        End If
    End Function

    ''' <summary>
    ''' Overwritten on every query, so the pin survives the assistant replacing Filtros.
    ''' </summary>
    Private Sub AplicarFiltroCampoAConsulta()
        If FiltroCampoNombre = "" Then Return
        If Filtros Is Nothing Then Filtros = New Dictionary(Of String, Object)
        Filtros(FiltroCampoNombre) = FiltroCampoValor
    End Sub

    ''' <summary>
    ''' Applied before SetProperty in both Aceptar and Duplicar, so saved rows always carry the
    ''' pinned value.
    ''' </summary>
    Private Sub AplicarFiltroCampoAlRow(ByVal dr As DataRow)
        If FiltroCampoNombre = "" OrElse dr Is Nothing OrElse Not dr.Table.Columns.Contains(FiltroCampoNombre) Then Return
        dr(FiltroCampoNombre) = FiltroCampoValor
    End Sub
#End Region
End Class
