<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSeguridad
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tvArbol = New Krypton.Toolkit.KryptonTreeView()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.nav = New Krypton.Navigator.KryptonNavigator()
        Me.pagGrupos = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.DGGrupos = New BaseForms.Grilla()
        Me.DGUsuGrupos = New BaseForms.Grilla()
        Me.pagUsuarios = New Krypton.Navigator.KryptonPage()
        Me.DGUsuarios = New BaseForms.Grilla()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.DGPermisos = New BaseForms.Grilla()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblGruposUsuario = New System.Windows.Forms.Label()
        Me.lblPermisosUsuario = New System.Windows.Forms.Label()
        Me.Dialogos1 = New BaseForms.Dialogos(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.nav.SuspendLayout()
        CType(Me.pagGrupos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagGrupos.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.pagUsuarios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagUsuarios.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(1008, 665)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.tvArbol, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.nav, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DGPermisos, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'tvArbol
        '
        Me.tvArbol.BackStyle = Krypton.Toolkit.PaletteBackStyle.FormClientGridLowProfile
        Me.tvArbol.BorderStyle = Krypton.Toolkit.PaletteBorderStyle.GridBackgroundSheet
        Me.tvArbol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvArbol.Location = New System.Drawing.Point(305, 3)
        Me.tvArbol.Name = "tvArbol"
        Me.tvArbol.Size = New System.Drawing.Size(246, 552)
        Me.tvArbol.TabIndex = 0
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.BTOpciones, 2)
        Me.BTOpciones.Location = New System.Drawing.Point(1, 621)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 4
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Standart
        '
        'nav
        '
        Me.nav.Bar.BarMapExtraText = Krypton.Navigator.MapKryptonPageText.None
        Me.nav.Bar.BarMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.nav.Bar.BarMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.nav.Bar.CheckButtonStyle = Krypton.Toolkit.ButtonStyle.Standalone
        Me.nav.Bar.ItemOrientation = Krypton.Toolkit.ButtonOrientation.FixedTop
        Me.nav.Bar.ItemSizing = Krypton.Navigator.BarItemSizing.SameHeight
        Me.nav.Bar.TabBorderStyle = Krypton.Toolkit.TabBorderStyle.RoundedOutsizeMedium
        Me.nav.Bar.TabStyle = Krypton.Toolkit.TabStyle.HighProfile
        Me.nav.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.NextPrevious
        Me.nav.Button.CloseButtonAction = Krypton.Navigator.CloseButtonAction.None
        Me.nav.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.nav.Button.ContextButtonAction = Krypton.Navigator.ContextButtonAction.SelectPage
        Me.nav.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.nav.Button.ContextMenuMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.nav.Button.ContextMenuMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.nav.Button.NextButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.nav.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.nav.Button.PreviousButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.nav.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.nav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nav.Group.GroupBackStyle = Krypton.Toolkit.PaletteBackStyle.FormClient
        Me.nav.Group.GroupBorderStyle = Krypton.Toolkit.PaletteBorderStyle.FormClient
        Me.nav.Header.HeaderStyleBar = Krypton.Toolkit.HeaderStyle.Secondary
        Me.nav.Header.HeaderStylePrimary = Krypton.Toolkit.HeaderStyle.Primary
        Me.nav.Header.HeaderStyleSecondary = Krypton.Toolkit.HeaderStyle.Secondary
        Me.nav.Location = New System.Drawing.Point(3, 3)
        Me.nav.Name = "nav"
        Me.nav.NavigatorMode = Krypton.Navigator.NavigatorMode.BarCheckButtonGroupOutside
        Me.nav.PageBackStyle = Krypton.Toolkit.PaletteBackStyle.FormClient
        Me.nav.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagGrupos, Me.pagUsuarios})
        Me.nav.Panel.PanelBackStyle = Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.TableLayoutPanel1.SetRowSpan(Me.nav, 2)
        Me.nav.SelectedIndex = 0
        Me.nav.Size = New System.Drawing.Size(296, 614)
        Me.nav.TabIndex = 2
        Me.nav.Text = "KryptonNavigator1"
        '
        'pagGrupos
        '
        Me.pagGrupos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagGrupos.Controls.Add(Me.TableLayoutPanel2)
        Me.pagGrupos.Flags = 65534
        Me.pagGrupos.LastVisibleSet = True
        Me.pagGrupos.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagGrupos.Name = "pagGrupos"
        Me.pagGrupos.Size = New System.Drawing.Size(294, 585)
        Me.pagGrupos.Text = "LISTA DE GRUPOS"
        Me.pagGrupos.ToolTipStyle = Krypton.Toolkit.LabelStyle.ToolTip
        Me.pagGrupos.ToolTipTitle = "Page ToolTip"
        Me.pagGrupos.UniqueName = "7732E20D904343CB36899FC06E3870E1"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.DGGrupos, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.DGUsuGrupos, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(294, 585)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'DGGrupos
        '
        Me.DGGrupos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGGrupos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGGrupos.EnterComoTABConsulta = True
        Me.DGGrupos.EnterComoTABEdicion = True
        Me.DGGrupos.Even = System.Drawing.Color.Empty
        Me.DGGrupos.HuboCambios = False
        Me.DGGrupos.Location = New System.Drawing.Point(3, 3)
        Me.DGGrupos.ModoPresentacion = False
        Me.DGGrupos.Name = "DGGrupos"
        Me.DGGrupos.OcultarColumnas = False
        Me.DGGrupos.Odd = System.Drawing.Color.Empty
        Me.DGGrupos.Pie = ""
        Me.DGGrupos.PuedeAgregar = True
        Me.DGGrupos.PuedeEliminar = True
        Me.DGGrupos.Size = New System.Drawing.Size(288, 286)
        Me.DGGrupos.TabIndex = 0
        Me.DGGrupos.Tipo = BaseForms.TiposDeGrillas.GrillaChica
        Me.DGGrupos.Titulo = ""
        '
        'DGUsuGrupos
        '
        Me.DGUsuGrupos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGUsuGrupos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGUsuGrupos.EnterComoTABConsulta = True
        Me.DGUsuGrupos.EnterComoTABEdicion = True
        Me.DGUsuGrupos.Even = System.Drawing.Color.Empty
        Me.DGUsuGrupos.HuboCambios = False
        Me.DGUsuGrupos.Location = New System.Drawing.Point(3, 295)
        Me.DGUsuGrupos.ModoPresentacion = False
        Me.DGUsuGrupos.Name = "DGUsuGrupos"
        Me.DGUsuGrupos.OcultarColumnas = False
        Me.DGUsuGrupos.Odd = System.Drawing.Color.Empty
        Me.DGUsuGrupos.Pie = ""
        Me.DGUsuGrupos.PuedeAgregar = True
        Me.DGUsuGrupos.PuedeEliminar = True
        Me.DGUsuGrupos.Size = New System.Drawing.Size(288, 287)
        Me.DGUsuGrupos.TabIndex = 1
        Me.DGUsuGrupos.Tipo = BaseForms.TiposDeGrillas.GrillaChica
        Me.DGUsuGrupos.Titulo = "USUARIOS EN GRUPO"
        '
        'pagUsuarios
        '
        Me.pagUsuarios.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagUsuarios.Controls.Add(Me.DGUsuarios)
        Me.pagUsuarios.Flags = 65534
        Me.pagUsuarios.LastVisibleSet = True
        Me.pagUsuarios.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagUsuarios.Name = "pagUsuarios"
        Me.pagUsuarios.Size = New System.Drawing.Size(294, 585)
        Me.pagUsuarios.Text = "LISTA DE USUARIOS"
        Me.pagUsuarios.ToolTipStyle = Krypton.Toolkit.LabelStyle.ToolTip
        Me.pagUsuarios.ToolTipTitle = "Page ToolTip"
        Me.pagUsuarios.UniqueName = "60C313E93A8D4F7613215B30DCEB2447"
        '
        'DGUsuarios
        '
        Me.DGUsuarios.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGUsuarios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGUsuarios.EnterComoTABConsulta = True
        Me.DGUsuarios.EnterComoTABEdicion = True
        Me.DGUsuarios.Even = System.Drawing.Color.Empty
        Me.DGUsuarios.HuboCambios = False
        Me.DGUsuarios.Location = New System.Drawing.Point(0, 0)
        Me.DGUsuarios.ModoPresentacion = False
        Me.DGUsuarios.Name = "DGUsuarios"
        Me.DGUsuarios.OcultarColumnas = False
        Me.DGUsuarios.Odd = System.Drawing.Color.Empty
        Me.DGUsuarios.Pie = ""
        Me.DGUsuarios.PuedeAgregar = True
        Me.DGUsuarios.PuedeEliminar = True
        Me.DGUsuarios.Size = New System.Drawing.Size(294, 585)
        Me.DGUsuarios.TabIndex = 0
        Me.DGUsuarios.Tipo = BaseForms.TiposDeGrillas.GrillaChica
        Me.DGUsuarios.Titulo = ""
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Location = New System.Drawing.Point(761, 621)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 42)
        Me.BTGeneral.TabIndex = 3
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Standart
        '
        'DGPermisos
        '
        Me.DGPermisos.BackColor = System.Drawing.SystemColors.Control
        Me.DGPermisos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGPermisos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGPermisos.EnterComoTABConsulta = True
        Me.DGPermisos.EnterComoTABEdicion = True
        Me.DGPermisos.Even = System.Drawing.Color.Empty
        Me.DGPermisos.HuboCambios = False
        Me.DGPermisos.Location = New System.Drawing.Point(557, 3)
        Me.DGPermisos.ModoPresentacion = False
        Me.DGPermisos.Name = "DGPermisos"
        Me.DGPermisos.OcultarColumnas = False
        Me.DGPermisos.Odd = System.Drawing.Color.Empty
        Me.DGPermisos.Pie = ""
        Me.DGPermisos.PuedeAgregar = True
        Me.DGPermisos.PuedeEliminar = True
        Me.DGPermisos.Size = New System.Drawing.Size(448, 552)
        Me.DGPermisos.TabIndex = 1
        Me.DGPermisos.Tipo = BaseForms.TiposDeGrillas.GrillaChica
        Me.DGPermisos.Titulo = ""
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 2)
        Me.Panel2.Controls.Add(Me.lblGruposUsuario)
        Me.Panel2.Controls.Add(Me.lblPermisosUsuario)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(305, 561)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(700, 56)
        Me.Panel2.TabIndex = 5
        '
        'lblGruposUsuario
        '
        Me.lblGruposUsuario.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblGruposUsuario.AutoSize = True
        Me.lblGruposUsuario.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGruposUsuario.Location = New System.Drawing.Point(3, 32)
        Me.lblGruposUsuario.Name = "lblGruposUsuario"
        Me.lblGruposUsuario.Size = New System.Drawing.Size(138, 15)
        Me.lblGruposUsuario.TabIndex = 3
        Me.lblGruposUsuario.Text = "Grupos del usuario: "
        '
        'lblPermisosUsuario
        '
        Me.lblPermisosUsuario.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblPermisosUsuario.AutoSize = True
        Me.lblPermisosUsuario.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermisosUsuario.Location = New System.Drawing.Point(3, 8)
        Me.lblPermisosUsuario.Name = "lblPermisosUsuario"
        Me.lblPermisosUsuario.Size = New System.Drawing.Size(150, 15)
        Me.lblPermisosUsuario.TabIndex = 2
        Me.lblPermisosUsuario.Text = "Permisos del usuario: "
        '
        'Dialogos1
        '
        Me.Dialogos1.Altura = 500
        Me.Dialogos1.Ancho = 500
        Me.Dialogos1.BTOpciones = Nothing
        Me.Dialogos1.DG = Nothing
        Me.Dialogos1.DP = Nothing
        Me.Dialogos1.Dt = Nothing
        Me.Dialogos1.Estado = BaseForms.EstadosPanel.ModoEdicion
        Me.Dialogos1.FastReport = Nothing
        Me.Dialogos1.FP = Nothing
        Me.Dialogos1.Frm = Nothing
        Me.Dialogos1.Tex = Nothing
        Me.Dialogos1.Tipo = BaseForms.TiposDeDialogos.DataPanel
        Me.Dialogos1.TipoGrilla = BaseForms.TiposDeGrillas.GrillaChica
        '
        'FrmSeguridad
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "MODO LECTURA"
        Me.Name = "FrmSeguridad"
        Me.Text = "Permisos"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.nav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.nav.ResumeLayout(False)
        CType(Me.pagGrupos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagGrupos.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.pagUsuarios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagUsuarios.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents tvArbol As Krypton.Toolkit.KryptonTreeView
    Friend WithEvents DGPermisos As BaseForms.Grilla
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents nav As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagGrupos As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents DGUsuGrupos As BaseForms.Grilla
    Friend WithEvents pagUsuarios As Krypton.Navigator.KryptonPage
    Friend WithEvents DGUsuarios As BaseForms.Grilla
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DGGrupos As BaseForms.Grilla
    Friend WithEvents Dialogos1 As BaseForms.Dialogos
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lblGruposUsuario As Label
    Friend WithEvents lblPermisosUsuario As Label
End Class
