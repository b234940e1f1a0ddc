<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportarAfip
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportarAfip))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FP = New BaseForms.FilterPanel()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.DGBusqueda = New BaseForms.Grilla()
        Me.DGResultados = New BaseForms.Grilla()
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        Me.PercepcionesDialog = New BaseForms.Dialogos(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Panel1.Size = New System.Drawing.Size(1152, 711)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.DGBusqueda, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DGResultados, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 66.66666!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1152, 711)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 3)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(5, 4)
        Me.FP.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1142, 148)
        Me.FP.SolapaActiva = CType(0, Long)
        Me.FP.TabIndex = 9
        Me.FP.Titulo = CType(0, Long)
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(935, 664)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(216, 42)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(216, 42)
        Me.BTGeneral.TabIndex = 4
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.BTCerrarSalirSinGrabar
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.BTOpciones.Location = New System.Drawing.Point(1, 661)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(216, 42)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 5
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Opcional
        '
        'DGBusqueda
        '
        Me.DGBusqueda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGBusqueda.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGBusqueda, 3)
        Me.DGBusqueda.ConPaginado = False
        Me.DGBusqueda.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGBusqueda.EnterComoTABConsulta = True
        Me.DGBusqueda.EnterComoTABEdicion = True
        Me.DGBusqueda.Even = System.Drawing.Color.Empty
        Me.DGBusqueda.FijarTitulo = False
        Me.DGBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGBusqueda.HuboCambios = False
        Me.DGBusqueda.Location = New System.Drawing.Point(5, 160)
        Me.DGBusqueda.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.DGBusqueda.ModoPresentacion = False
        Me.DGBusqueda.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGBusqueda.MostrarBuscador = True
        Me.DGBusqueda.MostrarBuscadorAutomaticamente = True
        Me.DGBusqueda.MostrarBuscadorEditable = True
        Me.DGBusqueda.MuestraCabeceraDeFila = True
        Me.DGBusqueda.Name = "DGBusqueda"
        Me.DGBusqueda.OcultarColumnas = False
        Me.DGBusqueda.Odd = System.Drawing.Color.Empty
        Me.DGBusqueda.PermitirReajustarTamañoFilas = True
        Me.DGBusqueda.Pie = ""
        Me.DGBusqueda.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGBusqueda.PuedeAgregar = True
        Me.DGBusqueda.PuedeEliminar = True
        Me.DGBusqueda.Scrolleable = False
        Me.DGBusqueda.Size = New System.Drawing.Size(1142, 328)
        Me.DGBusqueda.TabIndex = 8
        Me.DGBusqueda.Tipo = BaseForms.TiposDeGrillas.Python
        Me.DGBusqueda.Titulo = "Comprobantes AFIP"
        Me.DGBusqueda.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DGResultados
        '
        Me.DGResultados.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGResultados.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGResultados, 3)
        Me.DGResultados.ConPaginado = False
        Me.DGResultados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGResultados.EnterComoTABConsulta = True
        Me.DGResultados.EnterComoTABEdicion = True
        Me.DGResultados.Even = System.Drawing.Color.Empty
        Me.DGResultados.FijarTitulo = False
        Me.DGResultados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGResultados.HuboCambios = False
        Me.DGResultados.Location = New System.Drawing.Point(3, 495)
        Me.DGResultados.ModoPresentacion = False
        Me.DGResultados.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGResultados.MostrarBuscador = True
        Me.DGResultados.MostrarBuscadorAutomaticamente = True
        Me.DGResultados.MostrarBuscadorEditable = False
        Me.DGResultados.MuestraCabeceraDeFila = True
        Me.DGResultados.Name = "DGResultados"
        Me.DGResultados.OcultarColumnas = False
        Me.DGResultados.Odd = System.Drawing.Color.Empty
        Me.DGResultados.PermitirReajustarTamañoFilas = True
        Me.DGResultados.Pie = ""
        Me.DGResultados.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGResultados.PuedeAgregar = True
        Me.DGResultados.PuedeEliminar = True
        Me.DGResultados.Scrolleable = False
        Me.DGResultados.Size = New System.Drawing.Size(1146, 162)
        Me.DGResultados.TabIndex = 10
        Me.DGResultados.Tipo = BaseForms.TiposDeGrillas.Python
        Me.DGResultados.Titulo = "Resultado"
        Me.DGResultados.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'OFD1
        '
        Me.OFD1.FileName = "OpenFileDialog1"
        '
        'PercepcionesDialog
        '
        Me.PercepcionesDialog.Altura = 500
        Me.PercepcionesDialog.Ancho = 500
        Me.PercepcionesDialog.BTOpciones = Nothing
        Me.PercepcionesDialog.ConBotonera = False
        Me.PercepcionesDialog.DG = Nothing
        Me.PercepcionesDialog.DGPuedeAgregar = False
        Me.PercepcionesDialog.DGPuedeEliminar = False
        Me.PercepcionesDialog.DGScrolleable = False
        Me.PercepcionesDialog.DP = Nothing
        Me.PercepcionesDialog.DPNOTomarValPorDefecto = False
        Me.PercepcionesDialog.DPParams = CType(resources.GetObject("PercepcionesDialog.DPParams"), System.Collections.Generic.Dictionary(Of String, Object))
        Me.PercepcionesDialog.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.PercepcionesDialog.Dt = Nothing
        Me.PercepcionesDialog.Estado = BaseForms.EstadosPanel.Consulta
        Me.PercepcionesDialog.FastReport = Nothing
        Me.PercepcionesDialog.FP = Nothing
        Me.PercepcionesDialog.FPSinBoton = False
        Me.PercepcionesDialog.Frm = Nothing
        Me.PercepcionesDialog.Tex = Nothing
        Me.PercepcionesDialog.Tipo = BaseForms.TiposDeDialogos.DataPanel
        Me.PercepcionesDialog.TipoGrilla = BaseForms.TiposDeGrillas.Python
        '
        'FrmImportarAfip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1152, 735)
        Me.Estado_Info = CType(0, Long)
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Name = "FrmImportarAfip"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "FrmImportarAfip"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OFD1 As OpenFileDialog
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents DGBusqueda As BaseForms.Grilla
    Friend WithEvents DGResultados As BaseForms.Grilla
    Friend WithEvents PercepcionesDialog As BaseForms.Dialogos
End Class
