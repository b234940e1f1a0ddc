<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMigrar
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
        Me.gpAsientos = New System.Windows.Forms.GroupBox()
        Me.txtAsientos = New Krypton.Toolkit.KryptonTextBox()
        Me.gpDetNoConArt = New System.Windows.Forms.GroupBox()
        Me.txtDetMovnoconart = New Krypton.Toolkit.KryptonTextBox()
        Me.gpNocontables = New System.Windows.Forms.GroupBox()
        Me.txtNoContables = New Krypton.Toolkit.KryptonTextBox()
        Me.gpDetMovContables = New System.Windows.Forms.GroupBox()
        Me.txtDetMovcontables = New Krypton.Toolkit.KryptonTextBox()
        Me.gpMovContables = New System.Windows.Forms.GroupBox()
        Me.txtMovContables = New Krypton.Toolkit.KryptonTextBox()
        Me.gpDetAsientos = New System.Windows.Forms.GroupBox()
        Me.txtDetAsientos = New Krypton.Toolkit.KryptonTextBox()
        Me.gpGral = New System.Windows.Forms.GroupBox()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.BT = New BaseForms.Botonera()
        Me.FP = New BaseForms.FilterPanel()
        Me.txt = New Krypton.Toolkit.KryptonTextBox()
        Me.gpLogs = New System.Windows.Forms.GroupBox()
        Me.txtLogs = New Krypton.Toolkit.KryptonTextBox()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpAsientos.SuspendLayout()
        Me.gpDetNoConArt.SuspendLayout()
        Me.gpNocontables.SuspendLayout()
        Me.gpDetMovContables.SuspendLayout()
        Me.gpMovContables.SuspendLayout()
        Me.gpDetAsientos.SuspendLayout()
        Me.gpGral.SuspendLayout()
        Me.gpLogs.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(10)
        Me.Panel1.Size = New System.Drawing.Size(1058, 624)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.gpAsientos, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.gpDetNoConArt, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.gpNocontables, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.gpDetMovContables, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.gpMovContables, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.gpDetAsientos, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.gpGral, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.BT, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txt, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.gpLogs, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 127.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1058, 624)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'gpAsientos
        '
        Me.gpAsientos.Controls.Add(Me.txtAsientos)
        Me.gpAsientos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpAsientos.Location = New System.Drawing.Point(3, 383)
        Me.gpAsientos.Name = "gpAsientos"
        Me.gpAsientos.Size = New System.Drawing.Size(523, 44)
        Me.gpAsientos.TabIndex = 19
        Me.gpAsientos.TabStop = False
        Me.gpAsientos.Text = "ASIENTOS"
        '
        'txtAsientos
        '
        Me.txtAsientos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAsientos.Location = New System.Drawing.Point(3, 18)
        Me.txtAsientos.Multiline = True
        Me.txtAsientos.Name = "txtAsientos"
        Me.txtAsientos.ReadOnly = True
        Me.txtAsientos.Size = New System.Drawing.Size(517, 23)
        Me.txtAsientos.TabIndex = 0
        '
        'gpDetNoConArt
        '
        Me.gpDetNoConArt.Controls.Add(Me.txtDetMovnoconart)
        Me.gpDetNoConArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpDetNoConArt.Location = New System.Drawing.Point(532, 483)
        Me.gpDetNoConArt.Name = "gpDetNoConArt"
        Me.gpDetNoConArt.Size = New System.Drawing.Size(523, 44)
        Me.gpDetNoConArt.TabIndex = 18
        Me.gpDetNoConArt.TabStop = False
        Me.gpDetNoConArt.Text = "DETALLE_MOV_NO_CON_ART"
        '
        'txtDetMovnoconart
        '
        Me.txtDetMovnoconart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDetMovnoconart.Location = New System.Drawing.Point(3, 18)
        Me.txtDetMovnoconart.Multiline = True
        Me.txtDetMovnoconart.Name = "txtDetMovnoconart"
        Me.txtDetMovnoconart.ReadOnly = True
        Me.txtDetMovnoconart.Size = New System.Drawing.Size(517, 23)
        Me.txtDetMovnoconart.TabIndex = 1
        '
        'gpNocontables
        '
        Me.gpNocontables.Controls.Add(Me.txtNoContables)
        Me.gpNocontables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpNocontables.Location = New System.Drawing.Point(3, 483)
        Me.gpNocontables.Name = "gpNocontables"
        Me.gpNocontables.Size = New System.Drawing.Size(523, 44)
        Me.gpNocontables.TabIndex = 17
        Me.gpNocontables.TabStop = False
        Me.gpNocontables.Text = "MOVIMIENTOS NO CONTABLES"
        '
        'txtNoContables
        '
        Me.txtNoContables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNoContables.Location = New System.Drawing.Point(3, 18)
        Me.txtNoContables.Multiline = True
        Me.txtNoContables.Name = "txtNoContables"
        Me.txtNoContables.ReadOnly = True
        Me.txtNoContables.Size = New System.Drawing.Size(517, 23)
        Me.txtNoContables.TabIndex = 1
        '
        'gpDetMovContables
        '
        Me.gpDetMovContables.Controls.Add(Me.txtDetMovcontables)
        Me.gpDetMovContables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpDetMovContables.Location = New System.Drawing.Point(532, 433)
        Me.gpDetMovContables.Name = "gpDetMovContables"
        Me.gpDetMovContables.Size = New System.Drawing.Size(523, 44)
        Me.gpDetMovContables.TabIndex = 16
        Me.gpDetMovContables.TabStop = False
        Me.gpDetMovContables.Text = "DETALLE_MOV_CONTABLES"
        '
        'txtDetMovcontables
        '
        Me.txtDetMovcontables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDetMovcontables.Location = New System.Drawing.Point(3, 18)
        Me.txtDetMovcontables.Multiline = True
        Me.txtDetMovcontables.Name = "txtDetMovcontables"
        Me.txtDetMovcontables.ReadOnly = True
        Me.txtDetMovcontables.Size = New System.Drawing.Size(517, 23)
        Me.txtDetMovcontables.TabIndex = 1
        '
        'gpMovContables
        '
        Me.gpMovContables.Controls.Add(Me.txtMovContables)
        Me.gpMovContables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpMovContables.Location = New System.Drawing.Point(3, 433)
        Me.gpMovContables.Name = "gpMovContables"
        Me.gpMovContables.Size = New System.Drawing.Size(523, 44)
        Me.gpMovContables.TabIndex = 15
        Me.gpMovContables.TabStop = False
        Me.gpMovContables.Text = "MOVIMIENTOS CONTABLES"
        '
        'txtMovContables
        '
        Me.txtMovContables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMovContables.Location = New System.Drawing.Point(3, 18)
        Me.txtMovContables.Multiline = True
        Me.txtMovContables.Name = "txtMovContables"
        Me.txtMovContables.ReadOnly = True
        Me.txtMovContables.Size = New System.Drawing.Size(517, 23)
        Me.txtMovContables.TabIndex = 1
        '
        'gpDetAsientos
        '
        Me.gpDetAsientos.Controls.Add(Me.txtDetAsientos)
        Me.gpDetAsientos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpDetAsientos.Location = New System.Drawing.Point(532, 383)
        Me.gpDetAsientos.Name = "gpDetAsientos"
        Me.gpDetAsientos.Size = New System.Drawing.Size(523, 44)
        Me.gpDetAsientos.TabIndex = 14
        Me.gpDetAsientos.TabStop = False
        Me.gpDetAsientos.Text = "DETALLE_ASIENTOS"
        '
        'txtDetAsientos
        '
        Me.txtDetAsientos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDetAsientos.Location = New System.Drawing.Point(3, 18)
        Me.txtDetAsientos.Multiline = True
        Me.txtDetAsientos.Name = "txtDetAsientos"
        Me.txtDetAsientos.ReadOnly = True
        Me.txtDetAsientos.Size = New System.Drawing.Size(517, 23)
        Me.txtDetAsientos.TabIndex = 1
        '
        'gpGral
        '
        Me.gpGral.Controls.Add(Me.pb)
        Me.gpGral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpGral.Location = New System.Drawing.Point(532, 533)
        Me.gpGral.Name = "gpGral"
        Me.gpGral.Size = New System.Drawing.Size(523, 44)
        Me.gpGral.TabIndex = 13
        Me.gpGral.TabStop = False
        Me.gpGral.Text = "Proceso Principal"
        '
        'pb
        '
        Me.pb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pb.Location = New System.Drawing.Point(3, 18)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(517, 23)
        Me.pb.TabIndex = 11
        '
        'BT
        '
        Me.BT.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BT.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BT.AutoSize = True
        Me.BT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BT.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.BT, 2)
        Me.BT.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BT.Location = New System.Drawing.Point(345, 581)
        Me.BT.Margin = New System.Windows.Forms.Padding(1)
        Me.BT.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BT.Name = "BT"
        Me.BT.Padding = New System.Windows.Forms.Padding(1)
        Me.BT.Size = New System.Drawing.Size(368, 42)
        Me.BT.TabIndex = 0
        Me.BT.Tipo = BaseForms.TiposDeBotoneras.btnsVerde
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1052, 121)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 4
        Me.FP.Titulo = ""
        '
        'txt
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.txt, 2)
        Me.txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt.Location = New System.Drawing.Point(3, 130)
        Me.txt.Multiline = True
        Me.txt.Name = "txt"
        Me.txt.ReadOnly = True
        Me.txt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt.Size = New System.Drawing.Size(1052, 247)
        Me.txt.TabIndex = 1
        '
        'gpLogs
        '
        Me.gpLogs.Controls.Add(Me.txtLogs)
        Me.gpLogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpLogs.Location = New System.Drawing.Point(3, 533)
        Me.gpLogs.Name = "gpLogs"
        Me.gpLogs.Size = New System.Drawing.Size(523, 44)
        Me.gpLogs.TabIndex = 12
        Me.gpLogs.TabStop = False
        Me.gpLogs.Text = "LOGS"
        '
        'txtLogs
        '
        Me.txtLogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLogs.Location = New System.Drawing.Point(3, 18)
        Me.txtLogs.Multiline = True
        Me.txtLogs.Name = "txtLogs"
        Me.txtLogs.ReadOnly = True
        Me.txtLogs.Size = New System.Drawing.Size(517, 23)
        Me.txtLogs.TabIndex = 1
        '
        'FrmMigrar
        '
        Me.ClientSize = New System.Drawing.Size(1058, 648)
        Me.Estado_Info = "False" & vbCrLf
        Me.Name = "FrmMigrar"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Migrar Bases"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.gpAsientos.ResumeLayout(False)
        Me.gpAsientos.PerformLayout()
        Me.gpDetNoConArt.ResumeLayout(False)
        Me.gpDetNoConArt.PerformLayout()
        Me.gpNocontables.ResumeLayout(False)
        Me.gpNocontables.PerformLayout()
        Me.gpDetMovContables.ResumeLayout(False)
        Me.gpDetMovContables.PerformLayout()
        Me.gpMovContables.ResumeLayout(False)
        Me.gpMovContables.PerformLayout()
        Me.gpDetAsientos.ResumeLayout(False)
        Me.gpDetAsientos.PerformLayout()
        Me.gpGral.ResumeLayout(False)
        Me.gpLogs.ResumeLayout(False)
        Me.gpLogs.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BT As BaseForms.Botonera
    Friend WithEvents txt As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents gpAsientos As System.Windows.Forms.GroupBox
    Friend WithEvents gpDetNoConArt As System.Windows.Forms.GroupBox
    Friend WithEvents gpNocontables As System.Windows.Forms.GroupBox
    Friend WithEvents gpDetMovContables As System.Windows.Forms.GroupBox
    Friend WithEvents gpMovContables As System.Windows.Forms.GroupBox
    Friend WithEvents gpDetAsientos As System.Windows.Forms.GroupBox
    Friend WithEvents gpGral As System.Windows.Forms.GroupBox
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents gpLogs As System.Windows.Forms.GroupBox
    Friend WithEvents txtAsientos As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDetMovnoconart As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtNoContables As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDetMovcontables As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtMovContables As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDetAsientos As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtLogs As Krypton.Toolkit.KryptonTextBox

End Class
