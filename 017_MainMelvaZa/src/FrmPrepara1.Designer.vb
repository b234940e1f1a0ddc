Imports Comunes.clsFunciones
Imports BE.DataEntity
Imports BaseForms
Imports Krypton.Toolkit
Imports Krypton.Navigator
Imports ExcelLibrary.BinaryFileFormat
Imports ExcelLibrary.SpreadSheet
Imports System.Text.Json


Partial Public Class FrmPrepara1
    Inherits BaseForms.FrmBase

#Region "Constantes Variables y Atributos"

#End Region ' Constantes Variables y Atributos 

#Region "Propiedades Friend"

#End Region ' Propiedades Friend 

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPrepara1))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FP = New BaseForms.FilterPanel()
        Me.DGPedidos = New BaseForms.Grilla()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.TxtDescripcion = New Krypton.Toolkit.KryptonTextBox()
        Me.KryptonSplitContainer1 = New Krypton.Toolkit.KryptonSplitContainer()
        Me.DGDetallePedidos = New BaseForms.Grilla()
        Me.DGSeriales = New BaseForms.Grilla()
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
        Me.Dialog = New BaseForms.Dialogos(Me.components)
        Me.SplitGrande = New Krypton.Toolkit.KryptonSplitContainer()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.KryptonSplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonSplitContainer1.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonSplitContainer1.Panel1.SuspendLayout()
        CType(Me.KryptonSplitContainer1.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonSplitContainer1.Panel2.SuspendLayout()
        Me.KryptonSplitContainer1.SuspendLayout()
        CType(Me.SplitGrande, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitGrande.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitGrande.Panel1.SuspendLayout()
        CType(Me.SplitGrande.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitGrande.Panel2.SuspendLayout()
        Me.SplitGrande.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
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
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.28246!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.46184!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.2557!))
        Me.TableLayoutPanel1.Controls.Add(Me.SplitGrande, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel2.SetColumnSpan(Me.FP, 3)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Top
        Me.FP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(996, 124)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 0
        Me.FP.Titulo = ""
        '
        'DGPedidos
        '
        Me.DGPedidos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGPedidos.CalculaTotales = False
        Me.TableLayoutPanel2.SetColumnSpan(Me.DGPedidos, 3)
        Me.DGPedidos.ConPaginado = False
        Me.DGPedidos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGPedidos.EnterComoTABConsulta = True
        Me.DGPedidos.EnterComoTABEdicion = True
        Me.DGPedidos.Even = System.Drawing.Color.Empty
        Me.DGPedidos.FijarTitulo = False
        Me.DGPedidos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGPedidos.HuboCambios = False
        Me.DGPedidos.Location = New System.Drawing.Point(3, 133)
        Me.DGPedidos.ModoPresentacion = False
        Me.DGPedidos.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGPedidos.MostrarBuscador = True
        Me.DGPedidos.MostrarBuscadorAutomaticamente = True
        Me.DGPedidos.MostrarBuscadorEditable = False
        Me.DGPedidos.MuestraCabeceraDeFila = True
        Me.DGPedidos.Name = "DGPedidos"
        Me.DGPedidos.OcultarColumnas = False
        Me.DGPedidos.Odd = System.Drawing.Color.Empty
        Me.DGPedidos.PermitirReajustarTamañoFilas = True
        Me.DGPedidos.Pie = "Titulo"
        Me.DGPedidos.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGPedidos.PuedeAgregar = True
        Me.DGPedidos.PuedeEliminar = True
        Me.DGPedidos.Scrolleable = False
        Me.DGPedidos.Size = New System.Drawing.Size(996, 94)
        Me.DGPedidos.TabIndex = 1
        Me.DGPedidos.Tipo = BaseForms.TiposDeGrillas.GrillaGeneral
        Me.DGPedidos.Titulo = "Titulo"
        Me.DGPedidos.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.BTOpciones, 2)
        Me.BTOpciones.Location = New System.Drawing.Point(1, 622)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 6
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Personalizada
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(761, 622)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 42)
        Me.BTGeneral.TabIndex = 7
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Personalizada
        '
        'TxtDescripcion
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.TxtDescripcion, 3)
        Me.TxtDescripcion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtDescripcion.Location = New System.Drawing.Point(3, 233)
        Me.TxtDescripcion.Multiline = True
        Me.TxtDescripcion.Name = "TxtDescripcion"
        Me.TxtDescripcion.ReadOnly = True
        Me.TxtDescripcion.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtDescripcion.Size = New System.Drawing.Size(996, 54)
        Me.TxtDescripcion.TabIndex = 10
        Me.TxtDescripcion.Text = "TxtDescripcion"
        '
        'KryptonSplitContainer1
        '
        Me.KryptonSplitContainer1.Cursor = System.Windows.Forms.Cursors.Default
        Me.KryptonSplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonSplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonSplitContainer1.Name = "KryptonSplitContainer1"
        '
        'KryptonSplitContainer1.Panel1
        '
        Me.KryptonSplitContainer1.Panel1.Controls.Add(Me.DGDetallePedidos)
        '
        'KryptonSplitContainer1.Panel2
        '
        Me.KryptonSplitContainer1.Panel2.Controls.Add(Me.DGSeriales)
        Me.KryptonSplitContainer1.Size = New System.Drawing.Size(1002, 320)
        Me.KryptonSplitContainer1.SplitterDistance = 677
        Me.KryptonSplitContainer1.TabIndex = 11
        '
        'DGDetallePedidos
        '
        Me.DGDetallePedidos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGDetallePedidos.CalculaTotales = False
        Me.DGDetallePedidos.ConPaginado = False
        Me.DGDetallePedidos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGDetallePedidos.EnterComoTABConsulta = True
        Me.DGDetallePedidos.EnterComoTABEdicion = True
        Me.DGDetallePedidos.Even = System.Drawing.Color.Empty
        Me.DGDetallePedidos.FijarTitulo = False
        Me.DGDetallePedidos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGDetallePedidos.HuboCambios = False
        Me.DGDetallePedidos.Location = New System.Drawing.Point(0, 0)
        Me.DGDetallePedidos.ModoPresentacion = False
        Me.DGDetallePedidos.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGDetallePedidos.MostrarBuscador = True
        Me.DGDetallePedidos.MostrarBuscadorAutomaticamente = True
        Me.DGDetallePedidos.MostrarBuscadorEditable = False
        Me.DGDetallePedidos.MuestraCabeceraDeFila = True
        Me.DGDetallePedidos.Name = "DGDetallePedidos"
        Me.DGDetallePedidos.OcultarColumnas = False
        Me.DGDetallePedidos.Odd = System.Drawing.Color.Empty
        Me.DGDetallePedidos.PermitirReajustarTamañoFilas = True
        Me.DGDetallePedidos.Pie = "Titulo"
        Me.DGDetallePedidos.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGDetallePedidos.PuedeAgregar = True
        Me.DGDetallePedidos.PuedeEliminar = True
        Me.DGDetallePedidos.Scrolleable = False
        Me.DGDetallePedidos.Size = New System.Drawing.Size(677, 320)
        Me.DGDetallePedidos.TabIndex = 9
        Me.DGDetallePedidos.Tipo = BaseForms.TiposDeGrillas.GrillaGeneral
        Me.DGDetallePedidos.Titulo = "Titulo"
        Me.DGDetallePedidos.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DGSeriales
        '
        Me.DGSeriales.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGSeriales.CalculaTotales = False
        Me.DGSeriales.ConPaginado = False
        Me.DGSeriales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGSeriales.EnterComoTABConsulta = True
        Me.DGSeriales.EnterComoTABEdicion = True
        Me.DGSeriales.Even = System.Drawing.Color.Empty
        Me.DGSeriales.FijarTitulo = False
        Me.DGSeriales.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGSeriales.HuboCambios = False
        Me.DGSeriales.Location = New System.Drawing.Point(0, 0)
        Me.DGSeriales.ModoPresentacion = False
        Me.DGSeriales.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGSeriales.MostrarBuscador = True
        Me.DGSeriales.MostrarBuscadorAutomaticamente = True
        Me.DGSeriales.MostrarBuscadorEditable = False
        Me.DGSeriales.MuestraCabeceraDeFila = True
        Me.DGSeriales.Name = "DGSeriales"
        Me.DGSeriales.OcultarColumnas = False
        Me.DGSeriales.Odd = System.Drawing.Color.Empty
        Me.DGSeriales.PermitirReajustarTamañoFilas = True
        Me.DGSeriales.Pie = "Titulo"
        Me.DGSeriales.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGSeriales.PuedeAgregar = True
        Me.DGSeriales.PuedeEliminar = True
        Me.DGSeriales.Scrolleable = False
        Me.DGSeriales.Size = New System.Drawing.Size(320, 320)
        Me.DGSeriales.TabIndex = 0
        Me.DGSeriales.Tipo = BaseForms.TiposDeGrillas.GrillaGeneral
        Me.DGSeriales.Titulo = "Titulo"
        Me.DGSeriales.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'FastReportes1
        '
        Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.Normal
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
        Me.Dialog.Estado = BaseForms.EstadosPanel.Consulta
        Me.Dialog.FastReport = Nothing
        Me.Dialog.FP = Nothing
        Me.Dialog.FPSinBoton = False
        Me.Dialog.Frm = Nothing
        Me.Dialog.Tex = Nothing
        Me.Dialog.Tipo = BaseForms.TiposDeDialogos.Simple
        Me.Dialog.TipoGrilla = BaseForms.TiposDeGrillas.GrillaGeneral
        '
        'SplitGrande
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.SplitGrande, 3)
        Me.SplitGrande.Cursor = System.Windows.Forms.Cursors.Default
        Me.SplitGrande.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitGrande.Location = New System.Drawing.Point(3, 3)
        Me.SplitGrande.Name = "SplitGrande"
        Me.SplitGrande.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitGrande.Panel1
        '
        Me.SplitGrande.Panel1.Controls.Add(Me.TableLayoutPanel2)
        '
        'SplitGrande.Panel2
        '
        Me.SplitGrande.Panel2.Controls.Add(Me.KryptonSplitContainer1)
        Me.TableLayoutPanel1.SetRowSpan(Me.SplitGrande, 4)
        Me.SplitGrande.Size = New System.Drawing.Size(1002, 615)
        Me.SplitGrande.SplitterDistance = 290
        Me.SplitGrande.TabIndex = 10
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.DGPedidos, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TxtDescripcion, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1002, 290)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'FrmPrepara1
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Preparaciones"
        Me.Name = "FrmPrepara1"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Preparaciones de Mercadería"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.KryptonSplitContainer1.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonSplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.KryptonSplitContainer1.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonSplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.KryptonSplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonSplitContainer1.ResumeLayout(False)
        CType(Me.SplitGrande.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitGrande.Panel1.ResumeLayout(False)
        CType(Me.SplitGrande.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitGrande.Panel2.ResumeLayout(False)
        CType(Me.SplitGrande, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitGrande.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
