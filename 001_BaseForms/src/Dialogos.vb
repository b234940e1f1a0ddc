' Builds and shows a FrmDialogo whose body is chosen by Tipo: a single grid, one grid per DataSet
' table, read-only text, a data panel, a filter panel, or a data panel with a grid below it.
' Callers fill the public item collections, Dt or DS, and the option fields first, then call
' Mostrar, which creates a new form, places the chosen controls in its layout and shows it. Events
' from the grid, panels, button bar and form are raised again as events of this component, so
' callers subscribe only to the Dialogos instance. Cerrar closes the form from any thread.
' PedirArchivoExcelATabla loads rows from the first worksheet of a chosen workbook into the table
' built by TablaDeArticulos.
Imports Comunes
Imports System.IO
Imports System.Drawing
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace BaseForms
''' <summary>
''' Derives from Component so it can be registered in a designer container; it only holds
''' configuration until Mostrar builds the form from it.
''' </summary>
Public Class Dialogos
    Inherits System.ComponentModel.Component

    'Requerido por el Diseñador de componentes
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Backing table for the GrillaSimple and DataPanelyGrilla layouts; Mostrar reads its
    ''' Rows.Count for the grid footer, so it must be assigned before Mostrar is called for those
    ''' types.
    ''' </summary>
    Dim dt_ As DataTable
    ''' <summary>
    ''' The parameterless constructor sets Tipo to Textos, so a new instance starts as a text dialog
    ''' despite this initializer.
    ''' </summary>
    Dim Tipo_ As TiposDeDialogos = TiposDeDialogos.DataPanel
    Dim TipoGrilla_ As TiposDeGrillas = TiposDeGrillas.eConsulta
    Dim Estado_ As EstadosPanel = EstadosPanel.eConsulta
    ''' <summary>
    ''' Read only by the FilterPanel layout to decide whether the button bar is visible; with the
    ''' default False that bar is hidden.
    ''' </summary>
    Dim ConBotonera_ As Boolean
    Dim FPSinBoton_ As Boolean
    Dim DGPuedeAgregar_ As Boolean = False
    Dim DGPuedeEliminar_ As Boolean = False
    ''' <summary>
    ''' Kept here so it can be handed to the DataPanel that Mostrar creates; the property setter
    ''' also applies it at once to an existing DP.
    ''' </summary>
    Dim DPTipoCabecera_ As Global.Krypton.Navigator.NavigatorMode

    ''' <summary>
    ''' Created on first read of DPParams; in DataPanelyGrilla each key overwrites the matching
    ''' ItemsDP value after defaults are set, and in DataPanel the dictionary is passed to the form.
    ''' </summary>
    Dim DPParams_ As Dictionary(Of String, Object)
    Dim DGScrolleable_ As Boolean
    Public Logo As Image
    ''' <summary>
    ''' Passed to the form only in the DataPanel layout.
    ''' </summary>
    Dim NOtomarValPorDefecto_ As Boolean = False

    ''' <summary>
    ''' Shared by the single grid, the data panels and the grid of DataPanelyGrilla.
    ''' </summary>
    Public fuente As New System.Drawing.Font(am.Arial, 9, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
    Public Nombre As String = am.Vacío
    Public Titulo As String = am.Vacío
    ''' <summary>
    ''' In the Textos layout, the file at this path is shown when it exists; otherwise the titulo
    ''' argument of Mostrar is shown.
    ''' </summary>
    Public sPath As String = am.Vacío
    Public TituloDP As String = am.Vacío
    Public TituloDG As String = am.Vacío
    ''' <summary>
    ''' Copied to the form just before it is shown.
    ''' </summary>
    Public ItemFocus As String
    ''' <summary>
    ''' Zero means one column for the data panel.
    ''' </summary>
    Public DPColspan As Integer
    ''' <summary>
    ''' Zero lets Mostrar pick the column count and form size from the number of filter items.
    ''' </summary>
    Public FPColspan As Integer
    Public MultiSelect As Boolean = False
    ''' <summary>
    ''' Mostrar sets this to True whenever alto is 0; only the DataPanel layout reads it, to size
    ''' the form to the panel.
    ''' </summary>
    Public AlturaAutomatica As Boolean = False
    Public AceptarOnEnter As Boolean = False
    Public CancelarOnEscape As Boolean = False
    Public ConTotales As Boolean = True
    ''' <summary>
    ''' Used only by DataPanelyGrilla; zero means half of the form height.
    ''' </summary>
    Public AlturaGrilla As Integer = 0
    Public ConBuscadorGrilla As Boolean = True
    ''' <summary>
    ''' The image and observation panel is added only when both Imagen and Imagen_Observ are set.
    ''' </summary>
    Public Imagen As Image = Nothing
    Public Imagen_Observ As String = am.Vacío

    ''' <summary>
    ''' Column definitions for the grid; in GrillasMultiples each item is routed to the grid whose
    ''' table name equals its Tab.
    ''' </summary>
    Public ItemsDG As New DataItems
    ''' <summary>
    ''' Buttons for the bar; Mostrar adds a close button when neither the Salir nor the Cerrar item
    ''' is present.
    ''' </summary>
    Public ItemsBT As New DataItems
    Public ItemsDP As New DataItems
    Public ItemsFP As New DataItems
    ''' <summary>
    ''' Source for GrillasMultiples, where each table becomes one navigator page; Mostrar throws if
    ''' it has no tables.
    ''' </summary>
    Public DS As New DataSet

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, so InitializeComponent and the default
        ' settings are in place before the component joins the container.
        MyClass.New()

        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New

        InitializeComponent()
        ' These assignments set the starting layout and grid mode, overriding the field
        ' initializers above.
        Me.Tipo = TiposDeDialogos.Textos
        Me.TipoGrilla = TiposDeGrillas.eConsulta
        Me.Estado_ = EstadosPanel.eConsulta

    End Sub

    'Component reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTA: el Diseñador de componentes necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de componentes.
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Mostrar replaces Frm with a new form on every call; because the field is WithEvents, the
    ''' Handles-clause handlers for FormClosed and KeyDown follow the new instance.
    ''' </summary>
    Public WithEvents Frm As FrmDialogo
    Public WithEvents BTOpciones As Botonera
    Public WithEvents DG As Grilla
    Public WithEvents DP As DataPanel
    Public WithEvents FP As FilterPanel
    Public WithEvents Tex As Krypton.Toolkit.KryptonTextBox
    Public WithEvents FastReport As FastReportes

    ''' <summary>
    ''' Raised from BTOpciones_Click, which Mostrar attaches to the form's Bt_ClickEvent with
    ''' AddHandler rather than a Handles clause.
    ''' </summary>
    Public Event BTOpciones_HizoClick(ByVal d As BaseForms.DataItem)

    ''' <summary>
    ''' The ByRef parameter lets a caller's handler hand a helper back; RaiseEvent passes the same
    ''' variable, so the value set by the handler reaches the panel that asked.
    ''' </summary>
    Public Event DP_NecesitoBuscadorHelperEvent(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper)
    Public Event DP_NecesitoComboBoxEvent(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
    Public Event DP_NecesitoValorPorDefectoEvent(ByVal d As DataItem)
    Public Event DP_HizoCheckEvent(ByVal d As DataItem)
    Public Event DP_ValidarCampoEvent(ByVal d As DataItem)
    Public Event DP_ComboChangeEvent(ByVal d As DataItem)

    Public Event FP_NecesitoBuscadorHelperEvent(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper)
    Public Event FP_NecesitoComboBoxEvent(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
    Public Event FP_ConsultarEvent(ByVal cp As Dictionary(Of String, Object))

    Public Event DG_NecesitoBuscadorHelperEvent(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper)
    ''' <summary>
    ''' Also raised by the page grids of GrillasMultiples, whose DobleClick is wired to
    ''' DG_DobleClick in Mostrar.
    ''' </summary>
    Public Event DG_DobleClickEvent(ByVal sender As Object, ByRef e As System.EventArgs)
    Public Event DG_CambioCeldaEvent(ByVal row As System.Windows.Forms.DataGridViewRow, ByVal Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs)
    Public Event DG_ValidaCeldaAntesEvent(ByRef Texto As String, ByRef row As System.Windows.Forms.DataGridViewRow, ByVal Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
    Public Event DG_CambioFilaSeleccionadaEvent(ByVal r As System.Windows.Forms.DataGridViewRow)
    Public Event DG_CeldaDobleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DG_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As DataGridViewComboBoxColumn)
    Public Event DG_BotonClick(ByVal row As System.Windows.Forms.DataGridViewRow, ByVal campo As String)
    Public Event DG_BorrandoFila(ByRef e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
    Public Event DG_CheckClick(row As System.Windows.Forms.DataGridViewRow, campo As String, checked As Boolean)

    Public Event Dialog_KeyDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event Dialog_KeyUpEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event Dialog_BuscadorPresionaEnterEvent(ByVal d As DataItem)
    Public Event Dialog_Cerrado(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)

    Public Property Dt() As DataTable
        Get
            Return Me.dt_
        End Get
        Set(ByVal value As DataTable)
            Me.dt_ = value
        End Set
    End Property
    Public Property Tipo() As TiposDeDialogos

        Get
            Return Me.Tipo_
        End Get
        Set(ByVal value As TiposDeDialogos)
            Me.Tipo_ = value
        End Set

    End Property
    Public Property TipoGrilla() As TiposDeGrillas
        Get
            Return Me.TipoGrilla_
        End Get
        Set(ByVal value As TiposDeGrillas)
            Me.TipoGrilla_ = value
        End Set
    End Property
    Public Property Estado() As EstadosPanel
        Get
            Return Me.Estado_
        End Get
        Set(ByVal value As EstadosPanel)
            Me.Estado_ = value
        End Set
    End Property
    ''' <summary>
    ''' Returns 500 and ignores assignments while no form exists; since Mostrar builds a new form
    ''' each time, sizes should be passed to Mostrar instead.
    ''' </summary>
    Public Property Altura() As Integer
        Get
            If Me.Frm IsNot Nothing Then
                Return Me.Frm.Height
            Else
                Return 500
            End If
        End Get
        Set(ByVal value As Integer)
            If Me.Frm IsNot Nothing Then
                Me.Frm.Height = value
            End If
        End Set
    End Property
    Public Property Ancho() As Integer
        Get
            If Me.Frm IsNot Nothing Then
                Return Me.Frm.Width
            Else
                Return 500
            End If
        End Get
        Set(ByVal value As Integer)
            If Me.Frm IsNot Nothing Then
                Me.Frm.Width = value
            End If
        End Set
    End Property
    Public Property FPSinBoton() As Boolean
        Get
            Return Me.FPSinBoton_
        End Get
        Set(ByVal value As Boolean)
            Me.FPSinBoton_ = value
        End Set
    End Property
    Public Property ConBotonera() As Boolean
        Get
            Return Me.ConBotonera_
        End Get
        Set(ByVal value As Boolean)
            Me.ConBotonera_ = value
        End Set
    End Property
    ''' <summary>
    ''' The setter also pushes the mode to an already-built DataPanel through its Nav control.
    ''' </summary>
    Public Property DPTipoCabecera() As Global.Krypton.Navigator.NavigatorMode
        Get
            Return Me.DPTipoCabecera_
        End Get
        Set(ByVal value As Global.Krypton.Navigator.NavigatorMode)
            Me.DPTipoCabecera_ = value
            If Me.DP IsNot Nothing Then
                Me.DP.Nav.NavigatorMode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Never returns Nothing: an empty dictionary is created on first access and kept in DPParams_.
    ''' </summary>
    Public Property DPParams() As Dictionary(Of String, Object)
        Get
            If Me.DPParams_ Is Nothing Then Me.DPParams_ = New Dictionary(Of String, Object)

            Return Me.DPParams_
        End Get
        Set(ByVal value As Dictionary(Of String, Object))
            Me.DPParams_ = value
        End Set
    End Property

    Public Property DPNOTomarValPorDefecto() As Boolean
        Get
            Return Me.NOtomarValPorDefecto_
        End Get
        Set(ByVal value As Boolean)
            Me.NOtomarValPorDefecto_ = value
        End Set
    End Property

    Public Property DGPuedeAgregar() As Boolean
        Get
            Return Me.DGPuedeAgregar_
        End Get
        Set(ByVal value As Boolean)
            Me.DGPuedeAgregar_ = value
        End Set
    End Property
    Public Property DGPuedeEliminar() As Boolean
        Get
            Return Me.DGPuedeEliminar_
        End Get
        Set(ByVal value As Boolean)
            Me.DGPuedeEliminar_ = value
        End Set
    End Property
    Public Property DGScrolleable() As Boolean
        Get
            Return Me.DGScrolleable_
        End Get
        Set(ByVal value As Boolean)
            Me.DGScrolleable_ = value
        End Set
    End Property

    ''' <summary>
    ''' Attached in Mostrar to the form's button click event; it has no Handles clause because the
    ''' button bar event comes from the form.
    ''' </summary>
    Private Sub BTOpciones_Click(ByVal d As DataItem)
        RaiseEvent BTOpciones_HizoClick(d)
    End Sub
    ''' <summary>
    ''' Handles DP, so it also follows any new DataPanel assigned to DP in Mostrar.
    ''' </summary>
    Private Sub DP_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        RaiseEvent DP_NecesitoBuscadorHelperEvent(d, bh)
    End Sub
    Private Sub DP_NecesitoValorPorDefecto(ByVal d As DataItem) Handles DP.NecesitoValorPorDefecto
        RaiseEvent DP_NecesitoValorPorDefectoEvent(d)
    End Sub
    Private Sub DP_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DP.NecesitoComboBox
        RaiseEvent DP_NecesitoComboBoxEvent(d, cbo)
    End Sub

    Private Sub DP_HizoCheck(ByVal d As DataItem) Handles DP.HizoCheck
        RaiseEvent DP_HizoCheckEvent(d)
    End Sub
    Private Sub DP_ValidarCampo(ByVal d As DataItem) Handles DP.ValidarCampo
        RaiseEvent DP_ValidarCampoEvent(d)
    End Sub
    Private Sub DP_ComboChange(ByVal d As DataItem) Handles DP.ComboChange
        RaiseEvent DP_ComboChangeEvent(d)
    End Sub

    Private Sub FP_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        RaiseEvent FP_NecesitoBuscadorHelperEvent(d, bh)
    End Sub
    Private Sub FP_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        RaiseEvent FP_NecesitoComboBoxEvent(d, cbo)
    End Sub
    ''' <summary>
    ''' The form is closed before the event is raised, so the caller's query handler runs after the
    ''' dialog is gone and can open other windows.
    ''' </summary>
    Private Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Me.Frm.Close()
        RaiseEvent FP_ConsultarEvent(cp)
    End Sub

    Private Sub DG_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef BH As Comunes.IBuscadorHelper) Handles DG.NecesitoBuscadorHelper
        RaiseEvent DG_NecesitoBuscadorHelperEvent(d, BH)
    End Sub
    Private Sub DG_CambioCelda(ByVal row As System.Windows.Forms.DataGridViewRow, ByVal Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CambioCelda
        RaiseEvent DG_CambioCeldaEvent(row, Campo, e)
    End Sub
    Private Sub DG_DobleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.DobleClick
        RaiseEvent DG_DobleClickEvent(sender, e)
    End Sub
    Private Sub DG_ValidaCeldaAntes(ByRef Texto As String, ByRef row As System.Windows.Forms.DataGridViewRow, ByVal Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DG.ValidaCeldaAntes
        RaiseEvent DG_ValidaCeldaAntesEvent(Texto, row, Campo, e)
    End Sub
    Private Sub DG_CambioFilaSeleccionada(ByVal r As System.Windows.Forms.DataGridViewRow) Handles DG.CambioFilaSeleccionada
        RaiseEvent DG_CambioFilaSeleccionadaEvent(r)
    End Sub
    Private Sub DG_CellMouseDobleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.CeldaDobleClick
        RaiseEvent DG_CeldaDobleClick(sender, e)
    End Sub

    ''' <summary>
    ''' Forwards the grid's request for a combo box column; the ByRef column set by the caller's
    ''' handler reaches the grid.
    ''' </summary>
    Private Sub DG_NecesitoComboBoxGrilla(ByVal d As DataItem, ByRef cbo As DataGridViewComboBoxColumn) Handles DG.NecesitoComboBox
        RaiseEvent DG_NecesitoComboBox(d, cbo)
    End Sub

    Private Sub DG_BotonClickGrilla(ByVal row As System.Windows.Forms.DataGridViewRow, ByVal campo As String) Handles DG.BotonClick
        RaiseEvent DG_BotonClick(row, campo)
    End Sub

    ''' <summary>
    ''' The ByRef cancel arguments let a caller's handler cancel the row deletion.
    ''' </summary>
    Private Sub DG_BorrandoFilaGrilla(ByRef e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DG.BorrandoFila
        RaiseEvent DG_BorrandoFila(e)
    End Sub

    Private Sub DG_CheckClickGrilla(row As System.Windows.Forms.DataGridViewRow, campo As String, checked As Boolean) Handles DG.CheckClick
        RaiseEvent DG_CheckClick(row, campo, checked)
    End Sub

    Private Sub Dialog_BuscadorPresionoEnter(ByVal d As DataItem) Handles DP.BuscadorPresionaEnter
        RaiseEvent Dialog_BuscadorPresionaEnterEvent(d)
    End Sub
    ''' <summary>
    ''' Handles the current Frm through WithEvents, so it reports the close of whichever form
    ''' Mostrar built last.
    ''' </summary>
    Private Sub Dialog_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Frm.FormClosed
        RaiseEvent Dialog_Cerrado(sender, e)
    End Sub

    Private Sub FrmKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Frm.KeyDown
        RaiseEvent Dialog_KeyDownEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Each call builds a new form from the current fields; ancho and alto of 0 keep the form's own
    ''' size or let the layout choose one, and modo is passed on to the form's Mostrar.
    ''' </summary>
    Public Sub Mostrar(Optional ByVal titulo As String = "", Optional ByVal ancho As Integer = 0, Optional ByVal alto As Integer = 0, Optional modo As ModoDialog = ModoDialog.Dialogo)

        ' The Enter and Escape options are copied at creation, so later changes to those fields
        ' affect only the next Mostrar.
        Me.Frm = New FrmDialogo With {.AceptarOnEnter = Me.AceptarOnEnter, .CancelarOnEscape = Me.CancelarOnEscape}

        ' An empty argument keeps the Titulo already set on the component.
        If Not String.IsNullOrEmpty(titulo) Then Me.Titulo = titulo
        If ancho <> 0 Then Me.Frm.Width = ancho

        ' No height given means automatic height, which the DataPanel layout uses below.
        If alto = 0 Then
            Me.AlturaAutomatica = 1
        Else
            Me.Frm.Height = alto

        End If

        ' Handlers are attached to the new form's button bar and its built-in DataPanel every
        ' time, since each Mostrar creates a new form.
        AddHandler Me.Frm.Bt_ClickEvent, AddressOf BTOpciones_Click
        AddHandler Me.Frm.DP.NecesitoBuscadorHelper, AddressOf DP_NecesitoBuscadorHelper
        AddHandler Me.Frm.DP.NecesitoValorPorDefecto, AddressOf DP_NecesitoValorPorDefecto
        AddHandler Me.Frm.DP.HizoCheck, AddressOf DP_HizoCheck

        ' From here BTOpciones refers to the bar of this form, so later code and the Handles
        ' clauses act on it.
        Me.BTOpciones = Me.Frm.BTOpciones

        With Me.BTOpciones
            .Items.Clear()
            .Dock = DockStyle.Fill
            .Anchor = AnchorStyles.Right

            .Items = ItemsBT

            ' Guarantees a way to close the dialog: a Cerrar button is added when the caller
            ' supplied neither Salir nor Cerrar.
            If .Items(am.Salir) Is Nothing AndAlso .Items(am.Cerrar) Is Nothing Then
                .Items.Add(am.Cerrar, am.Titulo_Cerrar_Titulo, TiposDeControl.eBoton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, am.Vacío, True, am.Vacío, Nothing)
            End If

        End With

        ' Set before the layout switch; it is applied again to DG after the switch, covering
        ' layouts that assign DG.
        Me.Frm.DG.Scrolleable = Me.DGScrolleable

        Select Case Me.Tipo
            Case TiposDeDialogos.GrillaSimple

                Me.DG = Me.Frm.DG
                With Me.DG
                    .Dock = DockStyle.Fill
                    .Items = Me.ItemsDG
                    .DG.MultiSelect = Me.MultiSelect
                    ' Reads dt_, so a null Dt makes GrillaSimple fail here.
                    .Pie = am.Registros + CStr(Me.dt_.Rows.Count)
                    .Tipo = Me.TipoGrilla_
                    .Font = fuente
                    .MostrarBuscadorAutomaticamente = Me.ConBuscadorGrilla
                    .MostrarBuscador = Me.ConBuscadorGrilla
                    .CalculaTotales = Me.ConTotales

                    .PuedeAgregar = Me.DGPuedeAgregar
                    .PuedeEliminar = Me.DGPuedeEliminar


                    ' The data source is bound before SetearGrilla, which builds the grid from
                    ' Items and the bound table.
                    .DSource = Me.dt_
                    .SetearGrilla()
                    Me.Frm.MetroPanel1.Controls.Add(Me.DG)
                End With

            Case TiposDeDialogos.GrillasMultiples
                ' At least one table is required, since each table becomes one page.
                If Me.DS Is Nothing OrElse Me.DS.Tables.Count = 0 Then Throw New Exception(am.Dialogos___Grillas_múltiples_sin_DataTables_cargados_en_el_DataSet__Dialogos_DS)
                Dim nav As New Global.Krypton.Navigator.KryptonNavigator With {.Dock = DockStyle.Fill}
                For Each tab As DataTable In Me.DS.Tables
                    Dim p As New Global.Krypton.Navigator.KryptonPage
                    Dim DG As New Grilla
                    With DG
                        .Name = tab.TableName
                        .Scrolleable = Me.DGScrolleable
                        .Dock = DockStyle.Fill
                        .CalculaTotales = Me.ConTotales

                        ' Only items whose Tab equals this table's name become columns of this
                        ' grid.
                        For Each x As DataItem In (From i As DataItem In Me.ItemsDG Where i.Tab = tab.TableName)
                            .Items.Add(x)
                        Next

                        .DG.MultiSelect = Me.MultiSelect
                        .Pie = am.Registros + CStr(tab.Rows.Count)
                        ' A table can choose its grid mode through an extended property under the
                        ' am.Tipo key, converted with CInt; tables without it are read-only
                        ' queries.
                        If tab.ExtendedProperties.ContainsKey(am.Tipo) Then
                            .Tipo = CInt(tab.ExtendedProperties(am.Tipo))
                        Else
                            .Tipo = TiposDeGrillas.eConsulta
                        End If

                        ' Adding and deleting rows are always off here, whatever DGPuedeAgregar
                        ' and DGPuedeEliminar say.
                        .PuedeAgregar = False
                        .PuedeEliminar = False

                        .DSource = tab

                        .SetearGrilla()

                        ' These grids are local and never assigned to DG, so only their double
                        ' click reaches the caller through DG_DobleClickEvent.
                        AddHandler .DobleClick, AddressOf DG_DobleClick

                    End With

                    p.Text = tab.TableName
                    p.Controls.Add(DG)
                    nav.Pages.Add(p)
                Next

                Me.Frm.MetroPanel1.Controls.Add(nav)

                Me.Frm.BTOpciones.Anchor = AnchorStyles.Right
                Me.Frm.BTOpciones.Alineado = FlowDirection.RightToLeft

            Case TiposDeDialogos.Textos

                Me.Tex = Me.Frm.Tex
                With Me.Tex
                    .Dock = DockStyle.Fill
                    .Multiline = True
                    .ReadOnly = True
                    .ScrollBars = ScrollBars.Vertical

                    ' The file is read whole and shown read-only; a missing file falls back to the
                    ' titulo argument, not to Titulo.
                    If Me.sPath <> am.Vacío AndAlso IO.File.Exists(Me.sPath) Then
                        .Text = IO.File.ReadAllText(Me.sPath)
                    Else
                        .Text = titulo
                    End If
                End With
                Me.Frm.MetroPanel1.Controls.Add(Me.Tex)


            Case TiposDeDialogos.DataPanel

                Me.BTOpciones.Items = Me.ItemsBT

                ' A new DataPanel replaces the form's own one; assigning it to DP hooks the
                ' Handles-clause handlers onto it.
                Me.DP = New DataPanel
                With Me.DP
                    .alturaAutomatica = True
                    ' IIf evaluates both branches, and ToString turns its Object result back into
                    ' a string; an unset TituloDP falls back to am.DataPanel.
                    .Caption = IIf(Me.TituloDP <> am.Vacío, Me.TituloDP, am.DataPanel).ToString
                    .Dock = DockStyle.Fill
                    .Estado = Me.Estado
                    .columnas = IIf(Me.DPColspan <> 0, Me.DPColspan, 1)
                    .items = Me.ItemsDP
                    .TipoCabecera = Me.DPTipoCabecera
                    .fuente = Me.fuente
                    ' Controls are rebuilt only after columns, items, header mode and font are
                    ' set, so every setting is in the build.
                    .ReCrearControles()

                    ' The form is sized to the panel plus 85 pixels of frame and buttons; a
                    ' 300-pixel panel gives a 385-pixel form.
                    If Me.AlturaAutomatica Then
                        Me.Frm.Height = Me.DP.Height + 85
                    End If
                    Me.Frm.MetroPanel1.Controls.Add(Me.DP)

                    ' The form is given the new panel, so its own code works with the panel that
                    ' is actually shown.
                    Me.Frm.DP = Me.DP

                    ' Focus is requested after the panel is added to the form.
                    Me.DP.TomarFoco()

                    Me.Frm.DPParams = Me.DPParams
                    Me.Frm.DPNOTomarValPorDefecto = Me.DPNOTomarValPorDefecto

                End With

            ' Starting height for the filter form; the automatic column choice below adds to it.
            Case TiposDeDialogos.FilterPanel

                If alto = 0 Then
                    Me.Frm.Height = 150
                End If


                Me.FP = Me.Frm.FP

                With Me.FP
                    ' Automatic layout: up to 12 items gives 600 pixels and 2 columns, more gives
                    ' 1020 pixels and 4 columns, and height grows 25 pixels per row of items. With
                    ' 10 items and alto 0, height is 150 + CInt(25 * 5) = 275; with 14 items,
                    ' CInt(87.5) rounds to even, giving 150 + 88 = 238.
                    If FPColspan = 0 Then
                        If Me.ItemsFP.Count <= 12 Then
                            Me.Frm.Width = 600
                            .Columnas = 2
                        Else
                            Me.Frm.Width = 1020
                            .Columnas = 4
                        End If

                        Me.Frm.Height += CInt(25 * (Me.ItemsFP.Count / .Columnas))
                    Else
                        ' An explicit FPColspan is used as the column count and the form size is
                        ' left as it is.
                        Me.FP.Columnas = IIf(Me.FPColspan <> 0, Me.FPColspan, 1)
                    End If

                    .Dock = DockStyle.Fill
                    .Items = Me.ItemsFP
                    .SinBoton = Me.FPSinBoton
                    .ReCrearControles()
                End With

                Me.Frm.MetroPanel1.Controls.Add(Me.FP)

                ' The filter panel can have its own button, so the bottom bar is shown only when
                ' ConBotonera is set.
                Me.Frm.BTOpciones.Visible = Me.ConBotonera


                Me.Frm.FP = Me.FP

            Case TiposDeDialogos.DataPanelyGrilla

                ' Starting height when no height was given; the grid takes half of it below unless
                ' AlturaGrilla is set.
                If alto = 0 Then
                    Me.Frm.Height = 250

                End If


                Me.DP = New DataPanel
                With Me.DP
                    .Caption = IIf(Me.TituloDP <> am.Vacío, Me.TituloDP, am.DataPanel).ToString
                    .Dock = DockStyle.Fill
                    .Estado = Me.Estado
                    .columnas = IIf(Me.DPColspan <> 0, Me.DPColspan, 1)
                    .items = Me.ItemsDP
                    .TipoCabecera = Me.DPTipoCabecera
                    .fuente = Me.fuente
                    .ReCrearControles()
                    ' Defaults are set first so that DPParams values, written next, take
                    ' precedence over them.
                    .SetearValoresPorDefecto()

                    ' Reads the field directly, so no dictionary is created when DPParams was
                    ' never used; every key must name an item in ItemsDP.
                    If Not Me.DPParams_ Is Nothing AndAlso Me.DPParams_.Keys.Count > 0 Then
                        Dim s As String
                        For Each s In Me.DPParams_.Keys
                            .items(s)(False) = Me.DPParams_(s)
                        Next
                    End If

                End With

                Me.DG = Me.Frm.DG
                With Me.DG
                    .Dock = DockStyle.Fill
                    .Items = Me.ItemsDG
                    .DG.MultiSelect = Me.MultiSelect
                    .Pie = am.Registros + CStr(Me.dt_.Rows.Count)
                    .Tipo = Me.TipoGrilla_
                    .CalculaTotales = Me.ConTotales
                    .Font = fuente
                    If Not String.IsNullOrEmpty(Me.TituloDG) Then
                        .FijarTitulo = True
                        .Titulo = Me.TituloDG
                    End If

                    If AlturaGrilla = 0 Then
                        ' Half of the form height, for example 125 pixels for the 250-pixel
                        ' default.
                        .Height = CInt(Me.Frm.Height / 2)
                    Else
                        .Height = AlturaGrilla
                    End If

                    ' Only an editable grid honours DGPuedeAgregar, DGPuedeEliminar and uses Enter
                    ' to move between cells.
                    If .Tipo = TiposDeGrillas.eEditable Then
                        .PuedeAgregar = Me.DGPuedeAgregar
                        .PuedeEliminar = Me.DGPuedeEliminar
                        .EnterComoTABEdicion = True
                    Else
                        .PuedeAgregar = 0
                        .PuedeAgregar = 0
                        .EnterComoTABEdicion = 0
                    End If


                    .DSource = Me.dt_
                    .SetearGrilla()
                    ' Focus goes to the grid only when it can be edited, after the data is bound.
                    If .Tipo = TiposDeGrillas.eEditable Then
                        .TomarFoco(False)
                    End If

                End With

                Me.Frm.MetroPanel1.Controls.Add(Me.DP)
                Me.Frm.DP = Me.DP

                ' The form's table layout is rebuilt with an extra auto-size row: panel in row 0,
                ' grid in row 1 and buttons in row 2, all in column 1.
                With Me.Frm.tlp
                    .Controls.Clear()
                    .RowStyles.Add(New RowStyle(SizeType.AutoSize))
                    .RowCount += 1
                    .Controls.Add(Me.Frm.MetroPanel1, 1, 0)
                    .Controls.Add(Me.Frm.DG, 1, 1)
                    .Controls.Add(Me.Frm.BTOpciones, 1, 2)

                End With

        End Select

        If Not Me.DG Is Nothing Then Me.DG.Scrolleable = Me.DGScrolleable

        ' Rebuilds the layout a second time to put the image and its text above the body, moving
        ' the body and the button bar down one row.
        If Not Me.Imagen Is Nothing AndAlso Not String.IsNullOrEmpty(Me.Imagen_Observ) Then
            With Me.Frm.tlp
                .Controls.Clear()
                ' Agregar una fila y columna adicionales para la imagen y la observación
                .RowStyles.Insert(0, New RowStyle(SizeType.Percent, 70)) ' Ajusta la proporción de altura para "Imagen"
                .RowCount += 1

                ' A second column holds the observation text; MetroPanel1 and the button bar then
                ' span both columns.
                .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 150)) ' Ajusta la proporción de ancho para "Observación"
                .ColumnCount += 1

                ' Desplazar los controles existentes a fila 1
                .Controls.Add(Me.Frm.MetroPanel1, 0, 1)
                .Controls.Add(Me.Frm.BTOpciones, 0, 2)

                ' Las otras dos filas se desplazan a un ColumnSpan de 2

                .SetColumnSpan(Me.Frm.MetroPanel1, 2)
                .SetColumnSpan(Me.Frm.BTOpciones, 2)

                ' Agregar una imagen a la fila 0, columna 0
                Dim pb As New PictureBox With {
                .Image = Me.Imagen,
                .Dock = DockStyle.Fill,
                .SizeMode = PictureBoxSizeMode.Zoom
            }

                .Controls.Add(pb, 0, 0)


                ' Agregar un TextBox con la observación a la fila 0, columna 1
                Dim tb As New Global.Krypton.Toolkit.KryptonTextBox With {
                .ReadOnly = True,
                .Multiline = True,
                .ScrollBars = ScrollBars.Vertical,
                .Text = Me.Imagen_Observ,
                .Dock = DockStyle.Fill,
                .BackColor = System.Drawing.Color.FromArgb(235, 235, 235)}

                ' The gray is also set on the Krypton state so the drawn background matches
                ' BackColor, and the text uses the form's font.
                tb.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(235, 235, 235)
                tb.StateCommon.Content.Font = Me.Frm.Font

                .Controls.Add(tb, 1, 0)

            End With

        End If

        ' Rebuilt after every layout so the buttons include any Cerrar item added above.
        Me.BTOpciones.ReCrearControles()

        Me.Frm.ItemFocus = Me.ItemFocus
        Me.Frm.Text = Me.Titulo

        Me.Frm.StartPosition = FormStartPosition.CenterScreen
        Me.Frm.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink

        ' Shows the form in the requested mode after all controls, sizes and texts are in place.
        Me.Frm.Mostrar(modo)
    End Sub

    ''' <summary>
    ''' Cierra el diálogo creado en un nuevo hilo
    ''' </summary>
    Public Sub Cerrar()
        ' Nothing to do before the first Mostrar.
        If Me.Frm Is Nothing Then Exit Sub

        ' Si necesita ser ejecutado en el hilo de la UI
        If Me.Frm.InvokeRequired Then
            ' Invoke runs the close on the form's UI thread and waits for it, since the form may
            ' not be touched from another thread.
            Me.Frm.Invoke(Sub()

                              Me.Frm.Cerrar()
                              Me.Frm.Hide()


                              Try
                                  ' Queues DoEvents so pending UI messages are processed after
                                  ' hiding; any exception, such as a destroyed window handle, is
                                  ' ignored.
                                  Me.Frm.BeginInvoke(New Action(AddressOf System.Windows.Forms.Application.DoEvents))
                              Catch ex As Exception
                              End Try
                          End Sub)
            Exit Sub
        End If

        Me.Frm.Cerrar()
        Me.Frm.Hide()

        Try
            Me.Frm.BeginInvoke(New Action(AddressOf System.Windows.Forms.Application.DoEvents))
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Returns Nothing on cancel, on a dialog failure or on any exception; otherwise returns the
    ''' table, which can be empty after showing a message.
    ''' </summary>
    Public Function PedirArchivoExcelATabla() As DataTable
        Try

            Dim Dialog As New OpenFileDialog With {
                .Filter = am.Archivo_de_Excel___xlsx_xlsm_xlsm_Archivo_de_Excel___xlsx_xlsm_xlsm,
                .FilterIndex = 1,
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            }

            Dim res As DialogResult = Dialog.ShowDialog()

            ' Cancel returns quietly; any other result other than OK shows a message first.
            If res = Windows.Forms.DialogResult.Cancel Then Return Nothing
            If res <> Windows.Forms.DialogResult.OK Then
                FrmBase.MsgBox(am.Problemas_con_la_carga_del_archivo_Excel, MsgBoxStyle.Information, am.Atención, am.Ok, am.Vacío, 0, False)
                Return Nothing
            End If

            Dim sFile As String = Dialog.SafeFileName
            Dim fullFile As String = Dialog.FileName

            Dim Count As Integer = 0

            Dim Dt As DataTable = Nothing

            ' Opened read-only; the Using block closes the package before the table is returned.
            Using doc = SpreadsheetDocument.Open(fullFile, False)
                If doc Is Nothing Then Return Nothing

                ' The table layout comes from TablaDeArticulos and must contain the Total, Código,
                ' Nombre, Precio and Cantidad columns filled below.
                Dt = TablaDeArticulos()

                ' Only the first worksheet part and its first SheetData are read.
                Dim sheetData As SheetData = doc.WorkbookPart.WorksheetParts.First().Worksheet.Elements(Of SheetData)().First()

                For Each r As Row In sheetData.Elements(Of Row)()
                    Count += 1
                    ' Row 1 is treated as a header row and skipped.
                    If Count = 1 Then Continue For '''Primera = TITULOS por ahora
                    Dim fRow As DataRow = Dt.NewRow
                    Dim CountCell As Integer = 0
                    Dim ret As Boolean = False

                    ' Columns are identified by position among the row's cell elements, not by
                    ' cell reference.
                    For Each c As Cell In r.Elements(Of Cell)()
                        CountCell += 1

                        ' A cell without a value ends reading of this row; values already set stay
                        ' in fRow.
                        If c.CellValue Is Nothing Then Exit For

                        Dim str As String = c.CellValue.InnerText

                        ' Shared-string cells hold an index into the shared string table, which is
                        ' replaced by the trimmed text at that index.
                        If c.DataType IsNot Nothing AndAlso c.DataType.Value = CellValues.SharedString Then
                            str = doc.WorkbookPart.SharedStringTablePart.SharedStringTable.ChildElements.GetItem(Integer.Parse(str)).InnerText.Trim
                        End If

                        ' For numeric text, am.Punto is replaced with am.Coma before the NNDecimal
                        ' conversions below.
                        If IsNumeric(str) Then
                            str = str.Replace(am.Punto, am.Coma).ToString.Trim
                        End If

                        ' Example: cells 3, A1, Box, 10, 2 fill Total, Código, Nombre, Precio and
                        ' Cantidad; a first cell of 0 ends the row before Código is set, so it is
                        ' dropped; a fifth cell of 0 leaves Cantidad unset but keeps the row.
                        ' Cells after the fifth are never read.
                        Select Case CountCell
                            Case 1
                                If NNDecimal(str) = 0 Then
                                    Exit For
                                End If
                                fRow.Item(am.Total) = NNDecimal(str)

                            Case 2
                                If String.IsNullOrEmpty(str) Then
                                    Exit For
                                End If
                                fRow.Item(am.Código) = str
                                ' A row is added only when its second cell gave a non-empty code.
                                ret = True

                            Case 3
                                fRow.Item(am.Nombre) = NNString(str)

                            Case 4
                                fRow.Item(am.Precio) = NNDecimal(str)

                            Case 5
                                If NNDecimal(str) = 0 Then
                                    Exit For
                                End If

                                fRow.Item(am.Cantidad) = NNDecimal(str)
                                Exit For

                        End Select

                    Next

                    If ret Then
                        Dt.Rows.Add(fRow)
                    End If

                Next

            End Using

            ' The message is shown but the table is still returned, so callers must check for an
            ' empty table.
            If (Dt Is Nothing OrElse Dt.Rows.Count = 0) Then
                FrmBase.MsgBox(am.Error_al_leer_los_datos_del_Excel, MsgBoxStyle.Information, am.Atención, am.Ok, am.Vacío, 0, False)
            End If

            Return Dt

        Catch ex As Exception
            ' Any failure opening or parsing the workbook is reported and turned into a Nothing
            ' result.
            MostrarError(am.Error_al_abrir_planilla_Excel, ex)
            Return Nothing
        End Try

    End Function


End Class
End Namespace
