<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAjuste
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
        Me.components = New System.ComponentModel.Container()
        Me.TLP = New System.Windows.Forms.TableLayoutPanel()
        Me.FP = New BaseForms.FilterPanel()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.DGIndices = New BaseForms.Grilla()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TLP.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TLP)
        Me.Panel1.Size = New System.Drawing.Size(800, 426)
        Me.Panel1.TabIndex = 0
        '
        'TLP
        '
        Me.TLP.BackColor = System.Drawing.Color.Transparent
        Me.TLP.ColumnCount = 2
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP.Controls.Add(Me.FP, 0, 0)
        Me.TLP.Controls.Add(Me.BTOpciones, 0, 1)
        Me.TLP.Controls.Add(Me.BTGeneral, 1, 1)
        Me.TLP.Controls.Add(Me.DGIndices, 1, 0)
        Me.TLP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP.Location = New System.Drawing.Point(0, 0)
        Me.TLP.Name = "TLP"
        Me.TLP.RowCount = 2
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 89.67136!))
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.32864!))
        Me.TLP.Size = New System.Drawing.Size(800, 426)
        Me.TLP.TabIndex = 0
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = True
        Me.FP.Size = New System.Drawing.Size(394, 375)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 0
        Me.FP.Titulo = ""
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.BTOpciones.Location = New System.Drawing.Point(1, 382)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 1
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.OPCIONES3
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(553, 382)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 42)
        Me.BTGeneral.TabIndex = 2
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.OPCIONES3
        '
        'DGIndices
        '
        Me.DGIndices.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGIndices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGIndices.EnterComoTABConsulta = True
        Me.DGIndices.EnterComoTABEdicion = True
        Me.DGIndices.Even = System.Drawing.Color.Empty
        Me.DGIndices.FijarTitulo = False
        Me.DGIndices.HuboCambios = False
        Me.DGIndices.Location = New System.Drawing.Point(403, 3)
        Me.DGIndices.ModoPresentacion = False
        Me.DGIndices.MuestraCabeceraDeFila = True
        Me.DGIndices.Name = "DGIndices"
        Me.DGIndices.OcultarColumnas = False
        Me.DGIndices.Odd = System.Drawing.Color.Empty
        Me.DGIndices.Pie = ""
        Me.DGIndices.PuedeAgregar = True
        Me.DGIndices.PuedeEliminar = True
        Me.DGIndices.Size = New System.Drawing.Size(394, 375)
        Me.DGIndices.TabIndex = 3
        Me.DGIndices.Tipo = BaseForms.TiposDeGrillas.MultiCol
        Me.DGIndices.Titulo = ""
        '
        'FrmAjuste
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Estado_Info = "CU04"
        Me.Name = "FrmAjuste"
        Me.Text = "Asientos de Ajuste"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TLP.ResumeLayout(False)
        Me.TLP.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TLP As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DGIndices As BaseForms.Grilla
End Class
