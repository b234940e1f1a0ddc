<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConsultaCom
    Inherits BaseForms.FrmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
	    Me.components = New System.ComponentModel.Container()
	    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConsultaCom))
	    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
	    Me.FP = New BaseForms.FilterPanel()
	    Me.DG = New BaseForms.Grilla()
	    Me.BTOpciones = New BaseForms.Botonera()
	    Me.DP = New BaseForms.DataPanel()
	    Me.BTSalir = New BaseForms.Botonera()
	    Me.Reportes1 = New BaseForms.Reportes(Me.components)
	    Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
	    Me.Dialogos1 = New BaseForms.Dialogos(Me.components)
	    Me.PB = New System.Windows.Forms.PictureBox()
	    CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
	    Me.Panel1.SuspendLayout()
	    Me.TableLayoutPanel1.SuspendLayout()
	    CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
	    Me.SuspendLayout()
	    '
	    'Panel1
	    '
	    Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
	    Me.Panel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
	    Me.Panel1.Size = New System.Drawing.Size(1152, 709)
	    Me.Panel1.TabIndex = 0
	    '
	    'TableLayoutPanel1
	    '
	    Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
	    Me.TableLayoutPanel1.ColumnCount = 2
	    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 84.49809!))
	    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.50191!))
	    Me.TableLayoutPanel1.Controls.Add(Me.PB, 1, 1)
	    Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
	    Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
	    Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 3)
	    Me.TableLayoutPanel1.Controls.Add(Me.DP, 0, 2)
	    Me.TableLayoutPanel1.Controls.Add(Me.BTSalir, 1, 3)
	    Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
	    Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
	    Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
	    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
	    Me.TableLayoutPanel1.RowCount = 4
	    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
	    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
	    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
	    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
	    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
	    Me.TableLayoutPanel1.Size = New System.Drawing.Size(1152, 709)
	    Me.TableLayoutPanel1.TabIndex = 3
	    '
	    'FP
	    '
	    Me.FP.Bloqueado = False
	    Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
	    Me.FP.ConAsistente = False
	    Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
	    Me.FP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	    Me.FP.Location = New System.Drawing.Point(5, 4)
	    Me.FP.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
	    Me.FP.Name = "FP"
	    Me.FP.SinBoton = False
	    Me.FP.Size = New System.Drawing.Size(1142, 274)
	    Me.FP.SolapaActiva = ""
	    Me.FP.TabIndex = 0
	    Me.FP.Tag = ""
	    Me.FP.Titulo = ""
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
	    Me.DG.Location = New System.Drawing.Point(5, 286)
	    Me.DG.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
	    Me.DG.ModoPresentacion = False
	    Me.DG.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
	    Me.DG.MostrarBuscador = False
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
	    Me.DG.Size = New System.Drawing.Size(963, 264)
	    Me.DG.TabIndex = 1
	    Me.DG.Tag = ""
	    Me.DG.Tipo = BaseForms.TiposDeGrillas.ConSumArticulo
	    Me.DG.Titulo = "Ordenes de la Compra"
	    Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
	    '
	    'BTOpciones
	    '
	    Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
	    Me.BTOpciones.AutoSize = True
	    Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
	    Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
	    Me.BTOpciones.Location = New System.Drawing.Point(1, 664)
	    Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
	    Me.BTOpciones.MinimumSize = New System.Drawing.Size(216, 42)
	    Me.BTOpciones.Name = "BTOpciones"
	    Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
	    Me.BTOpciones.Size = New System.Drawing.Size(280, 45)
	    Me.BTOpciones.TabIndex = 2
	    Me.BTOpciones.Tag = ""
	    Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Factura
	    '
	    'DP
	    '
	    Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
	    Me.DP.Caption = "Observaciones de la Compra"
	    Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 2)
	    Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
	    Me.DP.Estado = BaseForms.EstadosPanel.Modificacion
	    Me.DP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	    Me.DP.GrillaEnlazada = Nothing
	    Me.DP.Location = New System.Drawing.Point(5, 558)
	    Me.DP.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
	    Me.DP.Name = "DP"
	    Me.DP.Paleta = Nothing
	    Me.DP.Size = New System.Drawing.Size(1142, 102)
	    Me.DP.TabIndex = 3
	    Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
	    '
	    'BTSalir
	    '
	    Me.BTSalir.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
	    Me.BTSalir.Anchor = System.Windows.Forms.AnchorStyles.Right
	    Me.BTSalir.AutoSize = True
	    Me.BTSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
	    Me.BTSalir.BackColor = System.Drawing.Color.Transparent
	    Me.BTSalir.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
	    Me.BTSalir.Location = New System.Drawing.Point(1002, 664)
	    Me.BTSalir.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
	    Me.BTSalir.MinimumSize = New System.Drawing.Size(149, 42)
	    Me.BTSalir.Name = "BTSalir"
	    Me.BTSalir.Padding = New System.Windows.Forms.Padding(1)
	    Me.BTSalir.Size = New System.Drawing.Size(149, 45)
	    Me.BTSalir.TabIndex = 4
	    Me.BTSalir.Tag = ""
	    Me.BTSalir.Tipo = BaseForms.TiposDeBotoneras.Salir
	    '
	    'Reportes1
	    '
	    Me.Reportes1.Tipo = BaseForms.TiposDeReportes.Factura
	    '
	    'FastReportes1
	    '
	    Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.Factura
	    '
	    'Dialogos1
	    '
	    Me.Dialogos1.Altura = 500
	    Me.Dialogos1.Ancho = 500
	    Me.Dialogos1.BTOpciones = Nothing
	    Me.Dialogos1.ConBotonera = False
	    Me.Dialogos1.DG = Nothing
	    Me.Dialogos1.DGPuedeAgregar = False
	    Me.Dialogos1.DGPuedeEliminar = False
	    Me.Dialogos1.DGScrolleable = False
	    Me.Dialogos1.DP = Nothing
	    Me.Dialogos1.DPNOTomarValPorDefecto = False
	    Me.Dialogos1.DPParams = CType(resources.GetObject("Dialogos1.DPParams"), System.Collections.Generic.Dictionary(Of String, Object))
	    Me.Dialogos1.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
	    Me.Dialogos1.Dt = Nothing
	    Me.Dialogos1.Estado = BaseForms.EstadosPanel.Modificacion
	    Me.Dialogos1.FastReport = Nothing
	    Me.Dialogos1.FP = Nothing
	    Me.Dialogos1.FPSinBoton = False
	    Me.Dialogos1.Frm = Nothing
	    Me.Dialogos1.Tex = Nothing
	    Me.Dialogos1.Tipo = BaseForms.TiposDeDialogos.Grilla
	    Me.Dialogos1.TipoGrilla = BaseForms.TiposDeGrillas.ConSumArticulo
	    '
	    'PB
	    '
	    Me.PB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
	    Me.PB.Cursor = System.Windows.Forms.Cursors.Default
	    Me.PB.Dock = System.Windows.Forms.DockStyle.Fill
	    Me.PB.Location = New System.Drawing.Point(976, 285)
	    Me.PB.Name = "PB"
	    Me.PB.Size = New System.Drawing.Size(173, 266)
	    Me.PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
	    Me.PB.TabIndex = 5
	    Me.PB.TabStop = False
	    '
	    'FrmConsultaCom
	    '
	    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
	    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	    Me.ClientSize = New System.Drawing.Size(1152, 735)
	    Me.Estado_Info = "Estado : MODIFICACIÓN"
	    Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
	    Me.Name = "FrmConsultaCom"
	    Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	    Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	    Me.Text = "Consulta de Compras "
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
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents Reportes1 As BaseForms.Reportes
    Friend WithEvents BTSalir As BaseForms.Botonera
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
    Friend WithEvents Dialogos1 As BaseForms.Dialogos
    Friend WithEvents PB As PictureBox
End Class
