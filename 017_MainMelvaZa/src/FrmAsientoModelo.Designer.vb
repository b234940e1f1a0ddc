<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAsientoModelo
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
        Me.BTGeneral = New BaseForms.Botonera()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.DG = New BaseForms.Grilla()
        Me.FTB = New BaseForms.FilterTextBox()
        Me.Dialog = New BaseForms.Dialogos(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(821, 487)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FTB, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(821, 487)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(658, 444)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(162, 42)
        Me.BTGeneral.TabIndex = 0
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.ComprasV
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.BTOpciones.Location = New System.Drawing.Point(1, 444)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 1
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.ParaGrillaSinItems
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
        Me.DG.Location = New System.Drawing.Point(3, 49)
        Me.DG.ModoPresentacion = False
        Me.DG.Name = "DG"
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.Pie = ""
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Size = New System.Drawing.Size(815, 391)
        Me.DG.TabIndex = 2
        Me.DG.Tipo = BaseForms.TiposDeGrillas.Tipo1
        Me.DG.Titulo = ""
        '
        'FTB
        '
        Me.FTB.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.FTB, 2)
        Me.FTB.ConAsistente = True
        Me.FTB.ConFiltros = True
        Me.FTB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FTB.Grilla = Nothing
        Me.FTB.Location = New System.Drawing.Point(3, 3)
        Me.FTB.MinimumSize = New System.Drawing.Size(2, 38)
        Me.FTB.Name = "FTB"
        Me.FTB.Size = New System.Drawing.Size(815, 40)
        Me.FTB.TabIndex = 3
        Me.FTB.Texto = ""
        '
        'Dialog
        '
        Me.Dialog.Altura = 500
        Me.Dialog.Ancho = 500
        Me.Dialog.BTOpciones = Nothing
        Me.Dialog.ConBotonera = False
        Me.Dialog.DG = Nothing
        Me.Dialog.DP = Nothing
        Me.Dialog.Dt = Nothing
        Me.Dialog.Estado = BaseForms.EstadosPanel.Bloqueado
        Me.Dialog.FastReport = Nothing
        Me.Dialog.FP = Nothing
        Me.Dialog.FPSinBoton = False
        Me.Dialog.Frm = Nothing
        Me.Dialog.Tex = Nothing
        Me.Dialog.Tipo = BaseForms.TiposDeDialogos.Otros
        Me.Dialog.TipoGrilla = BaseForms.TiposDeGrillas.Tipo2
        '
        'FrmAsientoModelo
        '
        Me.ClientSize = New System.Drawing.Size(821, 511)
        Me.Estado_Info = "-"
        Me.Name = "FrmAsientoModelo"
        Me.Text = "Asientos Modelo"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents FTB As BaseForms.FilterTextBox
    Friend WithEvents Dialog As BaseForms.Dialogos
End Class
