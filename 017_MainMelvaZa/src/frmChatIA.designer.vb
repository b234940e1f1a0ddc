Imports av = Resources.AvisosSistema

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChatIA
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
            httpClient?.Dispose()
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
        Me.pnlConfig = New System.Windows.Forms.Panel()
        Me.lblUrlApi = New System.Windows.Forms.Label()
        Me.txtUrlApi = New System.Windows.Forms.TextBox()
        Me.btnConectar = New System.Windows.Forms.Button()
        Me.lblHistorial = New System.Windows.Forms.Label()
        Me.lstHistorial = New System.Windows.Forms.RichTextBox()
        Me.pnlMensaje = New System.Windows.Forms.Panel()
        Me.txtMensaje = New System.Windows.Forms.TextBox()
        Me.pnlBotones = New System.Windows.Forms.Panel()
        Me.btnEnviar = New System.Windows.Forms.Button()
        Me.btnLimpiar = New System.Windows.Forms.Button()
        Me.pnlEstado = New System.Windows.Forms.Panel()
        Me.lblEstado = New System.Windows.Forms.Label()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlConfig.SuspendLayout()
        Me.pnlMensaje.SuspendLayout()
        Me.pnlBotones.SuspendLayout()
        Me.pnlEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lstHistorial)
        Me.Panel1.Controls.Add(Me.pnlEstado)
        Me.Panel1.Controls.Add(Me.pnlBotones)
        Me.Panel1.Controls.Add(Me.pnlMensaje)
        Me.Panel1.Controls.Add(Me.lblHistorial)
        Me.Panel1.Controls.Add(Me.pnlConfig)
        '
        'pnlConfig
        '
        Me.pnlConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.pnlConfig.Controls.Add(Me.btnConectar)
        Me.pnlConfig.Controls.Add(Me.txtUrlApi)
        Me.pnlConfig.Controls.Add(Me.lblUrlApi)
        Me.pnlConfig.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfig.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfig.Name = "pnlConfig"
        Me.pnlConfig.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlConfig.Size = New System.Drawing.Size(784, 60)
        Me.pnlConfig.TabIndex = 0
        '
        'lblUrlApi
        '
        Me.lblUrlApi.AutoSize = True
        Me.lblUrlApi.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUrlApi.Location = New System.Drawing.Point(10, 10)
        Me.lblUrlApi.Name = "lblUrlApi"
        Me.lblUrlApi.Size = New System.Drawing.Size(53, 15)
        Me.lblUrlApi.TabIndex = 0
        Me.lblUrlApi.Text = "URL API:"
        '
        'txtUrlApi
        '
        Me.txtUrlApi.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUrlApi.Location = New System.Drawing.Point(80, 8)
        Me.txtUrlApi.Name = "txtUrlApi"
        Me.txtUrlApi.Size = New System.Drawing.Size(400, 23)
        Me.txtUrlApi.TabIndex = 1
        '
        'btnConectar
        '
        Me.btnConectar.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(69, Byte), Integer))
        Me.btnConectar.FlatAppearance.BorderSize = 0
        Me.btnConectar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConectar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConectar.ForeColor = System.Drawing.Color.White
        Me.btnConectar.Location = New System.Drawing.Point(490, 6)
        Me.btnConectar.Name = "btnConectar"
        Me.btnConectar.Size = New System.Drawing.Size(80, 26)
        Me.btnConectar.TabIndex = 2
        Me.btnConectar.Text = "Conectar"
        Me.btnConectar.UseVisualStyleBackColor = False
        '
        'lblHistorial
        '
        Me.lblHistorial.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHistorial.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHistorial.Location = New System.Drawing.Point(0, 60)
        Me.lblHistorial.Name = "lblHistorial"
        Me.lblHistorial.Size = New System.Drawing.Size(784, 25)
        Me.lblHistorial.TabIndex = 1
        Me.lblHistorial.Text = "Historial de Conversación:"
        '
        'lstHistorial
        '
        Me.lstHistorial.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lstHistorial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstHistorial.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstHistorial.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstHistorial.Location = New System.Drawing.Point(0, 85)
        Me.lstHistorial.Name = "lstHistorial"
        Me.lstHistorial.ReadOnly = True
        Me.lstHistorial.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.lstHistorial.Size = New System.Drawing.Size(784, 380)
        Me.lstHistorial.TabIndex = 2
        Me.lstHistorial.WordWrap = True
        '
        'pnlMensaje
        '
        Me.pnlMensaje.Controls.Add(Me.txtMensaje)
        Me.pnlMensaje.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMensaje.Location = New System.Drawing.Point(0, 465)
        Me.pnlMensaje.Name = "pnlMensaje"
        Me.pnlMensaje.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.pnlMensaje.Size = New System.Drawing.Size(784, 50)
        Me.pnlMensaje.TabIndex = 3
        '
        'txtMensaje
        '
        Me.txtMensaje.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMensaje.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMensaje.Location = New System.Drawing.Point(0, 5)
        Me.txtMensaje.MaxLength = 1000
        Me.txtMensaje.Multiline = True
        Me.txtMensaje.Name = "txtMensaje"
        Me.txtMensaje.Size = New System.Drawing.Size(784, 45)
        Me.txtMensaje.TabIndex = 0
        '
        'pnlBotones
        '
        Me.pnlBotones.Controls.Add(Me.btnLimpiar)
        Me.pnlBotones.Controls.Add(Me.btnEnviar)
        Me.pnlBotones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBotones.Location = New System.Drawing.Point(0, 515)
        Me.pnlBotones.Name = "pnlBotones"
        Me.pnlBotones.Size = New System.Drawing.Size(784, 40)
        Me.pnlBotones.TabIndex = 4
        '
        'btnEnviar
        '
        Me.btnEnviar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnEnviar.Enabled = False
        Me.btnEnviar.FlatAppearance.BorderSize = 0
        Me.btnEnviar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnviar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnviar.ForeColor = System.Drawing.Color.White
        Me.btnEnviar.Location = New System.Drawing.Point(10, 5)
        Me.btnEnviar.Name = "btnEnviar"
        Me.btnEnviar.Size = New System.Drawing.Size(80, 30)
        Me.btnEnviar.TabIndex = 0
        Me.btnEnviar.Text = "Enviar"
        Me.btnEnviar.UseVisualStyleBackColor = False
        '
        'btnLimpiar
        '
        Me.btnLimpiar.BackColor = System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.btnLimpiar.FlatAppearance.BorderSize = 0
        Me.btnLimpiar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLimpiar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLimpiar.ForeColor = System.Drawing.Color.White
        Me.btnLimpiar.Location = New System.Drawing.Point(100, 5)
        Me.btnLimpiar.Name = "btnLimpiar"
        Me.btnLimpiar.Size = New System.Drawing.Size(80, 30)
        Me.btnLimpiar.TabIndex = 1
        Me.btnLimpiar.Text = "Limpiar"
        Me.btnLimpiar.UseVisualStyleBackColor = False
        '
        'pnlEstado
        '
        Me.pnlEstado.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.pnlEstado.Controls.Add(Me.lblEstado)
        Me.pnlEstado.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlEstado.Location = New System.Drawing.Point(0, 555)
        Me.pnlEstado.Name = "pnlEstado"
        Me.pnlEstado.Size = New System.Drawing.Size(784, 25)
        Me.pnlEstado.TabIndex = 5
        '
        'lblEstado
        '
        Me.lblEstado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEstado.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstado.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblEstado.Location = New System.Drawing.Point(0, 0)
        Me.lblEstado.Name = "lblEstado"
        Me.lblEstado.Size = New System.Drawing.Size(784, 25)
        Me.lblEstado.TabIndex = 0
        Me.lblEstado.Text = "Listo"
        Me.lblEstado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmChatIA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 580)
        Me.MinimumSize = New System.Drawing.Size(600, 450)
        Me.Name = "frmChatIA"
        Me.Text = "Chat con Sabio IA"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnlConfig.ResumeLayout(False)
        Me.pnlConfig.PerformLayout()
        Me.pnlMensaje.ResumeLayout(False)
        Me.pnlMensaje.PerformLayout()
        Me.pnlBotones.ResumeLayout(False)
        Me.pnlEstado.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlConfig As Panel
    Friend WithEvents lblUrlApi As Label
    Friend WithEvents txtUrlApi As TextBox
    Friend WithEvents btnConectar As Button
    Friend WithEvents lblHistorial As Label
    Friend WithEvents lstHistorial As RichTextBox
    Friend WithEvents pnlMensaje As Panel
    Friend WithEvents txtMensaje As TextBox
    Friend WithEvents pnlBotones As Panel
    Friend WithEvents btnEnviar As Button
    Friend WithEvents btnLimpiar As Button
    Friend WithEvents pnlEstado As Panel
    Friend WithEvents lblEstado As Label
End Class
