<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmIntegracionesFriar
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
        Me.btnSalir = New BaseForms.Botonera()
        Me.btPie = New BaseForms.Botonera()
        Me.Split1 = New Krypton.Toolkit.KryptonSplitContainer()
        Me.DG = New BaseForms.Grilla()
        Me.txtDatos = New Krypton.Toolkit.KryptonTextBox()
        Me.FP = New BaseForms.FilterPanel()
        Me.pagDatos = New Krypton.Navigator.KryptonPage()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.Split1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split1.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split1.Panel1.SuspendLayout()
        CType(Me.Split1.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split1.Panel2.SuspendLayout()
        Me.Split1.SuspendLayout()
        CType(Me.pagDatos, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 61.90476!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.09524!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnSalir, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btPie, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Split1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnSalir
        '
        Me.btnSalir.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.btnSalir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalir.AutoSize = True
        Me.btnSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSalir.BackColor = System.Drawing.Color.Transparent
        Me.btnSalir.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.btnSalir.Location = New System.Drawing.Point(845, 622)
        Me.btnSalir.Margin = New System.Windows.Forms.Padding(1)
        Me.btnSalir.MinimumSize = New System.Drawing.Size(162, 34)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Padding = New System.Windows.Forms.Padding(1)
        Me.btnSalir.Size = New System.Drawing.Size(162, 42)
        Me.btnSalir.TabIndex = 11
        Me.btnSalir.Tipo = BaseForms.TiposDeBotoneras.VolverSalir
        '
        'btPie
        '
        Me.btPie.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.btPie.AutoSize = True
        Me.btPie.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btPie.BackColor = System.Drawing.Color.Transparent
        Me.btPie.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.btPie.Location = New System.Drawing.Point(1, 622)
        Me.btPie.Margin = New System.Windows.Forms.Padding(1)
        Me.btPie.MinimumSize = New System.Drawing.Size(162, 34)
        Me.btPie.Name = "btPie"
        Me.btPie.Padding = New System.Windows.Forms.Padding(1)
        Me.btPie.Size = New System.Drawing.Size(246, 42)
        Me.btPie.TabIndex = 12
        Me.btPie.Tipo = BaseForms.TiposDeBotoneras.Persona
        '
        'Split1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Split1, 2)
        Me.Split1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Split1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split1.Location = New System.Drawing.Point(3, 126)
        Me.Split1.Name = "Split1"
        '
        'Split1.Panel1
        '
        Me.Split1.Panel1.Controls.Add(Me.DG)
        '
        'Split1.Panel2
        '
        Me.Split1.Panel2.Controls.Add(Me.txtDatos)
        Me.Split1.Size = New System.Drawing.Size(1002, 492)
        Me.Split1.SplitterDistance = 750
        Me.Split1.TabIndex = 13
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.CalculaTotales = False
        Me.DG.ConPaginado = False
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.FijarTitulo = False
        Me.DG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(0, 0)
        Me.DG.ModoPresentacion = False
        Me.DG.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.MostrarBuscador = True
        Me.DG.MostrarBuscadorAutomaticamente = True
        Me.DG.MostrarBuscadorEditable = False
        Me.DG.MuestraCabeceraDeFila = True
        Me.DG.Name = "DG"
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.PermitirReajustarTamañoFilas = True
        Me.DG.Pie = ""
        Me.DG.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Scrolleable = False
        Me.DG.Size = New System.Drawing.Size(750, 492)
        Me.DG.TabIndex = 10
        Me.DG.Tipo = BaseForms.TiposDeGrillas.Edicion
        Me.DG.Titulo = ""
        Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'txtDatos
        '
        Me.txtDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDatos.Location = New System.Drawing.Point(0, 0)
        Me.txtDatos.Multiline = True
        Me.txtDatos.Name = "txtDatos"
        Me.txtDatos.ReadOnly = True
        Me.txtDatos.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDatos.Size = New System.Drawing.Size(247, 492)
        Me.txtDatos.TabIndex = 9
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
        Me.FP.ConAsistente = False
        Me.FP.Dialog = Nothing
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1002, 117)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 0
        Me.FP.Titulo = ""
        '
        'pagDatos
        '
        Me.pagDatos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagDatos.Flags = 65534
        Me.pagDatos.LastVisibleSet = True
        Me.pagDatos.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagDatos.Name = "pagDatos"
        Me.pagDatos.Size = New System.Drawing.Size(910, 268)
        Me.pagDatos.Text = "Datos"
        Me.pagDatos.ToolTipTitle = "Ctrl + B"
        Me.pagDatos.UniqueName = "a0b4d0f5cc674d159bdaf30ad83b7093"
        '
        'FrmIntegracionesFriar
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Descarga lista precio FRIAR"
        Me.Name = "FrmIntegracionesFriar"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Integraciones AFRIP"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.Split1.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split1.Panel1.ResumeLayout(False)
        CType(Me.Split1.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split1.Panel2.ResumeLayout(False)
        Me.Split1.Panel2.PerformLayout()
        CType(Me.Split1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split1.ResumeLayout(False)
        CType(Me.pagDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pagDatos As Krypton.Navigator.KryptonPage
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents txtDatos As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents btnSalir As BaseForms.Botonera
    Friend WithEvents btPie As BaseForms.Botonera
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents Split1 As Krypton.Toolkit.KryptonSplitContainer
End Class
