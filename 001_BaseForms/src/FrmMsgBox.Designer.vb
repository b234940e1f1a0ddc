Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMsgBox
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
    'Se puede modificar usando el Diseñador de Windows Form.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.KryptonPanel2 = New Krypton.Toolkit.KryptonPanel()
        Me.bt = New BaseForms.Botonera()
        Me.KryptonPanel3 = New Krypton.Toolkit.KryptonPanel()
        Me.Icono = New System.Windows.Forms.PictureBox()
        Me.lblMainTitle = New Krypton.Toolkit.KryptonLabel()
        Me.txtContenido = New Krypton.Toolkit.KryptonWrapLabel()
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.KryptonPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel2.SuspendLayout()
        CType(Me.KryptonPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel3.SuspendLayout()
        CType(Me.Icono, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(384, 164)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.KryptonPanel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.KryptonPanel3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtContenido, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(384, 164)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'KryptonPanel2
        '
        Me.KryptonPanel2.Controls.Add(Me.bt)
        Me.KryptonPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.KryptonPanel2.Location = New System.Drawing.Point(0, 120)
        Me.KryptonPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.KryptonPanel2.Name = "KryptonPanel2"
        Me.KryptonPanel2.PanelBackStyle = CType(71, Krypton.Toolkit.PaletteBackStyle)
        Me.KryptonPanel2.Size = New System.Drawing.Size(384, 44)
        Me.KryptonPanel2.TabIndex = 3
        '
        'bt
        '
        Me.bt.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.bt.AutoSize = True
        Me.bt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.bt.BackColor = System.Drawing.Color.Transparent
        Me.bt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bt.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.bt.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt.Location = New System.Drawing.Point(0, 2)
        Me.bt.Margin = New System.Windows.Forms.Padding(0)
        Me.bt.MinimumSize = New System.Drawing.Size(162, 34)
        Me.bt.Name = "bt"
        Me.bt.Padding = New System.Windows.Forms.Padding(1)
        Me.bt.Size = New System.Drawing.Size(384, 42)
        Me.bt.TabIndex = 3
        Me.bt.Tipo = BaseForms.TiposDeBotoneras.eAceptarCancelar
        Me.bt.WrapContents = False
        '
        'KryptonPanel3
        '
        Me.KryptonPanel3.Controls.Add(Me.Icono)
        Me.KryptonPanel3.Controls.Add(Me.lblMainTitle)
        Me.KryptonPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel3.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.KryptonPanel3.Name = "KryptonPanel3"
        Me.KryptonPanel3.Size = New System.Drawing.Size(384, 50)
        Me.KryptonPanel3.TabIndex = 4
        '
        'Icono
        '
        Me.Icono.Dock = System.Windows.Forms.DockStyle.Left
        Me.Icono.Image = My.Resources.Resources.help32
        Me.Icono.Location = New System.Drawing.Point(0, 0)
        Me.Icono.Name = "Icono"
        Me.Icono.Size = New System.Drawing.Size(50, 50)
        Me.Icono.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.Icono.TabIndex = 4
        Me.Icono.TabStop = False
        '
        'lblMainTitle
        '
        Me.lblMainTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lblMainTitle.LabelStyle = CType(9, Krypton.Toolkit.LabelStyle)
        Me.lblMainTitle.Location = New System.Drawing.Point(52, 12)
        Me.lblMainTitle.Name = "lblMainTitle"
        Me.lblMainTitle.Size = New System.Drawing.Size(133, 28)
        Me.lblMainTitle.StateCommon.LongText.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainTitle.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainTitle.TabIndex = 3
        Me.lblMainTitle.Values.Text = "Nuevo BaseCompras"
        '
        'txtContenido
        '
        Me.txtContenido.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContenido.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.txtContenido.Location = New System.Drawing.Point(10, 60)
        Me.txtContenido.Margin = New System.Windows.Forms.Padding(10, 10, 3, 10)
        Me.txtContenido.Name = "txtContenido"
        Me.txtContenido.Size = New System.Drawing.Size(114, 19)
        Me.txtContenido.StateCommon.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContenido.Text = "Contenido largo ..."
        '
        'timer
        '
        '
        'FrmMsgBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(384, 188)
        Me.Estado_Info = "Nuevo BaseCompras"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMsgBox"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Boton 1"
        Me.TextExtra = "Texto extra"
        Me.TopMost = True
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.KryptonPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel2.ResumeLayout(False)
        Me.KryptonPanel2.PerformLayout()
        CType(Me.KryptonPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel3.ResumeLayout(False)
        Me.KryptonPanel3.PerformLayout()
        CType(Me.Icono, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents KryptonPanel2 As Krypton.Toolkit.KryptonPanel
    Friend WithEvents bt As BaseForms.Botonera
    Friend WithEvents txtContenido As Krypton.Toolkit.KryptonWrapLabel
    Friend WithEvents KryptonPanel3 As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblMainTitle As Krypton.Toolkit.KryptonLabel
    Friend WithEvents Icono As System.Windows.Forms.PictureBox
    Friend WithEvents timer As System.Windows.Forms.Timer
End Class
End Namespace
