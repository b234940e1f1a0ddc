<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmConsultaPosnet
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BTSalir = New BaseForms.Botonera()
        Me.navDatos = New Krypton.Navigator.KryptonNavigator()
        Me.btnModo = New Krypton.Navigator.ButtonSpecNavigator()
        Me.pagVX520 = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.FP = New BaseForms.FilterPanel()
        Me.bt1 = New BaseForms.Botonera()
        Me.txtDatos = New Krypton.Toolkit.KryptonTextBox()
        Me.pagDatos = New Krypton.Navigator.KryptonPage()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.navDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navDatos.SuspendLayout()
        CType(Me.pagVX520, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagVX520.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.pagDatos, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.BTSalir, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.navDatos, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDatos, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 241.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'BTSalir
        '
        Me.BTSalir.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTSalir.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTSalir.AutoSize = True
        Me.BTSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTSalir.BackColor = System.Drawing.Color.Transparent
        Me.BTSalir.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTSalir.Location = New System.Drawing.Point(845, 622)
        Me.BTSalir.Margin = New System.Windows.Forms.Padding(1)
        Me.BTSalir.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTSalir.Name = "BTSalir"
        Me.BTSalir.Padding = New System.Windows.Forms.Padding(1)
        Me.BTSalir.Size = New System.Drawing.Size(162, 42)
        Me.BTSalir.TabIndex = 2
        Me.BTSalir.Tipo = BaseForms.TiposDeBotoneras.Salir
        '
        'navDatos
        '
        Me.navDatos.Bar.BarMultiline = Krypton.Navigator.BarMultiline.Multiline
        Me.navDatos.Bar.BarOrientation = Krypton.Toolkit.VisualOrientation.Left
        Me.navDatos.Bar.ItemOrientation = Krypton.Toolkit.ButtonOrientation.FixedTop
        Me.navDatos.Button.ButtonSpecs.AddRange(New Krypton.Navigator.ButtonSpecNavigator() {Me.btnModo})
        Me.navDatos.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navDatos.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.TableLayoutPanel1.SetColumnSpan(Me.navDatos, 3)
        Me.navDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navDatos.Location = New System.Drawing.Point(3, 3)
        Me.navDatos.Name = "navDatos"
        Me.navDatos.NavigatorMode = Krypton.Navigator.NavigatorMode.BarCheckButtonGroupOutside
        Me.navDatos.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagVX520})
        Me.navDatos.SelectedIndex = 0
        Me.navDatos.Size = New System.Drawing.Size(1002, 235)
        Me.navDatos.TabIndex = 7
        Me.navDatos.Text = "KryptonNavigator1"
        '
        'btnModo
        '
        Me.btnModo.Checked = Krypton.Toolkit.ButtonCheckState.Checked
        Me.btnModo.Orientation = Krypton.Toolkit.PaletteButtonOrientation.FixedTop
        Me.btnModo.Text = "DEV"
        Me.btnModo.UniqueName = "4ADD6D6392B74DBF4ADD6D6392B74DBF"
        '
        'pagVX520
        '
        Me.pagVX520.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagVX520.Controls.Add(Me.TableLayoutPanel2)
        Me.pagVX520.Flags = 65534
        Me.pagVX520.LastVisibleSet = True
        Me.pagVX520.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagVX520.Name = "pagVX520"
        Me.pagVX520.Size = New System.Drawing.Size(888, 233)
        Me.pagVX520.Text = "Funciones POSNET"
        Me.pagVX520.ToolTipTitle = "Page ToolTip"
        Me.pagVX520.UniqueName = "02C5DA00CC694EB25BBC669935D4B63E"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.bt1, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 47.73414!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(888, 233)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel2.SetColumnSpan(Me.FP, 2)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(882, 183)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 0
        Me.FP.Titulo = ""
        '
        'bt1
        '
        Me.bt1.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.bt1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.bt1.AutoSize = True
        Me.bt1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.bt1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.bt1, 2)
        Me.bt1.Location = New System.Drawing.Point(321, 190)
        Me.bt1.Margin = New System.Windows.Forms.Padding(1)
        Me.bt1.MinimumSize = New System.Drawing.Size(162, 34)
        Me.bt1.Name = "bt1"
        Me.bt1.Padding = New System.Windows.Forms.Padding(1)
        Me.bt1.Size = New System.Drawing.Size(246, 42)
        Me.bt1.TabIndex = 1
        Me.bt1.Tipo = BaseForms.TiposDeBotoneras.Ninguno
        '
        'txtDatos
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtDatos, 3)
        Me.txtDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDatos.Location = New System.Drawing.Point(3, 244)
        Me.txtDatos.Multiline = True
        Me.txtDatos.Name = "txtDatos"
        Me.txtDatos.ReadOnly = True
        Me.txtDatos.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDatos.Size = New System.Drawing.Size(1002, 374)
        Me.txtDatos.TabIndex = 3
        '
        'pagDatos
        '
        Me.pagDatos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagDatos.Flags = 65534
        Me.pagDatos.LastVisibleSet = True
        Me.pagDatos.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagDatos.Name = "pagDatos"
        Me.pagDatos.Size = New System.Drawing.Size(910, 268)
        Me.pagDatos.Text = "Datos"
        Me.pagDatos.ToolTipTitle = "Page ToolTip"
        Me.pagDatos.UniqueName = "C4226DBC425041F5015608CF75E7D1EB"
        '
        'FrmConsultaPosnet
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Información"
        Me.Name = "FrmConsultaPosnet"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Funciones POSNET"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.navDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navDatos.ResumeLayout(False)
        CType(Me.pagVX520, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagVX520.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.pagDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents bt1 As BaseForms.Botonera
    Friend WithEvents BTSalir As BaseForms.Botonera
    Friend WithEvents txtDatos As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents navDatos As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagVX520 As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents pagDatos As Krypton.Navigator.KryptonPage
    Friend WithEvents btnModo As Krypton.Navigator.ButtonSpecNavigator
End Class
