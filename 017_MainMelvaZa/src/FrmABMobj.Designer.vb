<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmABMobj
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.DG = New BaseForms.Grilla
        Me.FT = New BaseForms.FilterTextBox
        Me.DP = New BaseForms.DataPanel
        Me.BTGeneral = New BaseForms.Botonera
        Me.BTOpciones = New BaseForms.Botonera
        Me.Crud1 = New BaseForms.CRUD(Me.components)
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(888, 613)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.49287!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.67232!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.87006!))
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FT, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(888, 613)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(4, 52)
        Me.DG.Margin = New System.Windows.Forms.Padding(4)
        Me.DG.ModoPresentacion = False
        Me.DG.Name = "DG"
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.Pie = ""
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Size = New System.Drawing.Size(413, 467)
        Me.DG.TabIndex = 2
        Me.DG.Tag = ""
        Me.DG.Tipo = BaseForms.TiposDeGrillas.DatosTipoTabla
        Me.DG.Titulo = ""
        '
        'FT
        '
        Me.FT.BackColor = System.Drawing.Color.Transparent
        Me.FT.ConAsistente = True
        Me.FT.ConFiltros = True
        Me.FT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FT.Grilla = Me.DG
        Me.FT.Location = New System.Drawing.Point(4, 4)
        Me.FT.Margin = New System.Windows.Forms.Padding(4)
        Me.FT.MinimumSize = New System.Drawing.Size(2, 38)
        Me.FT.Name = "FT"
        Me.FT.Size = New System.Drawing.Size(413, 40)
        Me.FT.TabIndex = 4
        Me.FT.Tag = ""
        Me.FT.Texto = ""
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = "Datos"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 2)
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.ConsultaDatos
        Me.DP.GrillaEnlazada = Me.DG
        Me.DP.Location = New System.Drawing.Point(425, 4)
        Me.DP.Margin = New System.Windows.Forms.Padding(4)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.TableLayoutPanel1.SetRowSpan(Me.DP, 2)
        Me.DP.Size = New System.Drawing.Size(459, 515)
        Me.DP.TabIndex = 3
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTGeneral.Location = New System.Drawing.Point(638, 527)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(4)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 82)
        Me.BTGeneral.TabIndex = 1
        Me.BTGeneral.Tag = ""
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Edicion
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.BTOpciones, 2)
        Me.BTOpciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTOpciones.Location = New System.Drawing.Point(4, 527)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(4)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(534, 82)
        Me.BTOpciones.TabIndex = 0
        Me.BTOpciones.Tag = ""
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Navegacion
        '
        'Crud1
        '
        Me.Crud1.BotoneraABM = Me.BTOpciones
        Me.Crud1.BotoneraAceptar = Me.BTGeneral
        Me.Crud1.DPABM = Me.DP
        Me.Crud1.Estado = Nothing
        Me.Crud1.FPABM = Nothing
        Me.Crud1.FTABM = Me.FT
        Me.Crud1.GrillaABM = Me.DG
        Me.Crud1.PH = Nothing
        '
        'FastReportes1
        '
        Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.ReportList
        '
        'FrmABMobj
        '
        Me.ClientSize = New System.Drawing.Size(888, 637)
        Me.Estado_Info = "2"
        Me.MinimumSize = New System.Drawing.Size(700, 450)
        Me.Name = "FrmABMobj"
        Me.Text = "ABM de Obj"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents FT As BaseForms.FilterTextBox
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents Crud1 As BaseForms.CRUD
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
End Class
