<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.bt = New BaseForms.Botonera()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.NumericTextBox1 = New BaseForms.NumericTextBox()
        Me.DP = New BaseForms.DataPanel()
        Me.pbRtf = New System.Windows.Forms.ProgressBar()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(10)
        Me.Panel1.Size = New System.Drawing.Size(997, 640)
        Me.Panel1.TabIndex = 0
        '
        'bt
        '
        Me.bt.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.bt.AutoSize = True
        Me.bt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.bt.BackColor = System.Drawing.Color.Transparent
        Me.bt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bt.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.bt.Location = New System.Drawing.Point(1, 551)
        Me.bt.Margin = New System.Windows.Forms.Padding(1)
        Me.bt.MinimumSize = New System.Drawing.Size(162, 42)
        Me.bt.Name = "bt"
        Me.bt.Padding = New System.Windows.Forms.Padding(1)
        Me.bt.Size = New System.Drawing.Size(995, 88)
        Me.bt.TabIndex = 5
        Me.bt.Tipo = BaseForms.TiposDeBotoneras.LeftToRight
        Me.bt.WrapContents = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pbRtf, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.bt, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(997, 640)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'NumericTextBox1
        '
        Me.NumericTextBox1.BackColor = System.Drawing.Color.Transparent
        Me.NumericTextBox1.Color = System.Drawing.Color.Empty
        Me.NumericTextBox1.Decimales = 2
        Me.NumericTextBox1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.NumericTextBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.NumericTextBox1.Maximo = 32767
        Me.NumericTextBox1.MaximumSize = New System.Drawing.Size(120, 0)
        Me.NumericTextBox1.MinimumSize = New System.Drawing.Size(80, 22)
        Me.NumericTextBox1.Name = "NumericTextBox1"
        Me.NumericTextBox1.Presentacion = BaseForms.TiposDePresentacion.Numeros
        Me.NumericTextBox1.Size = New System.Drawing.Size(120, 22)
        Me.NumericTextBox1.SoloLectura = False
        Me.NumericTextBox1.TabIndex = 8
        Me.NumericTextBox1.Valor = 0.0R
        Me.NumericTextBox1.Visible = False
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = "Herramientas"
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.Pintado_FILTROS
        Me.DP.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP.GrillaEnlazada = Nothing
        Me.DP.Location = New System.Drawing.Point(3, 3)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(991, 522)
        Me.DP.TabIndex = 9
        Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'pbRtf
        '
        Me.pbRtf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbRtf.Location = New System.Drawing.Point(3, 531)
        Me.pbRtf.Name = "pbRtf"
        Me.pbRtf.Size = New System.Drawing.Size(991, 16)
        Me.pbRtf.TabIndex = 10
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(997, 664)
        Me.Estado_Info = "CargandoFacturas_Aplicar"
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "Form1"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Herramientas"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents bt As BaseForms.Botonera
    Friend WithEvents NumericTextBox1 As BaseForms.NumericTextBox
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents pbRtf As System.Windows.Forms.ProgressBar
End Class
