<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfiguracionMail
    Inherits BaseForms.FrmBase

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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.DP = New BaseForms.DataPanel()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.DPConfig = New BaseForms.DataPanel()
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        Me.DPInfo = New BaseForms.DataPanel()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Panel1.Size = New System.Drawing.Size(960, 622)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DPConfig, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DPInfo, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 3, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(960, 622)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(536, 577)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(216, 42)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(423, 44)
        Me.BTGeneral.TabIndex = 8
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Consulta
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = "Correo de Salida"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 3)
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.Navegando
        Me.DP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP.GrillaEnlazada = Nothing
        Me.DP.Location = New System.Drawing.Point(3, 3)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(954, 80)
        Me.DP.TabIndex = 6
        Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.BTOpciones, 2)
        Me.BTOpciones.Location = New System.Drawing.Point(1, 577)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(216, 42)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 5
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.MenuVertical
        '
        'DPConfig
        '
        Me.DPConfig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPConfig.Caption = "Configuración del envío de correo electrónico"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DPConfig, 3)
        Me.DPConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPConfig.Estado = BaseForms.EstadosPanel.Navegando
        Me.DPConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPConfig.GrillaEnlazada = Nothing
        Me.DPConfig.Location = New System.Drawing.Point(3, 89)
        Me.DPConfig.Name = "DPConfig"
        Me.DPConfig.Paleta = Nothing
        Me.DPConfig.Size = New System.Drawing.Size(954, 311)
        Me.DPConfig.TabIndex = 7
        Me.DPConfig.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'OFD1
        '
        Me.OFD1.FileName = "OpenFileDialog1"
        '
        'DPInfo
        '
        Me.DPInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPInfo.Caption = "Autenticacion del sistema"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DPInfo, 3)
        Me.DPInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPInfo.Estado = BaseForms.EstadosPanel.Navegando
        Me.DPInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPInfo.GrillaEnlazada = Nothing
        Me.DPInfo.Location = New System.Drawing.Point(3, 406)
        Me.DPInfo.Name = "DPInfo"
        Me.DPInfo.Paleta = Nothing
        Me.DPInfo.Size = New System.Drawing.Size(954, 167)
        Me.DPInfo.TabIndex = 9
        Me.DPInfo.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'FrmConfiguracionMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(960, 646)
        Me.Estado_Info = Comunes.Constantes.Estados_Informacion._0_msg_Info
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Name = "FrmConfiguracionMail"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Basico"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents OFD1 As Windows.Forms.OpenFileDialog
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents DPConfig As BaseForms.DataPanel
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DPInfo As BaseForms.DataPanel
End Class
