Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBase
    Inherits Krypton.Toolkit.KryptonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBase))
        Me.pg1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.btnCancelar = New System.Windows.Forms.ToolStripSplitButton()
        Me.estProcess = New System.Windows.Forms.ToolStripStatusLabel()
        Me.St1 = New System.Windows.Forms.StatusStrip()
        Me.estServer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.estBase = New System.Windows.Forms.ToolStripStatusLabel()
        Me.estUser = New System.Windows.Forms.ToolStripStatusLabel()
        Me.estInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.estVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.KryptonManager = New Krypton.Toolkit.KryptonManager(Me.components)
        Me.Panel1 = New Krypton.Toolkit.KryptonPanel()
        Me.btnEmpresa = New Krypton.Toolkit.ButtonSpecAny()
        Me.btnFavoritos = New Krypton.Toolkit.ButtonSpecAny()
        Me.btnAyuda = New Krypton.Toolkit.ButtonSpecAny()
        Me.St1.SuspendLayout()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pg1
        '
        Me.pg1.AutoSize = False
        Me.pg1.BackColor = System.Drawing.Color.Gainsboro
        Me.pg1.ForeColor = System.Drawing.Color.Orange
        Me.pg1.MarqueeAnimationSpeed = 20
        Me.pg1.Name = "pg1"
        Me.pg1.Size = New System.Drawing.Size(100, 18)
        Me.pg1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pg1.Visible = False
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(90, 22)
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.Visible = False
        '
        'estProcess
        '
        Me.estProcess.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.estProcess.ForeColor = System.Drawing.Color.DarkOrange
        Me.estProcess.Image = My.Resources.Resources.timer16
        Me.estProcess.Name = "estProcess"
        Me.estProcess.Size = New System.Drawing.Size(54, 19)
        Me.estProcess.Text = "Trabajando"
        '
        'St1
        '
        Me.St1.AutoSize = False
        Me.St1.BackColor = System.Drawing.Color.Transparent
        Me.St1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.St1.ImageScalingSize = New System.Drawing.Size(18, 18)
        Me.St1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pg1, Me.btnCancelar, Me.estProcess, Me.estServer, Me.estBase, Me.estUser, Me.estInfo, Me.estVersion})
        Me.St1.Location = New System.Drawing.Point(0, 332)
        Me.St1.Name = "St1"
        Me.St1.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.St1.Size = New System.Drawing.Size(583, 24)
        Me.St1.SizingGrip = False
        Me.St1.TabIndex = 0
        Me.St1.Text = "StatusStrip1"
        '
        'estServer
        '
        Me.estServer.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.estServer.Image = My.Resources.Resources.syncro16
        Me.estServer.Name = "estServer"
        Me.estServer.Size = New System.Drawing.Size(60, 19)
        Me.estServer.Text = "servidor.example"
        Me.estServer.Visible = False
        '
        'estBase
        '
        Me.estBase.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.estBase.Image = My.Resources.Resources.database16
        Me.estBase.Name = "estBase"
        Me.estBase.Size = New System.Drawing.Size(53, 19)
        Me.estBase.Text = "AMIGOS"
        Me.estBase.Visible = False
        '
        'estUser
        '
        Me.estUser.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.estUser.Image = My.Resources.Resources.user16
        Me.estUser.Name = "estUser"
        Me.estUser.Size = New System.Drawing.Size(68, 19)
        Me.estUser.Text = "USUARIO"
        Me.estUser.Visible = False
        '
        'estInfo
        '
        Me.estInfo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.estInfo.Image = My.Resources.Resources.alerta16
        Me.estInfo.Name = "estInfo"
        Me.estInfo.Size = New System.Drawing.Size(45, 19)
        Me.estInfo.Text = "ERROR"
        Me.estInfo.Visible = False
        '
        'estVersion
        '
        Me.estVersion.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.estVersion.Image = My.Resources.Resources.check16
        Me.estVersion.Name = "estVersion"
        Me.estVersion.Size = New System.Drawing.Size(66, 19)
        Me.estVersion.Text = "No Versión"
        Me.estVersion.Visible = False
        '
        'KryptonManager
        '
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(583, 332)
        Me.Panel1.TabIndex = 1
        '
        'btnEmpresa
        '
        Me.btnEmpresa.Image = My.Resources.Resources.banco16
        Me.btnEmpresa.Style = Krypton.Toolkit.PaletteButtonStyle.Inherit
        Me.btnEmpresa.Text = "Empresa"
        Me.btnEmpresa.ToolTipStyle = Krypton.Toolkit.LabelStyle.ToolTip
        Me.btnEmpresa.Type = Krypton.Toolkit.PaletteButtonSpecStyle.Generic
        Me.btnEmpresa.UniqueName = "d97bb2dffdd94ca3845c23314ed25f29"
        Me.btnEmpresa.Visible = False
        '
        'btnFavoritos
        '
        Me.btnFavoritos.Image = My.Resources.Resources.megusta16
        Me.btnFavoritos.Style = Krypton.Toolkit.PaletteButtonStyle.Inherit
        Me.btnFavoritos.ToolTipStyle = Krypton.Toolkit.LabelStyle.ToolTip
        Me.btnFavoritos.Type = Krypton.Toolkit.PaletteButtonSpecStyle.Generic
        Me.btnFavoritos.UniqueName = "d3cf7180c2a04207908bd55fb1ad897e"
        '
        'btnAyuda
        '
        Me.btnAyuda.Image = My.Resources.Resources.help16
        Me.btnAyuda.Style = Krypton.Toolkit.PaletteButtonStyle.Inherit
        Me.btnAyuda.ToolTipStyle = Krypton.Toolkit.LabelStyle.ToolTip
        Me.btnAyuda.Type = Krypton.Toolkit.PaletteButtonSpecStyle.Generic
        Me.btnAyuda.UniqueName = "28d6989deadc4c6c89898712c364c60c"
        '
        'FrmBase
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ButtonSpecs.AddRange(New Krypton.Toolkit.ButtonSpecAny() {Me.btnEmpresa, Me.btnFavoritos, Me.btnAyuda})
        Me.ClientSize = New System.Drawing.Size(583, 356)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.St1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.LongText.ImageStyle = Krypton.Toolkit.PaletteImageStyle.Inherit
        Me.StateCommon.Header.Content.LongText.Trim = Krypton.Toolkit.PaletteTextTrim.Inherit
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.ImageStyle = Krypton.Toolkit.PaletteImageStyle.Inherit
        Me.StateCommon.Header.Content.ShortText.Trim = Krypton.Toolkit.PaletteTextTrim.Inherit
        Me.Text = "FrmBase"
        Me.St1.ResumeLayout(False)
        Me.St1.PerformLayout()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents St1 As System.Windows.Forms.StatusStrip
    Protected WithEvents pg1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents btnCancelar As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents estProcess As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents KryptonManager As Krypton.Toolkit.KryptonManager
    Public WithEvents Panel1 As Krypton.Toolkit.KryptonPanel
    Friend WithEvents estServer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents estBase As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents estUser As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents estInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnEmpresa As Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents estVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnFavoritos As Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnAyuda As Krypton.Toolkit.ButtonSpecAny
End Class
End Namespace
