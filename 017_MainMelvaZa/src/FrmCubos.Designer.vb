<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmCubos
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCubos))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FP = New BaseForms.FilterPanel()
        Me.btOpciones = New BaseForms.Botonera()
        Me.BTSalir = New BaseForms.Botonera()
        Me.ktool = New Krypton.Toolkit.KryptonToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BlueTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.SilverTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolAgregar = New System.Windows.Forms.ToolStripButton()
        Me.PG = New Telerik.WinControls.UI.RadPivotGrid()
        Me.Dialog = New BaseForms.Dialogos(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.splitPanel = New Telerik.WinControls.UI.RadSplitContainer()
        Me.SplitPanel1 = New Telerik.WinControls.UI.SplitPanel()
        Me.SplitPanel2 = New Telerik.WinControls.UI.SplitPanel()
        Me.PList = New Telerik.WinControls.UI.RadPivotFieldList()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ktool.SuspendLayout()
        CType(Me.PG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitPanel.SuspendLayout()
        CType(Me.SplitPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitPanel1.SuspendLayout()
        CType(Me.SplitPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitPanel2.SuspendLayout()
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
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.40476!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.59524!))
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btOpciones, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BTSalir, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ktool, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.splitPanel, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 97.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.FP.ConAsistente = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1002, 91)
        Me.FP.SolapaActiva = Nothing
        Me.FP.TabIndex = 2
        Me.FP.Titulo = Nothing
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
        Me.btOpciones.Tipo = BaseForms.TiposDeBotoneras.NORMAL_30N25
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
        Me.BTSalir.Tipo = BaseForms.TiposDeBotoneras.NORMAL_01
        '
        'ktool
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ktool, 2)
        Me.ktool.Font = New System.Drawing.Font("Microsoft YaHei", 9.0!)
        Me.ktool.Location = New System.Drawing.Point(0, 97)
        Me.ktool.Name = "ktool"
        Me.ktool.Size = New System.Drawing.Size(1008, 25)
        Me.ktool.TabIndex = 5
        Me.ktool.Text = "KryptonToolStrip1"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BlueTool, Me.SilverTool})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(48, 22)
        Me.ToolStripDropDownButton1.Text = "Temas"
        '
        'BlueTool
        '
        Me.BlueTool.Name = "BlueTool"
        Me.BlueTool.Size = New System.Drawing.Size(102, 22)
        Me.BlueTool.Text = "Red"
        '
        'SilverTool
        '
        Me.SilverTool.Name = "SilverTool"
        Me.SilverTool.Size = New System.Drawing.Size(102, 22)
        Me.SilverTool.Text = "Blue"
        '
        'toolAgregar
        '
        Me.toolAgregar.Image = My.Resources.Resources.cube16
        Me.toolAgregar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolAgregar.Name = "toolAgregar"
        Me.toolAgregar.Size = New System.Drawing.Size(98, 22)
        Me.toolAgregar.Text = "Agregar Cubo"
        '
        'PG
        '
        Me.PG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PG.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PG.Location = New System.Drawing.Point(0, 0)
        Me.PG.Name = "PG"
        Me.PG.Size = New System.Drawing.Size(688, 499)
        Me.PG.TabIndex = 0
        '
        'Dialog
        '
        Me.Dialog.Altura = 500
        Me.Dialog.Ancho = 500
        Me.Dialog.BTOpciones = Nothing
        Me.Dialog.ConBotonera = False
        Me.Dialog.DG = Nothing
        Me.Dialog.DGPuedeAgregar = False
        Me.Dialog.DGPuedeEliminar = False
        Me.Dialog.DGScrolleable = False
        Me.Dialog.DP = Nothing
        Me.Dialog.DPNOTomarValPorDefecto = False
        Me.Dialog.DPParams = CType(resources.GetObject("Dialog.DPParams"), System.Collections.Generic.Dictionary(Of String, Object))
        Me.Dialog.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.Dialog.Dt = Nothing
        Me.Dialog.Estado = BaseForms.EstadosPanel.NUEVO
        Me.Dialog.FastReport = Nothing
        Me.Dialog.FP = Nothing
        Me.Dialog.FPSinBoton = False
        Me.Dialog.Frm = Nothing
        Me.Dialog.Tex = Nothing
        Me.Dialog.Tipo = BaseForms.TiposDeDialogos.Dialogo_Panel_420_280
        Me.Dialog.TipoGrilla = BaseForms.TiposDeGrillas.NORMAL
        '
        'splitPanel
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.splitPanel, 2)
        Me.splitPanel.Controls.Add(Me.SplitPanel1)
        Me.splitPanel.Controls.Add(Me.SplitPanel2)
        Me.splitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitPanel.Location = New System.Drawing.Point(0, 122)
        Me.splitPanel.Name = "splitPanel"
        Me.splitPanel.RootElement.MinSize = New System.Drawing.Size(25, 25)
        Me.splitPanel.Size = New System.Drawing.Size(1008, 499)
        Me.splitPanel.TabIndex = 6
        Me.splitPanel.TabStop = False
        '
        'SplitPanel1
        '
        Me.SplitPanel1.Controls.Add(Me.PG)
        Me.SplitPanel1.Location = New System.Drawing.Point(0, 0)
        Me.SplitPanel1.Name = "SplitPanel1"
        Me.SplitPanel1.RootElement.MinSize = New System.Drawing.Size(25, 25)
        Me.SplitPanel1.Size = New System.Drawing.Size(688, 499)
        Me.SplitPanel1.SizeInfo.AutoSizeScale = New System.Drawing.SizeF(0.185259!, 0!)
        Me.SplitPanel1.SizeInfo.SplitterCorrection = New System.Drawing.Size(186, 0)
        Me.SplitPanel1.TabIndex = 0
        Me.SplitPanel1.TabStop = False
        Me.SplitPanel1.Text = "SplitPanel1"
        '
        'SplitPanel2
        '
        Me.SplitPanel2.Controls.Add(Me.PList)
        Me.SplitPanel2.Location = New System.Drawing.Point(692, 0)
        Me.SplitPanel2.Name = "SplitPanel2"
        Me.SplitPanel2.RootElement.MinSize = New System.Drawing.Size(25, 25)
        Me.SplitPanel2.Size = New System.Drawing.Size(316, 499)
        Me.SplitPanel2.SizeInfo.AutoSizeScale = New System.Drawing.SizeF(-0.185259!, 0!)
        Me.SplitPanel2.SizeInfo.SplitterCorrection = New System.Drawing.Size(-186, 0)
        Me.SplitPanel2.TabIndex = 1
        Me.SplitPanel2.TabStop = False
        Me.SplitPanel2.Text = "SplitPanel2"
        '
        'PList
        '
        Me.PList.AssociatedPivotGrid = Me.PG
        Me.PList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PList.Location = New System.Drawing.Point(0, 0)
        Me.PList.MinimumSize = New System.Drawing.Size(225, 305)
        Me.PList.Name = "PList"
        Me.PList.Size = New System.Drawing.Size(316, 499)
        Me.PList.TabIndex = 0
        '
        'FrmCubos
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = ""
        Me.Name = "FrmCubos"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "FrmCubos"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ktool.ResumeLayout(False)
        Me.ktool.PerformLayout()
        CType(Me.PG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.splitPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitPanel.ResumeLayout(False)
        CType(Me.SplitPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitPanel1.ResumeLayout(False)
        CType(Me.SplitPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents btOpciones As BaseForms.Botonera
    Friend WithEvents BTSalir As BaseForms.Botonera
    Friend WithEvents Dialog As BaseForms.Dialogos
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ktool As Krypton.Toolkit.KryptonToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents BlueTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SilverTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolAgregar As System.Windows.Forms.ToolStripButton
    Friend WithEvents PG As Telerik.WinControls.UI.RadPivotGrid
    Friend WithEvents splitPanel As Telerik.WinControls.UI.RadSplitContainer
    Friend WithEvents SplitPanel1 As Telerik.WinControls.UI.SplitPanel
    Friend WithEvents SplitPanel2 As Telerik.WinControls.UI.SplitPanel
    Friend WithEvents PList As Telerik.WinControls.UI.RadPivotFieldList
End Class
