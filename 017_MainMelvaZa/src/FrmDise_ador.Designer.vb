<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDiseñador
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDiseñador))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BT = New BaseForms.Botonera()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.FPEntradas = New BaseForms.FilterPanel()
        Me.Crud1 = New BaseForms.CRUD(Me.components)
        Me.DC1 = New FastReport.Design.StandardDesigner.DesignerControl()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DC1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 437.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.BT, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FPEntradas, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'BT
        '
        Me.BT.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BT.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BT.AutoSize = True
        Me.BT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BT.BackColor = System.Drawing.Color.Transparent
        Me.BT.Location = New System.Drawing.Point(639, 623)
        Me.BT.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BT.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BT.Name = "BT"
        Me.BT.Padding = New System.Windows.Forms.Padding(1)
        Me.BT.Size = New System.Drawing.Size(368, 42)
        Me.BT.TabIndex = 2
        Me.BT.Tipo = BaseForms.TiposDeBotoneras.ABM_Aceptar
        '
        'SplitContainer1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.SplitContainer1, 2)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1Collapsed = True
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DC1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1002, 528)
        Me.SplitContainer1.SplitterDistance = 83
        Me.SplitContainer1.TabIndex = 0
        '
        'FPEntradas
        '
        Me.FPEntradas.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FPEntradas, 2)
        Me.FPEntradas.ConAsistente = False
        Me.FPEntradas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FPEntradas.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FPEntradas.Location = New System.Drawing.Point(3, 537)
        Me.FPEntradas.Name = "FPEntradas"
        Me.FPEntradas.SinBoton = False
        Me.FPEntradas.Size = New System.Drawing.Size(1002, 83)
        Me.FPEntradas.SolapaActiva = ""
        Me.FPEntradas.TabIndex = 3
        Me.FPEntradas.Titulo = ""
        '
        'Crud1
        '
        Me.Crud1.BotoneraABM = Nothing
        Me.Crud1.BotoneraAceptar = Me.BT
        Me.Crud1.DPABM = Nothing
        Me.Crud1.Estado = Comunes.FuncionesComunes.EstadoABM.Ninguno
        Me.Crud1.FPABM = Nothing
        Me.Crud1.FTABM = Nothing
        Me.Crud1.GrillaABM = Nothing
        Me.Crud1.PH = Nothing
        '
        'DC1
        '
        Me.DC1.AskSave = True
        Me.DC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DC1.LayoutState = resources.GetString("DC1.LayoutState")
        Me.DC1.Location = New System.Drawing.Point(0, 0)
        Me.DC1.Name = "DC1"
        Me.DC1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DC1.Size = New System.Drawing.Size(1002, 528)
        Me.DC1.TabIndex = 0
        Me.DC1.UIStyle = FastReport.Utils.UIStyle.VisualStudio2012Light
        Me.DC1.Zoom = 1.0!
        '
        'FrmDiseñador
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Invalid"
        Me.MinimumSize = New System.Drawing.Size(794, 396)
        Me.Name = "FrmDiseñador"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Trebuchet MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Trebuchet MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Diseñador de Reportes"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DC1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents BT As BaseForms.Botonera
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents Crud1 As BaseForms.CRUD
    Friend WithEvents FPEntradas As BaseForms.FilterPanel
    Friend WithEvents DC1 As FastReport.Design.StandardDesigner.DesignerControl
End Class
