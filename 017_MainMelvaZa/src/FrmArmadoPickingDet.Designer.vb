<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmArmadoPickingDet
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
        Me.DG = New BaseForms.Grilla()
        Me.BTAbm = New BaseForms.Botonera()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.DP = New BaseForms.DataPanel()
        Me.FastReport = New BaseForms.FastReportes(Me.components)
        CType(Me.Panel1, ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 396.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BTAbm, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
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
        Me.FP.Size = New System.Drawing.Size(1002, 131)
        Me.FP.TabIndex = 0
        Me.FP.Titulo = ""
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.DG, 2)
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(3, 140)
        Me.DG.ModoPresentacion = False
        Me.DG.Name = "DG"
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.Pie = ""
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Size = New System.Drawing.Size(1002, 368)
        Me.DG.TabIndex = 4
        Me.DG.Tipo = BaseForms.TiposDeGrillas.Basica
        Me.DG.Titulo = Nothing
        '
        'BTAbm
        '
        Me.BTAbm.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTAbm.AutoSize = True
        Me.BTAbm.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTAbm.BackColor = System.Drawing.Color.Transparent
        Me.BTAbm.Location = New System.Drawing.Point(1, 622)
        Me.BTAbm.Margin = New System.Windows.Forms.Padding(1)
        Me.BTAbm.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTAbm.Name = "BTAbm"
        Me.BTAbm.Padding = New System.Windows.Forms.Padding(1)
        Me.BTAbm.Size = New System.Drawing.Size(246, 42)
        Me.BTAbm.TabIndex = 3
        Me.BTAbm.Tipo = BaseForms.TiposDeBotoneras.ABMConsulta
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTGeneral.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Location = New System.Drawing.Point(761, 622)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 42)
        Me.BTGeneral.TabIndex = 5
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.ABMConsulta
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = Nothing
        Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 2)
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.Consulta
        Me.DP.GrillaEnlazada = Nothing
        Me.DP.Location = New System.Drawing.Point(3, 514)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(1002, 104)
        Me.DP.TabIndex = 6
        '
        'FastReport
        '
        Me.FastReport.Tipo = BaseForms.TiposDeReportes.Ninguno
        '
        'FrmArmadoPickingDet
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Realizado"
        Me.Name = "FrmArmadoPickingDet"
        Me.Text = "Armado de Picking"
        CType(Me.Panel1, ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents BTAbm As BaseForms.Botonera
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents FastReport As BaseForms.FastReportes
End Class
