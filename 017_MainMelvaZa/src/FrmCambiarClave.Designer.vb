<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCambiarClave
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
        Me.DPUsuario = New BaseForms.DataPanel()
        Me.BT = New BaseForms.Botonera()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(424, 224)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DPUsuario, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BT, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(424, 224)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DPUsuario
        '
        Me.DPUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPUsuario.Caption = "Panel de datos"
        Me.DPUsuario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPUsuario.Estado = BaseForms.EstadosPanel.Lectura
        Me.DPUsuario.GrillaEnlazada = Nothing
        Me.DPUsuario.Location = New System.Drawing.Point(3, 3)
        Me.DPUsuario.Name = "DPUsuario"
        Me.DPUsuario.Paleta = Nothing
        Me.DPUsuario.Size = New System.Drawing.Size(418, 174)
        Me.DPUsuario.TabIndex = 0
        '
        'BT
        '
        Me.BT.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BT.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BT.AutoSize = True
        Me.BT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BT.BackColor = System.Drawing.Color.Transparent
        Me.BT.Location = New System.Drawing.Point(89, 181)
        Me.BT.Margin = New System.Windows.Forms.Padding(1)
        Me.BT.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BT.Name = "BT"
        Me.BT.Padding = New System.Windows.Forms.Padding(1)
        Me.BT.Size = New System.Drawing.Size(246, 42)
        Me.BT.TabIndex = 1
        Me.BT.Tipo = BaseForms.TiposDeBotoneras.Entidad
        '
        'FrmCambiarClave
        '
        Me.ClientSize = New System.Drawing.Size(424, 248)
        Me.Estado_Info = BaseForms.FrmBase.enumEstado_Info.Disponible
        Me.Name = "FrmCambiarClave"
        Me.Text = "Cambiar Clave de Acceso"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DPUsuario As BaseForms.DataPanel
    Friend WithEvents BT As BaseForms.Botonera
End Class
