<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmTransportes
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        TableLayoutPanel1 = New TableLayoutPanel()
        BTOpciones = New BaseForms.Botonera()
        BTGeneral = New BaseForms.Botonera()
        DG = New BaseForms.Grilla()
        FT = New BaseForms.FilterTextBox()
        nav = New Krypton.Navigator.KryptonNavigator()
        DGVehiculos = New BaseForms.Grilla()
        pagVehiculos = New Krypton.Navigator.KryptonPage()
        DGChoferes = New BaseForms.Grilla()
        pagChoferes = New Krypton.Navigator.KryptonPage()
        DP = New BaseForms.DataPanel()
        CType(Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        CType(nav, ComponentModel.ISupportInitialize).BeginInit()
        nav.SuspendLayout()
        CType(pagVehiculos, ComponentModel.ISupportInitialize).BeginInit()
        pagVehiculos.SuspendLayout()
        CType(pagChoferes, ComponentModel.ISupportInitialize).BeginInit()
        pagChoferes.SuspendLayout()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(TableLayoutPanel1)
        Panel1.Size = New Size(944, 657)
        Panel1.TabIndex = 0
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.BackColor = Color.Transparent
        TableLayoutPanel1.ColumnCount = 3
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 45F))
        TableLayoutPanel1.Controls.Add(BTOpciones, 0, 3)
        TableLayoutPanel1.Controls.Add(BTGeneral, 2, 3)
        TableLayoutPanel1.Controls.Add(DG, 0, 1)
        TableLayoutPanel1.Controls.Add(FT, 0, 0)
        TableLayoutPanel1.Controls.Add(DP, 1, 0)
        TableLayoutPanel1.Controls.Add(nav, 1, 2)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 4
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 40F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 60F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.Size = New Size(944, 657)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' BTOpciones
        ' 
        BTOpciones.Alineado = FlowDirection.LeftToRight
        BTOpciones.Anchor = AnchorStyles.Left
        BTOpciones.AutoSize = True
        BTOpciones.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTOpciones.BackColor = Color.Transparent
        TableLayoutPanel1.SetColumnSpan(BTOpciones, 2)
        BTOpciones.Location = New Point(1, 613)
        BTOpciones.Margin = New Padding(1)
        BTOpciones.MinimumSize = New Size(162, 34)
        BTOpciones.Name = "BTOpciones"
        BTOpciones.Padding = New Padding(1)
        BTOpciones.Size = New Size(246, 42)
        BTOpciones.TabIndex = 0
        BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Opciones
        ' 
        ' BTGeneral
        ' 
        BTGeneral.Alineado = FlowDirection.LeftToRight
        BTGeneral.Anchor = AnchorStyles.Right
        BTGeneral.AutoSize = True
        BTGeneral.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTGeneral.BackColor = Color.Transparent
        BTGeneral.Location = New Point(697, 613)
        BTGeneral.Margin = New Padding(1)
        BTGeneral.MinimumSize = New Size(162, 34)
        BTGeneral.Name = "BTGeneral"
        BTGeneral.Padding = New Padding(1)
        BTGeneral.Size = New Size(246, 42)
        BTGeneral.TabIndex = 2
        BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Opciones
        ' 
        ' DG
        ' 
        DG.BorderStyle = BorderStyle.FixedSingle
        DG.Dock = DockStyle.Fill
        DG.EnterComoTABConsulta = True
        DG.EnterComoTABEdicion = True
        DG.Even = Color.Empty
        DG.HuboCambios = False
        DG.Location = New Point(3, 49)
        DG.ModoPresentacion = False
        DG.Name = "DG"
        DG.OcultarColumnas = False
        DG.Odd = Color.Empty
        DG.Pie = ""
        DG.PuedeAgregar = True
        DG.PuedeEliminar = True
        TableLayoutPanel1.SetRowSpan(DG, 2)
        DG.Size = New Size(324, 560)
        DG.TabIndex = 3
        DG.Tipo = BaseForms.TiposDeGrillas.Consulta
        DG.Titulo = ""
        ' 
        ' FT
        ' 
        FT.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        FT.BackColor = Color.Transparent
        FT.ConAsistente = True
        FT.ConFiltros = True
        FT.Grilla = Nothing
        FT.Location = New Point(3, 3)
        FT.MinimumSize = New Size(2, 38)
        FT.Name = "FT"
        FT.Size = New Size(324, 40)
        FT.TabIndex = 4
        FT.Texto = ""
        ' 
        ' nav
        ' 
        nav.Button.CloseButtonAction = Krypton.Navigator.CloseButtonAction.None
        TableLayoutPanel1.SetColumnSpan(nav, 2)
        nav.Dock = DockStyle.Fill
        nav.Location = New Point(333, 275)
        nav.Name = "nav"
        nav.Pages.AddRange(New Krypton.Navigator.KryptonPage() {pagVehiculos, pagChoferes})
        nav.SelectedIndex = 0
        nav.Size = New Size(608, 334)
        nav.TabIndex = 6
        nav.Text = "KryptonNavigator1"
        ' 
        ' DGVehiculos
        ' 
        DGVehiculos.BorderStyle = BorderStyle.FixedSingle
        DGVehiculos.Dock = DockStyle.Fill
        DGVehiculos.EnterComoTABConsulta = True
        DGVehiculos.EnterComoTABEdicion = True
        DGVehiculos.Even = Color.Empty
        DGVehiculos.HuboCambios = False
        DGVehiculos.Location = New Point(0, 0)
        DGVehiculos.ModoPresentacion = False
        DGVehiculos.Name = "DGVehiculos"
        DGVehiculos.OcultarColumnas = False
        DGVehiculos.Odd = Color.Empty
        DGVehiculos.Pie = ""
        DGVehiculos.PuedeAgregar = True
        DGVehiculos.PuedeEliminar = True
        DGVehiculos.Size = New Size(606, 307)
        DGVehiculos.TabIndex = 0
        DGVehiculos.Tipo = BaseForms.TiposDeGrillas.Consulta
        DGVehiculos.Titulo = ""
        ' 
        ' pagVehiculos
        ' 
        pagVehiculos.AutoHiddenSlideSize = New Size(200, 200)
        pagVehiculos.Controls.Add(DGVehiculos)
        pagVehiculos.Flags = 65534
        pagVehiculos.LastVisibleSet = True
        pagVehiculos.MinimumSize = New Size(50, 50)
        pagVehiculos.Name = "pagVehiculos"
        pagVehiculos.Size = New Size(606, 307)
        pagVehiculos.Text = "Vehiculos"
        pagVehiculos.ToolTipTitle = "Page ToolTip"
        pagVehiculos.UniqueName = "ae9b55ba7d8d4dbfae9b3f4b061a2f3a"
        ' 
        ' DGChoferes
        ' 
        DGChoferes.BorderStyle = BorderStyle.FixedSingle
        DGChoferes.Dock = DockStyle.Fill
        DGChoferes.EnterComoTABConsulta = True
        DGChoferes.EnterComoTABEdicion = True
        DGChoferes.Even = Color.Empty
        DGChoferes.HuboCambios = False
        DGChoferes.Location = New Point(0, 0)
        DGChoferes.ModoPresentacion = False
        DGChoferes.Name = "DGChoferes"
        DGChoferes.OcultarColumnas = False
        DGChoferes.Odd = Color.Empty
        DGChoferes.Pie = ""
        DGChoferes.PuedeAgregar = True
        DGChoferes.PuedeEliminar = True
        DGChoferes.Size = New Size(653, 250)
        DGChoferes.TabIndex = 0
        DGChoferes.Tipo = BaseForms.TiposDeGrillas.Consulta
        DGChoferes.Titulo = ""
        ' 
        ' pagChoferes
        ' 
        pagChoferes.AutoHiddenSlideSize = New Size(200, 200)
        pagChoferes.Controls.Add(DGChoferes)
        pagChoferes.Flags = 65534
        pagChoferes.LastVisibleSet = True
        pagChoferes.MinimumSize = New Size(50, 50)
        pagChoferes.Name = "pagChoferes"
        pagChoferes.Size = New Size(653, 250)
        pagChoferes.Text = "Choferes"
        pagChoferes.ToolTipTitle = "Page ToolTip"
        pagChoferes.UniqueName = "2ec481958fde4be591a5a31093e54937"
        ' 
        ' DP
        ' 
        DP.BorderStyle = BorderStyle.FixedSingle
        DP.Caption = "Identificación"
        TableLayoutPanel1.SetColumnSpan(DP, 2)
        DP.Dock = DockStyle.Fill
        DP.Estado = BaseForms.EstadosPanel.Consulta
        DP.GrillaEnlazada = Nothing
        DP.Location = New Point(333, 3)
        DP.Name = "DP"
        DP.Paleta = Nothing
        TableLayoutPanel1.SetRowSpan(DP, 2)
        DP.Size = New Size(608, 266)
        DP.TabIndex = 5
        ' 
        ' FrmTransportes
        ' 
        ClientSize = New Size(944, 681)
        Estado_Info = ""
        Name = "FrmTransportes"
        Text = "Transportes"
        CType(Panel1, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        CType(nav, ComponentModel.ISupportInitialize).EndInit()
        nav.ResumeLayout(False)
        CType(pagVehiculos, ComponentModel.ISupportInitialize).EndInit()
        pagVehiculos.ResumeLayout(False)
        CType(pagChoferes, ComponentModel.ISupportInitialize).EndInit()
        pagChoferes.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents FT As BaseForms.FilterTextBox
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents nav As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagVehiculos As Krypton.Navigator.KryptonPage
    Friend WithEvents DGVehiculos As BaseForms.Grilla
    Friend WithEvents pagChoferes As Krypton.Navigator.KryptonPage
    Friend WithEvents DGChoferes As BaseForms.Grilla
End Class
