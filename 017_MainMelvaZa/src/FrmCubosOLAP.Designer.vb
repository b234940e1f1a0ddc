<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCubosOLAP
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
    Me.FP = New BaseForms.FilterPanel()
    Me.btOpciones = New BaseForms.Botonera()
    Me.kPanel = New Krypton.Toolkit.KryptonPanel()
    Me.BTSalir = New BaseForms.Botonera()
    Me.Dialog = New BaseForms.Dialogos(Me.components)
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    Me.TableLayoutPanel1.SuspendLayout()
    CType(Me.kPanel, System.ComponentModel.ISupportInitialize).BeginInit()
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
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.btOpciones, 0, 2)
    Me.TableLayoutPanel1.Controls.Add(Me.kPanel, 0, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.BTSalir, 1, 2)
    Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 3
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 97.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'FP
    '
    Me.FP.Bloqueado = False
    Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
    Me.FP.ConAsistente = False
    Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
    Me.FP.Location = New System.Drawing.Point(3, 3)
    Me.FP.Name = "FP"
    Me.FP.SinBoton = False
    Me.FP.Size = New System.Drawing.Size(1002, 91)
    Me.FP.SolapaActiva = ""
    Me.FP.TabIndex = 2
    Me.FP.Titulo = ""
    '
    'btOpciones
    '
    Me.btOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
    Me.btOpciones.AutoSize = True
    Me.btOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.btOpciones.BackColor = System.Drawing.Color.Transparent
    Me.btOpciones.Location = New System.Drawing.Point(1, 622)
    Me.btOpciones.Margin = New System.Windows.Forms.Padding(1)
    Me.btOpciones.MinimumSize = New System.Drawing.Size(162, 34)
    Me.btOpciones.Name = "btOpciones"
    Me.btOpciones.Padding = New System.Windows.Forms.Padding(1)
    Me.btOpciones.Size = New System.Drawing.Size(246, 42)
    Me.btOpciones.TabIndex = 3
    Me.btOpciones.Tipo = BaseForms.TiposDeBotoneras.BT_ImpExpRe
    '
    'kPanel
    '
    Me.TableLayoutPanel1.SetColumnSpan(Me.kPanel, 2)
    Me.kPanel.Dock = System.Windows.Forms.DockStyle.Fill
    Me.kPanel.Location = New System.Drawing.Point(3, 100)
    Me.kPanel.Name = "kPanel"
    Me.kPanel.Size = New System.Drawing.Size(1002, 518)
    Me.kPanel.TabIndex = 5
    '
    'BTSalir
    '
    Me.BTSalir.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
    Me.BTSalir.Anchor = System.Windows.Forms.AnchorStyles.Right
    Me.BTSalir.AutoSize = True
    Me.BTSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.BTSalir.BackColor = System.Drawing.Color.Transparent
    Me.BTSalir.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
    Me.BTSalir.Location = New System.Drawing.Point(761, 622)
    Me.BTSalir.Margin = New System.Windows.Forms.Padding(1)
    Me.BTSalir.MinimumSize = New System.Drawing.Size(162, 34)
    Me.BTSalir.Name = "BTSalir"
    Me.BTSalir.Padding = New System.Windows.Forms.Padding(1)
    Me.BTSalir.Size = New System.Drawing.Size(246, 42)
    Me.BTSalir.TabIndex = 4
    Me.BTSalir.Tipo = BaseForms.TiposDeBotoneras.BT_Salir
    '
    'Dialog
    '
    Me.Dialog.Altura = 500
    Me.Dialog.Ancho = 500
    Me.Dialog.BTOpciones = Nothing
    Me.Dialog.DG = Nothing
    Me.Dialog.DP = Nothing
    Me.Dialog.Dt = Nothing
    Me.Dialog.Estado = BaseForms.EstadosPanel.Maximizado
    Me.Dialog.FastReport = Nothing
    Me.Dialog.FP = Nothing
    Me.Dialog.Frm = Nothing
    Me.Dialog.Tex = Nothing
    Me.Dialog.Tipo = BaseForms.TiposDeDialogos.General
    Me.Dialog.TipoGrilla = BaseForms.TiposDeGrillas.Elegir
    '
    'FrmCubosOLAP
    '
    Me.ClientSize = New System.Drawing.Size(1008, 689)
    Me.Estado_Info = "LOVQUAPBIGFJOLN"
    Me.Name = "FrmCubosOLAP"
    Me.Text = "Cubos OLAP"
    CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel1.ResumeLayout(False)
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel1.PerformLayout()
    CType(Me.kPanel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents FP As BaseForms.FilterPanel
  Friend WithEvents btOpciones As BaseForms.Botonera
  Friend WithEvents BTSalir As BaseForms.Botonera
  Friend WithEvents kPanel As Krypton.Toolkit.KryptonPanel
  Friend WithEvents Dialog As BaseForms.Dialogos
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
