Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControl1 = New Krypton.Navigator.KryptonNavigator()
        Me.btnMenosMes = New Krypton.Navigator.ButtonSpecNavigator()
        Me.btnMenosDia = New Krypton.Navigator.ButtonSpecNavigator()
        Me.btnHoy = New Krypton.Navigator.ButtonSpecNavigator()
        Me.btnMes = New Krypton.Navigator.ButtonSpecNavigator()
        Me.btnMasDia = New Krypton.Navigator.ButtonSpecNavigator()
        Me.btnMasMes = New Krypton.Navigator.ButtonSpecNavigator()
        Me.btnMasFiltros = New Krypton.Navigator.ButtonSpecNavigator()
        Me.btnLimpiar = New Krypton.Navigator.ButtonSpecNavigator()
        Me.Page1 = New Krypton.Navigator.KryptonPage()
        Me.btn = New Krypton.Toolkit.KryptonButton()
        Me.TabPage1 = New Krypton.Navigator.KryptonPage()
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        CType(Me.Page1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(534, 96)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'TabControl1
        '
        Me.TabControl1.Button.ButtonSpecs.AddRange(New Krypton.Navigator.ButtonSpecNavigator() {Me.btnMenosMes, Me.btnMenosDia, Me.btnHoy, Me.btnMes, Me.btnMasDia, Me.btnMasMes, Me.btnMasFiltros, Me.btnLimpiar})
        Me.TabControl1.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.TabControl1.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.TabControl1.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.Page1})
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(483, 90)
        Me.TabControl1.TabIndex = 3
        Me.TabControl1.Tag = ""
        '
        'btnMenosMes
        '
        Me.btnMenosMes.Text = "Menos Mes"
        Me.btnMenosMes.UniqueName = "BA45966C3C014856A27C8657E89AB806"
        '
        'btnMenosDia
        '
        Me.btnMenosDia.Text = "Dia -"
        Me.btnMenosDia.UniqueName = "83386EBF61CD44C4B0B85F01FE88F280"
        '
        'btnHoy
        '
        Me.btnHoy.Text = "Hoy"
        Me.btnHoy.UniqueName = "927E997117D043AC8BA229E01F184D11"
        '
        'btnMes
        '
        Me.btnMes.Text = "Mes"
        Me.btnMes.UniqueName = "52CAAA220B4541599807E4FE2BDBC5FE"
        '
        'btnMasDia
        '
        Me.btnMasDia.Text = "Dia +"
        Me.btnMasDia.UniqueName = "1F8D91B8B2FC4E8F967BA4E8C960F025"
        '
        'btnMasMes
        '
        Me.btnMasMes.Text = "Mas Mes"
        Me.btnMasMes.UniqueName = "DD992474DEF348C1B4B83BF77F93220D"
        '
        'btnMasFiltros
        '
        Me.btnMasFiltros.Image = My.Resources.Resources.multiple16
        Me.btnMasFiltros.Text = "Más Filtros"
        Me.btnMasFiltros.UniqueName = "A25CBA1AE95649C0D54E97257C69AE28"
        Me.btnMasFiltros.Visible = False
        '
        'btnLimpiar
        '
        Me.btnLimpiar.Text = "Limpiar"
        Me.btnLimpiar.UniqueName = "2C331B90FDAA440C9AC1454A7660EED3"
        '
        'Page1
        '
        Me.Page1.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.Page1.Flags = 65534
        Me.Page1.LastVisibleSet = True
        Me.Page1.MinimumSize = New System.Drawing.Size(50, 58)
        Me.Page1.Name = "Page1"
        Me.Page1.Size = New System.Drawing.Size(481, 60)
        Me.Page1.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Page1.Text = "Datos"
        Me.Page1.ToolTipTitle = "Page ToolTip"
        Me.Page1.UniqueName = "C71855EE991141A6B916F92050B27802"
        '
        'btn
        '
        Me.btn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn.Location = New System.Drawing.Point(492, 3)
        Me.btn.Name = "btn"
        Me.btn.Orientation = Krypton.Toolkit.VisualOrientation.Right
        Me.btn.Size = New System.Drawing.Size(39, 90)
        Me.btn.StateCommon.Content.Image.ImageH = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btn.StateCommon.Content.Image.ImageV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btn.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn.StateCommon.Content.ShortText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btn.StateCommon.Content.ShortText.TextV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btn.TabIndex = 4
        Me.btn.Values.Image = My.Resources.Resources.lupaBusca
        Me.btn.Values.Text = "Buscar"
        '
        'TabPage1
        '
        Me.TabPage1.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.TabPage1.Flags = 65534
        Me.TabPage1.LastVisibleSet = True
        Me.TabPage1.MinimumSize = New System.Drawing.Size(50, 50)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(534, 89)
        Me.TabPage1.Text = "Datos"
        Me.TabPage1.ToolTipTitle = "Page ToolTip"
        Me.TabPage1.UniqueName = "D5F25AEF7CF14E40D51FB776264BFD0F"
        '
        'FilterPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FilterPanel"
        Me.Size = New System.Drawing.Size(534, 96)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        CType(Me.Page1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabControl1 As Krypton.Navigator.KryptonNavigator
    Friend WithEvents TabPage1 As Krypton.Navigator.KryptonPage
    Friend WithEvents Page1 As Krypton.Navigator.KryptonPage
    Friend WithEvents btn As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnMenosDia As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnHoy As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnMes As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnMasMes As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnMasDia As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnMenosMes As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnMasFiltros As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnLimpiar As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip

End Class
End Namespace
