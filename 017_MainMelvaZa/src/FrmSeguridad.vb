' Lets a user view and edit access permissions for groups and users, organized by a tree of system
' options. On load the form builds its data objects, sets up grids and buttons, and starts a
' background "Consultar" run that fills the group, user, permission and tree tables. When that run
' ends, the group and user grids are bound and the tree is built. "Cambiar" enters edit mode and
' loads the permissions of the selected group or user into dtPermis; each tree selection then
' filters those rows into DGPermisos, and HayCambios compares the grid against its source so
' unsaved changes can be offered to Grabar before moving on. The Estado value, "EDICION" or
' "CONSULTA", decides which controls are enabled.
Imports System.ComponentModel
Imports BaseForms
Imports SylaVel
Imports Comunes.FuncionesComunes

Public Class FrmSeguridad : Inherits FrmBase

    ''' <summary>
    ''' Sis runs the cross-table queries and saves; each of the other objects has Consultar called
    ''' with the DataTable it should fill.
    ''' </summary>
    Private Sis As Sistema
    Private Grupos As GRUPOS
    Private Usuari As USUARIOS
    Private PerGru As PERGRUPO
    Private PerUsu As PERUSUARIOS
    Private UsuGru As USUXGRU
    Private Arbol As ARBOL
    ''' <summary>
    ''' All tables are created empty in InicializarForm, so handlers that fire before the background
    ''' query ends can read Rows.Count on a table that already exists.
    ''' </summary>
    Private dtGrupos As DataTable
    Private dtUsuGru As DataTable
    Private dtUsuari As DataTable
    Private dtGruUsu As DataTable
    ''' <summary>
    ''' Holds the permissions of the group or user being edited, for every tree node;
    ''' SetearGrillaPermisos shows only the rows of the selected node.
    ''' </summary>
    Private dtPermis As DataTable
    Private dtPerGru As DataTable
    Private dtPerUsu As DataTable
    Private dtArbol As DataTable
    ''' <summary>
    ''' Last selected user and group; Grabar reads NumUsu or NumGru to decide whose permissions are
    ''' saved.
    ''' </summary>
    Private NumUsu As Int32
    Private NomUsu As String
    Private NumGru As Int32

