Imports BaseForms.FrmBase
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports SylaVel.Enumeraciones

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmIntelliCom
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmIntelliCom))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.DP = New BaseForms.DataPanel()
        Me.DG = New BaseForms.Grilla()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Filter = New BaseForms.FilterTextBox()
        Me.DC1 = New FastReport.Design.StandardDesigner.DesignerControl()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.Crud1 = New BaseForms.CRUD(Me.components)
        Me.DialogFiltro = New BaseForms.Dialogos(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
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
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 550.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DC1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1002, 577)
        Me.SplitContainer1.SplitterDistance = 286
        Me.SplitContainer1.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.DP, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 206.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(286, 577)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = Nothing
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.EnModificacion
        Me.DP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP.GrillaEnlazada = Me.DG
        Me.DP.Location = New System.Drawing.Point(3, 374)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(280, 200)
        Me.DP.TabIndex = 0
        Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.CalculaTotales = False
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.FijarTitulo = False
        Me.DG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(3, 49)
        Me.DG.ModoPresentacion = False
        Me.DG.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.MostrarBuscador = False
        Me.DG.MuestraCabeceraDeFila = True
        Me.DG.Name = "DG"
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.PermitirReajustarTamañoFilas = True
        Me.DG.Pie = ""
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Scrolleable = False
        Me.DG.Size = New System.Drawing.Size(274, 313)
        Me.DG.TabIndex = 2
        Me.DG.Tag = ""
        Me.DG.Tipo = BaseForms.TiposDeGrillas.SinSeleccion
        Me.DG.Titulo = ""
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Filter, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(280, 365)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'Filter
        '
        Me.Filter.BackColor = System.Drawing.Color.Transparent
        Me.Filter.ConAsistente = True
        Me.Filter.ConFiltros = True
        Me.Filter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Filter.Grilla = Me.DG
        Me.Filter.Location = New System.Drawing.Point(3, 3)
        Me.Filter.MinimumSize = New System.Drawing.Size(2, 38)
        Me.Filter.Name = "Filter"
        Me.Filter.Size = New System.Drawing.Size(274, 40)
        Me.Filter.TabIndex = 3
        Me.Filter.Texto = ""
        '
        'DC1
        '
        Me.DC1.AskSave = True
        Me.DC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DC1.LayoutState = resources.GetString("DC1.LayoutState")
        Me.DC1.Location = New System.Drawing.Point(0, 0)
        Me.DC1.Name = "DC1"
        Me.DC1.ShowMainMenu = False
        Me.DC1.Size = New System.Drawing.Size(712, 577)
        Me.DC1.TabIndex = 0
        Me.DC1.UIStyle = FastReport.Utils.UIStyle.Office2010Blue
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Location = New System.Drawing.Point(639, 603)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(368, 42)
        Me.BTGeneral.TabIndex = 2
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.ConfirmarCancelar
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.BTOpciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTOpciones.Location = New System.Drawing.Point(1, 583)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(456, 82)
        Me.BTOpciones.TabIndex = 1
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.ABM
        '
        'Crud1
        '
        Me.Crud1.BotoneraABM = Me.BTOpciones
        Me.Crud1.BotoneraAceptar = Me.BTGeneral
        Me.Crud1.DPABM = Me.DP
        Me.Crud1.Estado = Estados.Consultando
        Me.Crud1.FPABM = Nothing
        Me.Crud1.FTABM = Nothing
        Me.Crud1.GrillaABM = Me.DG
        Me.Crud1.PH = Nothing
        '
        'DialogFiltro
        '
        Me.DialogFiltro.Altura = 500
        Me.DialogFiltro.Ancho = 500
        Me.DialogFiltro.BTOpciones = Nothing
        Me.DialogFiltro.ConBotonera = False
        Me.DialogFiltro.DG = Nothing
        Me.DialogFiltro.DGPuedeAgregar = False
        Me.DialogFiltro.DGPuedeEliminar = False
        Me.DialogFiltro.DGScrolleable = False
        Me.DialogFiltro.DP = Nothing
        Me.DialogFiltro.DPParams = CType(resources.GetObject("DialogFiltro.DPParams"), System.Collections.Generic.Dictionary(Of String, Object))
        Me.DialogFiltro.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.DialogFiltro.DPNOTomarValPorDefecto = False
        Me.DialogFiltro.Dt = Nothing
        Me.DialogFiltro.Estado = BaseForms.EstadosPanel.EnCreacion
        Me.DialogFiltro.FastReport = Nothing
        Me.DialogFiltro.FP = Nothing
        Me.DialogFiltro.FPSinBoton = False
        Me.DialogFiltro.Frm = Nothing
        Me.DialogFiltro.Tex = Nothing
        Me.DialogFiltro.Tipo = BaseForms.TiposDeDialogos.Standard
        Me.DialogFiltro.TipoGrilla = BaseForms.TiposDeGrillas.SinSeleccion
        '
        'FrmIntelliCom
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Alt+Click Botón derecho en el panel muestra información"
        Me.MinimumSize = New System.Drawing.Size(794, 396)
        Me.Name = "FrmIntelliCom"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Modelos de CONTABILIDAD"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.DC1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents Crud1 As BaseForms.CRUD
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DP As BaseForms.DataPanel
    Private WithEvents DC1 As FastReport.Design.StandardDesigner.DesignerControl
    Friend WithEvents DialogFiltro As BaseForms.Dialogos
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents Filter As BaseForms.FilterTextBox
End Class
