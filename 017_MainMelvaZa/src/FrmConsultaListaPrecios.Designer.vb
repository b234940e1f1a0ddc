<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConsultaListaPrecios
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConsultaListaPrecios))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DGStockComp = New BaseForms.Grilla()
        Me.DGStockDepo = New BaseForms.Grilla()
        Me.DGPrecios = New BaseForms.Grilla()
        Me.FP = New BaseForms.FilterPanel()
        Me.DG = New BaseForms.Grilla()
        Me.DP = New BaseForms.DataPanel()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.PB = New System.Windows.Forms.PictureBox()
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
        Me.Dialog = New BaseForms.Dialogos(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 41.86508!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.90079!))
        Me.TableLayoutPanel1.Controls.Add(Me.DGStockComp, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DGStockDepo, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DGPrecios, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.PB, 2, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 61.03152!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 38.96848!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DGStockComp
        '
        Me.DGStockComp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGStockComp.CalculaTotales = False
        Me.DGStockComp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGStockComp.EnterComoTABConsulta = True
        Me.DGStockComp.EnterComoTABEdicion = True
        Me.DGStockComp.Even = System.Drawing.Color.Empty
        Me.DGStockComp.FijarTitulo = False
        Me.DGStockComp.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGStockComp.HuboCambios = False
        Me.DGStockComp.Location = New System.Drawing.Point(338, 368)
        Me.DGStockComp.ModoPresentacion = False
        Me.DGStockComp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGStockComp.MostrarBuscador = False
        Me.DGStockComp.MostrarBuscadorAutomaticamente = True
        Me.DGStockComp.MuestraCabeceraDeFila = True
        Me.DGStockComp.Name = "DGStockComp"
        Me.DGStockComp.OcultarColumnas = False
        Me.DGStockComp.Odd = System.Drawing.Color.Empty
        Me.DGStockComp.PermitirReajustarTamañoFilas = True
        Me.DGStockComp.Pie = ""
        Me.DGStockComp.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGStockComp.PuedeAgregar = True
        Me.DGStockComp.PuedeEliminar = True
        Me.DGStockComp.Scrolleable = False
        Me.DGStockComp.Size = New System.Drawing.Size(415, 123)
        Me.DGStockComp.TabIndex = 10
        Me.DGStockComp.Tipo = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar
        Me.DGStockComp.Titulo = ""
        Me.DGStockComp.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DGStockDepo
        '
        Me.DGStockDepo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGStockDepo.CalculaTotales = False
        Me.DGStockDepo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGStockDepo.EnterComoTABConsulta = True
        Me.DGStockDepo.EnterComoTABEdicion = True
        Me.DGStockDepo.Even = System.Drawing.Color.Empty
        Me.DGStockDepo.FijarTitulo = False
        Me.DGStockDepo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGStockDepo.HuboCambios = False
        Me.DGStockDepo.Location = New System.Drawing.Point(759, 368)
        Me.DGStockDepo.ModoPresentacion = False
        Me.DGStockDepo.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGStockDepo.MostrarBuscador = False
        Me.DGStockDepo.MostrarBuscadorAutomaticamente = True
        Me.DGStockDepo.MuestraCabeceraDeFila = True
        Me.DGStockDepo.Name = "DGStockDepo"
        Me.DGStockDepo.OcultarColumnas = False
        Me.DGStockDepo.Odd = System.Drawing.Color.Empty
        Me.DGStockDepo.PermitirReajustarTamañoFilas = True
        Me.DGStockDepo.Pie = ""
        Me.DGStockDepo.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGStockDepo.PuedeAgregar = True
        Me.DGStockDepo.PuedeEliminar = True
        Me.DGStockDepo.Scrolleable = False
        Me.DGStockDepo.Size = New System.Drawing.Size(246, 123)
        Me.DGStockDepo.TabIndex = 11
        Me.DGStockDepo.Tipo = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar
        Me.DGStockDepo.Titulo = ""
        Me.DGStockDepo.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DGPrecios
        '
        Me.DGPrecios.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGPrecios.CalculaTotales = False
        Me.DGPrecios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGPrecios.EnterComoTABConsulta = True
        Me.DGPrecios.EnterComoTABEdicion = True
        Me.DGPrecios.Even = System.Drawing.Color.Empty
        Me.DGPrecios.FijarTitulo = False
        Me.DGPrecios.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGPrecios.HuboCambios = False
        Me.DGPrecios.Location = New System.Drawing.Point(3, 368)
        Me.DGPrecios.ModoPresentacion = False
        Me.DGPrecios.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGPrecios.MostrarBuscador = False
        Me.DGPrecios.MostrarBuscadorAutomaticamente = True
        Me.DGPrecios.MuestraCabeceraDeFila = True
        Me.DGPrecios.Name = "DGPrecios"
        Me.DGPrecios.OcultarColumnas = False
        Me.DGPrecios.Odd = System.Drawing.Color.Empty
        Me.DGPrecios.PermitirReajustarTamañoFilas = True
        Me.DGPrecios.Pie = ""
        Me.DGPrecios.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGPrecios.PuedeAgregar = True
        Me.DGPrecios.PuedeEliminar = True
        Me.DGPrecios.Scrolleable = False
        Me.DGPrecios.Size = New System.Drawing.Size(329, 123)
        Me.DGPrecios.TabIndex = 9
        Me.DGPrecios.Tipo = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar
        Me.DGPrecios.Titulo = ""
        Me.DGPrecios.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 3)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1002, 156)
        Me.FP.SolapaActiva = "General"
        Me.FP.TabIndex = 0
        Me.FP.Titulo = "General"
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DG, 2)
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.FijarTitulo = False
        Me.DG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(3, 165)
        Me.DG.ModoPresentacion = False
        Me.DG.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.MostrarBuscador = False
        Me.DG.MostrarBuscadorAutomaticamente = True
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
        Me.DG.Size = New System.Drawing.Size(750, 197)
        Me.DG.TabIndex = 1
        Me.DG.Tipo = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar
        Me.DG.Titulo = ""
        Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = "Edicion"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 3)
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.SoloLectura
        Me.DP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP.GrillaEnlazada = Nothing
        Me.DP.Location = New System.Drawing.Point(3, 497)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(1002, 120)
        Me.DP.TabIndex = 5
        Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.BTOpciones, 2)
        Me.BTOpciones.Location = New System.Drawing.Point(1, 621)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 6
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.PreguntasSiNo
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(761, 621)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 42)
        Me.BTGeneral.TabIndex = 7
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.PreguntasSiNo
        '
        'PB
        '
        Me.PB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB.Location = New System.Drawing.Point(759, 165)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(246, 197)
        Me.PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB.TabIndex = 12
        Me.PB.TabStop = False
        '
        'FastReportes1
        '
        Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.SinAgrupar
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
        Me.Dialog.DPParams = CType(resources.GetObject("Dialog.DPParams"), System.Collections.Generic.Dictionary(Of String, Object))
        Me.Dialog.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.Dialog.DPNOTomarValPorDefecto = False
        Me.Dialog.Dt = Nothing
        Me.Dialog.Estado = BaseForms.EstadosPanel.Buscando
        Me.Dialog.FastReport = Nothing
        Me.Dialog.FP = Nothing
        Me.Dialog.FPSinBoton = False
        Me.Dialog.Frm = Nothing
        Me.Dialog.Tex = Nothing
        Me.Dialog.Tipo = BaseForms.TiposDeDialogos.SinGrilla
        Me.Dialog.TipoGrilla = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar
        '
        'FrmConsultaListaPrecios
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "CONSULTA DE LISTA DE PRECIOS"
        Me.Name = "FrmConsultaListaPrecios"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Lista de Precios"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
    Friend WithEvents DGStockComp As BaseForms.Grilla
    Friend WithEvents DGStockDepo As BaseForms.Grilla
    Friend WithEvents DGPrecios As BaseForms.Grilla
    Friend WithEvents Dialog As BaseForms.Dialogos
    Friend WithEvents PB As PictureBox
End Class
