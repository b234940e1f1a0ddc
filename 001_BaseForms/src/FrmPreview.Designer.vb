Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPreview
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Botonera1 = New BaseForms.Botonera()
        Me.pv = New FastReport.Preview.PreviewControl()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Botonera1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pv, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'Botonera1
        '
        Me.Botonera1.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.Botonera1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Botonera1.AutoSize = True
        Me.Botonera1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Botonera1.BackColor = System.Drawing.Color.Transparent
        Me.Botonera1.Location = New System.Drawing.Point(761, 622)
        Me.Botonera1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Botonera1.MinimumSize = New System.Drawing.Size(162, 34)
        Me.Botonera1.Name = "Botonera1"
        Me.Botonera1.Padding = New System.Windows.Forms.Padding(1)
        Me.Botonera1.Size = New System.Drawing.Size(246, 42)
        Me.Botonera1.TabIndex = 3
        Me.Botonera1.Tipo = BaseForms.TiposDeBotoneras.eManual
        '
        'pv
        '
        Me.pv.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pv.Buttons = CType(28671, FastReport.PreviewButtons)
        Me.pv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pv.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pv.Location = New System.Drawing.Point(3, 3)
        Me.pv.Name = "pv"
        Me.pv.PageOffset = New System.Drawing.Point(10, 10)
        Me.pv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pv.SaveInitialDirectory = Nothing
        Me.pv.Size = New System.Drawing.Size(1002, 616)
        Me.pv.TabIndex = 2
        Me.pv.UIStyle = CType(4, FastReport.Utils.UIStyle)
        '
        'FrmPreview
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = BaseForms.EstadosPanel.eVisible
        Me.Name = "FrmPreview"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Vista Previa"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents pv As FastReport.Preview.PreviewControl
    Friend WithEvents Botonera1 As Botonera
End Class
End Namespace