#Region " Rutinas de inicialización y Datasets"

    ''' <summary>
    ''' The order matters: the data objects and tables must exist before the controls are
    ''' configured, and the query starts last and runs in the background.
    ''' </summary>
    Private Sub FrmSeguridad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        InicializarForm()
        ConfigurarControles()
        Consultar()
    End Sub

    ''' <summary>
    ''' Only rebuilds the permission grid once edit mode has loaded dtPermis; the gray highlight
    ''' marks the current node, and BeforeSelect clears it from the node being left.
    ''' </summary>
    Private Sub TvArbol_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvArbol.AfterSelect
        Try
            If dtPermis.Rows.Count > 0 Then
                SetearGrillaPermisos()
            End If
            tvArbol.SelectedNode.BackColor = Color.LightGray
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs while the grid still shows the node being left, so pending changes must be offered now;
    ''' after the selection moves, SetearGrillaPermisos rebuilds the grid and unsaved checks are
    ''' lost. Answering No discards them.
    ''' </summary>
    Private Sub TvArbol_BeforeSelect(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles tvArbol.BeforeSelect
        Try
            If HayCambios() Then
                If MsgBox("Hubo cambios. ¿Desea Guardar los datos?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "ATENCION") = vbYes Then
                    Grabar()
                End If
            End If
            If tvArbol.SelectedNode IsNot Nothing Then
                tvArbol.SelectedNode.BackColor = Color.Transparent
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The groups page shows "Agregar" and hides the user labels; any other page shows "Modificar"
    ''' and the two labels that describe the selected user.
    ''' </summary>
    Private Sub Nav_SelectedPageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nav.SelectedPageChanged
        Try
            If nav.SelectedPage.Name = Nothing Then
                Exit Sub
            ElseIf nav.SelectedPage.Name = pagGrupos.Name Then
                With BTOpciones
                    .Items("Agregar").Control.Visible = True
                    .Items("Modificar").Control.Visible = False
                    lblGruposUsuario.Visible = False
                    lblPermisosUsuario.Visible = False
                End With
            Else
                With BTOpciones
                    .Items("Agregar").Control.Visible = False
                    .Items("Modificar").Control.Visible = True
                    lblGruposUsuario.Visible = True
                    lblPermisosUsuario.Visible = True
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Eventos disparados por los controles "

    ''' <summary>
    ''' Reloads the member list of the newly selected group into DGUsuGrupos; Reset clears the
    ''' previous binding before the new table is set.
    ''' </summary>
    Private Sub DGGrupos_CambioFilaSeleccionada(ByVal r As DataGridViewRow) Handles DGGrupos.CambioFilaSeleccionada
        If r Is Nothing Then Exit Sub
        Try
            NumGru = NNInt32(r.Cells("NUMERO_").Value)
            ' False is passed here; the "Agregar" dialog calls the same query with True for the
            ' table it edits.
            dtUsuGru = Sis.ConsultarUsuariosGrupo(NumGru, False)
            With DGUsuGrupos
                .Reset()
                .DSource = dtUsuGru
                .Pie = dtUsuGru.Rows.Count & " Registros"
                .SetearGrilla()
            End With
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the two user labels: one says whether the user has permissions of their own, the other
    ''' lists the groups the user belongs to.
    ''' </summary>
    Private Sub DGUsuarios_CambioFilaSeleccionada(ByVal r As DataGridViewRow) Handles DGUsuarios.CambioFilaSeleccionada
        If r Is Nothing Then Exit Sub
        Dim NombresGrupos As String
        Try
            NumUsu = NNInt32(r.Cells("NUMERO_").Value)
            NomUsu = NNString(r.Cells("NOMBRE_").Value)

            ' Reloads dtPerUsu with only this user's rows, so a nonzero row count means the user
            ' has personal permissions.
            PerUsu.Consultar(dtPerUsu, "NUMUSU = " & NumUsu)

            If dtPerUsu.Rows.Count > 0 Then
                lblPermisosUsuario.Text = "El usuario " & NomUsu & " tiene permisos propios."
            Else
                lblPermisosUsuario.Text = Nothing
            End If

            dtGruUsu = Sis.ConsultarGruposUsuario(NumUsu)

            If dtGruUsu.Rows.Count > 0 Then
                NombresGrupos = "El usuario " & NomUsu & " pertenece a: "
                For Each rw As DataRow In dtGruUsu.Rows
                    NombresGrupos = NombresGrupos & NNString(rw("NOMBRE_")) & "; "
                Next
                ' Drops the trailing separator: for groups A and B the text ends "pertenece a: A;
                ' B; ", is cut at the last ";" to "pertenece a: A; B", and then gets a final
                ' period.
                NombresGrupos = NombresGrupos.Substring(0, NombresGrupos.LastIndexOf(";"))
                NombresGrupos = NombresGrupos & "."

                lblGruposUsuario.Text = NombresGrupos
            Else
                lblGruposUsuario.Text = Nothing
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a group header toggles every row in that group. The row Tag holds the current
    ''' state: from 0 it becomes 1, the header gets the check image, and each row's ACCESO_ is set
    ''' to -1 (the integer value of True); from 1 it returns to 0 and the rows are cleared.
    ''' </summary>
    Private Sub DGPermisos_GroupClick(ByVal Row As Krypton.Toolkit.Suite.Extended.Outlook.Grid.OutlookGridRow) Handles DGPermisos.GroupClick
        If Row Is Nothing Then Exit Sub
        If NNInt16(Row.Tag) = 0 Then
            Row.Group.GroupImage = My.Resources.checkOK16
            Row.Tag = 1
            For Each r As DataGridViewRow In Row.Group.Rows
                r.Cells("ACCESO_").Value = -1
            Next
        Else
            Row.Group.GroupImage = My.Resources.checkBlank16
            Row.Tag = 0
            For Each r As DataGridViewRow In Row.Group.Rows
                r.Cells("ACCESO_").Value = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' "Cambiar" enters edit mode; "Agregar" opens a dialog that edits the users of the selected
    ''' group; "Modificar" removes every permission of the selected user after confirmation.
    ''' </summary>
    Private Sub BTOpciones_Click(ByVal d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "Cambiar" : AlternarEdicion("EDICION")
            Case "Agregar"
                If dtGrupos.Rows.Count > 0 Then
                    ' The group number is read again from the current grid selection; a 0 result
                    ' is treated as a group that cannot be modified.
                    NumGru = NNInt32(DGGrupos.FilaSeleccionada("NUMERO_"))
                    If NumGru <> 0 Then
                        Dialogos1 = New Dialogos
                        With Dialogos1
                            .Titulo = "Usuarios del Grupo " & NNString(DGGrupos.FilaSeleccionada("NOMBRE_"))
                            .ItemsDG.Add("NOMINA_", "Nómina", 20).SoloLectura = True
                            With .ItemsDG.Add("NOMBRE_", "NOMBRE", 60)
                                .SoloLectura = True
                            End With
                            .ItemsDG.Add("CHK", Nothing, 20).TipoControl = TiposDeControl.CheckBox3StState
                            .ItemsBT.Add("Grabar", "GRABAR")
                            .Tipo = TiposDeDialogos.DGEditable
                            .TipoGrilla = TiposDeGrillas.SoloLectura
                            .Estado = EstadosPanel.ModoEdicion
                            ' The table returned with True is shown with the NOMINA_, NOMBRE_ and
                            ' CHK columns defined above; only CHK is editable.
                            .Dt = Sis.ConsultarUsuariosGrupo(NumGru, True)
                            .Mostrar()
                        End With
                    Else
                        MsgBox("No se puede modificar ese grupo.", MsgBoxStyle.Information, "ATENCION")
                    End If
                Else
                    MsgBox("No hay grupos.", MsgBoxStyle.Information, "ATENCION")
                End If
            Case "Modificar"
                If dtUsuari.Rows.Count > 0 Then
                    NumUsu = NNInt32(DGUsuarios.FilaSeleccionada("NUMERO_"))
                    NomUsu = NNString(DGUsuarios.FilaSeleccionada("NOMBRE_"))
                    ' Only positive user numbers are accepted; 0 or a negative value shows the
                    ' refusal message.
                    If NumUsu > 0 Then
                        If MsgBox("¿Está seguro que desea quitarle TODOS los permisos al usuario " & NomUsu & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "ATENCION") = vbYes Then
                            If Sis.QuitarPermisosUsuario(NumUsu) = True Then
                                MsgBox("Se quitaron todos los permisos del usuario.", MsgBoxStyle.Information, "ATENCION")
                            Else
                                MsgBox("Ocurrió un error al quitar los permisos.", MsgBoxStyle.Information, "ATENCION")
                            End If
                        End If
                    Else
                        MsgBox("No se puede modificar ese usuario.", MsgBoxStyle.Information, "ATENCION")
                    End If
                Else
                    MsgBox("No hay usuarios disponibles.", MsgBoxStyle.Information, "ATENCION")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' "Grabar" saves only when the grid differs from its source. Grabar reloads and rebinds the
    ''' grid, so a second HayCambios returning False confirms the save. "Salir" closes the form in
    ''' CONSULTA and, in EDICION (where its text reads CANCELAR), leaves edit mode without saving.
    ''' </summary>
    Private Sub BTGeneral_Click(ByVal d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "Grabar"
                If HayCambios() Then
                    Grabar()
                    If Not HayCambios() Then
                        MsgBox("Los cambios han sido guardados.", MsgBoxStyle.Information, "ATENCION")
                    End If
                End If
            Case "Salir"
                If Estado = "CONSULTA" Then
                    Me.Close()
                    Exit Sub
                Else
                    AlternarEdicion("CONSULTA")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Sends the dialog's edited table to ModificarUsuariosGrupo for the selected group, then
    ''' requeries the member list so DGUsuGrupos shows the saved membership.
    ''' </summary>
    Private Sub DialogBT_HizoClick(ByVal d As DataItem) Handles Dialogos1.BTOpciones_HizoClick
        Select Case d.Nombre
            Case "Grabar"
                Dim Tb As DataTable = DirectCast(Dialogos1.DG.DSource, DataTable)
                NumGru = NNInt32(DGGrupos.FilaSeleccionada("NUMERO_"))
                Sis.ModificarUsuariosGrupo(NumGru, Tb)
                With DGUsuGrupos
                    .Reset()
                    .DSource = Sis.ConsultarUsuariosGrupo(NumGru, False)
                    .SetearGrilla()
                End With
        End Select
    End Sub

#End Region

#Region " Rutinas y funciones sin cadena de proceso de Worker "

#End Region

#Region " Rutinas y funciones Con cadena de proceso de Worker "

    ''' <summary>
    ''' Receives the BackgroundWorker and its DoWork arguments and passes both to Ent. It only fills
    ''' DataTables and does not touch controls; binding happens in EndAsyncProcess. Only the
    ''' "Consultar" argument loads data; any other argument just reports progress.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        'Los reportes de progreso van por acá

        Worker.ReportProgress(0, "Consultando Datos")

        Select Case e.Argument.ToString

            Case "Consultar"
                Grupos.Consultar(dtGrupos)
                Usuari.Consultar(dtUsuari)
                PerGru.Consultar(dtPerGru)
                PerUsu.Consultar(dtPerUsu)
                dtArbol = Sis.ConsultarArbolPermisos()
        End Select
    End Sub

    ''' <summary>
    ''' Runs when the background process ends and binds the tables that "Consultar" filled. The
    ''' groups and users are sorted by NUMERO_ before they are bound.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess

                Case "Consultar"

                    dtGrupos.DefaultView.Sort = "NUMERO_ ASC"
                    dtUsuari.DefaultView.Sort = "NUMERO_ ASC"

                    With DGGrupos
                        .Reset()
                        .DSource = dtGrupos
                        .Pie = dtGrupos.Rows.Count & " Registros"
                        .SetearGrilla()
                    End With

                    With DGUsuarios
                        .Reset()
                        .DSource = dtUsuari
                        .Pie = dtUsuari.Rows.Count & " Registros"
                        .SetearGrilla()
                    End With

                    ' dtArbol now has rows, so this call builds the tree; the earlier call from
                    ' InicializarForm found the table empty and did nothing.
                    ArmarArbol()

            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

#End Region

#Region " Rutinas y funciones propias "

    ''' <summary>
    ''' Creates every data object with Ent and gives each table an empty instance.
    ''' </summary>
    Private Sub InicializarForm()
        Try
            Sis = New Sistema(Ent)
            Grupos = New GRUPOS(Ent)
            Usuari = New USUARIOS(Ent)
            UsuGru = New USUXGRU(Ent)
            PerGru = New PERGRUPO(Ent)
            PerUsu = New PERUSUARIOS(Ent)
            Arbol = New ARBOL(Ent)
            dtGrupos = New DataTable
            dtUsuari = New DataTable
            dtGruUsu = New DataTable
            dtPerGru = New DataTable
            dtPerUsu = New DataTable
            dtArbol = New DataTable
            dtUsuGru = New DataTable
            dtPermis = New DataTable
            ' dtArbol is still empty here, so the Rows.Count check makes this a no-op; the tree is
            ' filled after the query.
            ArmarArbol()

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The initial state matches CONSULTA on the groups page: the tree and "Grabar" are disabled,
    ''' "Modificar" is hidden, and the user labels are hidden.
    ''' </summary>
    Private Sub ConfigurarControles()
        Me.Text = "Permisos del sistema - " & Ent.Empresa.NOMBRE_
        With DGGrupos
            .PH = Ent.PH
            .Tipo = TiposDeGrillas.GrillaChica
            .Items.Clear()
            .Items.Add("NUMERO_", Nothing, TiposDeControl.Texto, 0).Oculto = True
            .Items.Add("NOMBRE_", "NOMBRE", TiposDeControl.Texto, 0)
        End With

        With DGUsuarios
            .PH = Ent.PH
            .Tipo = TiposDeGrillas.GrillaChica
            .Items.Clear()
            .Items.Add("NUMERO_", Nothing, TiposDeControl.Texto, 0).Oculto = True
            .Items.Add("NOMBRE_", "NOMBRE", 70)
            .Items.Add("NOMINA_", "Nómina", 30)
        End With

        With DGUsuGrupos
            .PH = Ent.PH
            .Tipo = TiposDeGrillas.GrillaChica
            .Items.Clear()
            .Items.Add("NUMERO_", Nothing, TiposDeControl.Texto, 0).Oculto = True
            .Items.Add("NOMBRE_", "NOMBRE", 70)
            .Items.Add("NOMINA_", "Nómina", 30)
        End With

        With BTOpciones
            .Items.Clear()
            .Items.Add("Cambiar", "CAMBIAR PERMISOS", TiposDeControl.eBoton).Grupo = "0.COMUN"
            .Items.Add("Agregar", "AGREGAR GRUPO", TiposDeControl.eBoton).Grupo = "1.GRUPOS"
            .Items.Add("Modificar", "MODIF. USUARIOS DE GRUPO", TiposDeControl.eBoton).Grupo = "2.USUARIOS"
            .ReCrearControles()
            ' Set after ReCrearControles so the setting applies to the controls just recreated
            ' from the items.
            .Items("Modificar").Control.Visible = False
        End With

        With BTGeneral
            .Items.Clear()
            .Items.Add("Grabar", "GRABAR", TiposDeControl.eBoton)
            .Items.Add("Salir", "SALIR", TiposDeControl.eBoton)
            .ReCrearControles()
            .Items("Grabar").Control.Enabled = False
        End With
        tvArbol.Enabled = False

        lblPermisosUsuario.ForeColor = Color.Red
        lblGruposUsuario.ForeColor = Color.Blue

        lblPermisosUsuario.Visible = False
        lblGruposUsuario.Visible = False

        Estado = "CONSULTA"
    End Sub

    Private Sub Consultar()
        ' A request made while the worker is busy is ignored, not queued.
        If BW1.IsBusy = False Then BW1.RunWorkerAsync("Consultar")
    End Sub

    ''' <summary>
    ''' Builds the tree from dtArbol in row order. Each child is attached under the first node whose
    ''' Name equals its PADRE, so parents must come before their children. If Find returns no match,
    ''' indexing (0) throws, the exception is processed, and the remaining rows are skipped. Each
    ''' node's Name is its IDARBOL, which SetearGrillaPermisos uses to filter permissions.
    ''' </summary>
    Private Sub ArmarArbol()
        Dim Nuevo As TreeNode
        Try
            If dtArbol.Rows.Count > 0 Then
                Dim IDArbol, Padre, Texto, Icono, Procedimiento As String
                For Each rw As DataRow In dtArbol.Rows
                    IDArbol = NNString(rw("IDARBOL"))
                    Padre = NNString(rw("PADRE"))
                    Texto = NNString(rw("TEXTO_"))
                    Icono = NNString(rw("ICONO_"))
                    Procedimiento = NNString(rw("PROCEDI"))
                    If Texto <> "EMPRENDIMIENTO" Then
                        Nuevo = New TreeNode
                        Nuevo.Name = IDArbol
                        Nuevo.Text = Texto
                        tvArbol.Nodes.Find(Padre, True)(0).Nodes.Add(Nuevo)
                    Else
                        ' The "EMPRENDIMIENTO" row becomes a root node whose key is its PADRE
                        ' value, displayed with the company denomination and the row's icon key.
                        tvArbol.Nodes.Add(Padre, Ent.Empresa.DENOMI_, Icono)
                    End If
                Next
                tvArbol.Nodes(0).Expand()
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Estado is assigned before the Try, so it changes even if the control updates fail. EDICION
    ''' locks the other page and the source grid, so the selection being edited cannot change, and
    ''' loads dtPermis with True for a group or False for a user. CONSULTA re-enables everything,
    ''' clears the permission grid and collapses the tree.
    ''' </summary>
    Private Sub AlternarEdicion(ByVal est As String)
        Estado = est
        Try
            Select Case Estado
                Case "EDICION"
                    If nav.SelectedPage.Name = pagGrupos.Name Then
                        pagUsuarios.Enabled = False
                        dtPermis = Sis.ConsultarPermisos(NNInt32(DGGrupos.FilaSeleccionada("NUMERO_")), True)
                        DGPermisos.Titulo = "Permisos del Grupo " & NNString(DGGrupos.FilaSeleccionada("NOMBRE_"))
                        DGGrupos.Enabled = False
                        DGUsuGrupos.Enabled = False
                    Else
                        pagGrupos.Enabled = False
                        dtPermis = Sis.ConsultarPermisos(NNInt32(DGUsuarios.FilaSeleccionada("NUMERO_")), False)
                        DGPermisos.Titulo = "Permisos del Usuario " & NNString(DGUsuarios.FilaSeleccionada("NOMBRE_"))
                        DGUsuarios.Enabled = False
                    End If
                    tvArbol.Enabled = True
                    DGPermisos.Enabled = True
                    BTOpciones.Enabled = False
                    BTGeneral.Items("Grabar").Control.Enabled = True
                    BTGeneral.Items("Salir").Control.Text = "CANCELAR"
                Case "CONSULTA"
                    pagGrupos.Enabled = True
                    pagUsuarios.Enabled = True
                    tvArbol.Enabled = False
                    DGPermisos.Enabled = False
                    ' Resetting the grid empties it, so HayCambios returns False until another
                    ' node is loaded.
                    DGPermisos.Reset()
                    BTOpciones.Enabled = True
                    BTGeneral.Items("Grabar").Control.Enabled = False
                    BTGeneral.Items("Salir").Control.Text = "SALIR"

                    DGGrupos.Enabled = True
                    DGUsuGrupos.Enabled = True
                    DGUsuarios.Enabled = True

                    If tvArbol.SelectedNode IsNot Nothing Then
                        tvArbol.SelectedNode.BackColor = Color.Transparent
                    End If
                    tvArbol.CollapseAll()
                    tvArbol.Nodes(0).Expand()

            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters dtPermis by the selected node, e.g. node Name "12" gives RowFilter "NUMERO_ = '12'",
    ''' comparing NUMERO_ as text. ToTable copies the filtered rows, so edits in the grid do not
    ''' reach dtPermis, and HayCambios compares the grid against this copy, which is its DSource.
    ''' </summary>
    Private Sub SetearGrillaPermisos()
        Dim dv As DataView = dtPermis.DefaultView
        dv.RowFilter = "NUMERO_ = '" & tvArbol.SelectedNode.Name & "'"
        With DGPermisos
            .PH = Ent.PH
            .Items.Clear()
            Dim di As DataItem
            di = .Items.Add("TEXTO_", "ACCESO", 0)
            di.Grupo = "PERMISOS ASIGNABLES"
            di.Imagen = My.Resources.checklist16
            di.Oculto = True
            di = .Items.Add("TIPSINPE", "SIN ACCESO", 0)
            di.Grupo = "PERMISOS ASIGNABLES"
            di.Imagen = My.Resources.checkBlank16
            di.Oculto = True
            .Items.Add("IDARBOL", "ARBOL", 0).Oculto = True
            .Items.Add("OPCION_", "OPCIÓN", 50).SoloLectura = True
            .Items.Add("ACCESO_", "HABILITADO", TiposDeControl.CheckBox3StState, 10, True)
            .Tipo = TiposDeGrillas.SoloLectura
            .EnterComoTABEdicion = False
            .EnterComoTABConsulta = False
            .PuedeAgregar = False
            .PuedeEliminar = False
            .DSource = dv.ToTable
            .SetearGrilla()
            .ExpandirGrupos()
        End With
    End Sub

    ''' <summary>
    ''' Reads the grid contents back through GetDataTableFromOutlook and, for each source row, finds
    ''' the grid row with the same IDARBOL and compares ACCESO_ numerically; the first difference
    ''' returns True. An empty grid returns False. If a source IDARBOL has no matching grid row,
    ''' indexing (0) throws to the caller.
    ''' </summary>
    Private Function HayCambios() As Boolean
        Dim Tb As DataTable = DGPermisos.GetDataTableFromOutlook
        If Tb.Rows.Count > 0 Then
            Dim dtgPermis As DataTable = DGPermisos.DSource
            Dim dtnPermis As DataTable = DGPermisos.GetDataTableFromOutlook

            If dtgPermis IsNot Nothing And dtnPermis.Columns.Count > 0 Then
                Dim dr As DataRow
                Dim dr2 As DataRow
                For Each dr In dtgPermis.Rows
                    dr2 = dtnPermis.Select("IDARBOL = '" & NNString(dr("IDARBOL")) & "'")(0)
                    If NNInt32(dr("ACCESO_")) <> NNInt32(dr2("ACCESO_")) Then
                        Return True
                    End If
                Next
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Saves the grid contents for the group or user of the visible page, then requeries dtPermis
    ''' and rebuilds the grid so its source matches what was saved; BTGeneral_Click depends on this
    ''' to confirm the save. The saved number comes from NumGru or NumUsu and the requery uses the
    ''' grid selection; disabling the source grid in edit mode keeps that selection from changing.
    ''' </summary>
    Private Sub Grabar()
        Try
            If nav.SelectedPage.Name = pagGrupos.Name Then
                Sis.GrabarPermisosGrupo(NNInt16(NumGru), DGPermisos.GetDataTableFromOutlook)
            Else
                Sis.GrabarPermisosUsuario(NNInt16(NumUsu), DGPermisos.GetDataTableFromOutlook)
            End If
            If nav.SelectedPage.Name = pagGrupos.Name Then
                dtPermis = Sis.ConsultarPermisos(NNInt32(DGGrupos.FilaSeleccionada("NUMERO_")), True)
            Else
                dtPermis = Sis.ConsultarPermisos(NNInt32(DGUsuarios.FilaSeleccionada("NUMERO_")), False)
            End If
            ' When called from BeforeSelect the selected node is still the one being left, so the
            ' rebuilt grid shows that node's saved rows.
            SetearGrillaPermisos()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

#End Region

End Class
