<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportaciones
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
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.DPDetaPrevio = New BaseForms.DataPanel()
    Me.DGBusqueda = New BaseForms.Grilla()
    Me.DG = New BaseForms.Grilla()
    Me.FP = New BaseForms.FilterPanel()
    Me.BTGeneral = New BaseForms.Botonera()
    Me.BTOpciones = New BaseForms.Botonera()
    Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
    CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
    Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
    Me.Panel1.Size = New System.Drawing.Size(1008, 667)
    Me.Panel1.TabIndex = 0
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
    Me.TableLayoutPanel1.ColumnCount = 3
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.DPDetaPrevio, 1, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.DGBusqueda, 1, 2)
    Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 3)
    Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 1, 3)
    Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
    Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 4
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 667)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'DPDetaPrevio
    '
    Me.DPDetaPrevio.BackColor = System.Drawing.Color.Transparent
    Me.DPDetaPrevio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.DPDetaPrevio.Caption = ""
    Me.TableLayoutPanel1.SetColumnSpan(Me.DPDetaPrevio, 2)
    Me.DPDetaPrevio.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DPDetaPrevio.Estado = BaseForms.EstadosPanel.NONE
    Me.DPDetaPrevio.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DPDetaPrevio.GrillaEnlazada = Nothing
    Me.DPDetaPrevio.Location = New System.Drawing.Point(237, 151)
    Me.DPDetaPrevio.Margin = New System.Windows.Forms.Padding(4)
    Me.DPDetaPrevio.Name = "DPDetaPrevio"
    Me.DPDetaPrevio.Paleta = Nothing
    Me.DPDetaPrevio.Size = New System.Drawing.Size(767, 81)
    Me.DPDetaPrevio.TabIndex = 7
    Me.DPDetaPrevio.TipoCabecera = CType(18, Krypton.Navigator.NavigatorMode)
    '
    'DGBusqueda
    '
    Me.DGBusqueda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.DGBusqueda.CalculaTotales = False
    Me.TableLayoutPanel1.SetColumnSpan(Me.DGBusqueda, 2)
    Me.DGBusqueda.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DGBusqueda.EnterComoTABConsulta = True
    Me.DGBusqueda.EnterComoTABEdicion = True
    Me.DGBusqueda.Even = System.Drawing.Color.Empty
    Me.DGBusqueda.FijarTitulo = False
    Me.DGBusqueda.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DGBusqueda.HuboCambios = False
    Me.DGBusqueda.Location = New System.Drawing.Point(237, 240)
    Me.DGBusqueda.Margin = New System.Windows.Forms.Padding(4)
    Me.DGBusqueda.ModoPresentacion = False
    Me.DGBusqueda.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
    Me.DGBusqueda.MostrarBuscador = False
    Me.DGBusqueda.MostrarBuscadorAutomaticamente = True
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
    Me.DGBusqueda.Size = New System.Drawing.Size(767, 381)
    Me.DGBusqueda.TabIndex = 8
    Me.DGBusqueda.Tipo = BaseForms.TiposDeGrillas.ListadoAvanzado
    Me.DGBusqueda.Titulo = ""
    Me.DGBusqueda.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
    '
    'DG
    '
    Me.DG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.DG.CalculaTotales = False
    Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DG.EnterComoTABConsulta = True
    Me.DG.EnterComoTABEdicion = True
    Me.DG.Even = System.Drawing.Color.Empty
    Me.DG.FijarTitulo = False
    Me.DG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DG.HuboCambios = False
    Me.DG.Location = New System.Drawing.Point(4, 151)
    Me.DG.Margin = New System.Windows.Forms.Padding(4)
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
    Me.TableLayoutPanel1.SetRowSpan(Me.DG, 2)
    Me.DG.Scrolleable = False
    Me.DG.Size = New System.Drawing.Size(225, 470)
    Me.DG.TabIndex = 1
    Me.DG.Tipo = BaseForms.TiposDeGrillas.ListadoAvanzado
    Me.DG.Titulo = "Importaciones"
    Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
    '
    'FP
    '
    Me.FP.Bloqueado = False
    Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 3)
    Me.FP.ConAsistente = False
    Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
    Me.FP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FP.Location = New System.Drawing.Point(4, 4)
    Me.FP.Margin = New System.Windows.Forms.Padding(4)
    Me.FP.Name = "FP"
    Me.FP.SinBoton = False
    Me.FP.Size = New System.Drawing.Size(1000, 139)
    Me.FP.SolapaActiva = ""
    Me.FP.TabIndex = 9
    Me.FP.Titulo = ""
    '
    'BTGeneral
    '
    Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
    Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
    Me.BTGeneral.AutoSize = True
    Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
    Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
    Me.BTGeneral.Location = New System.Drawing.Point(818, 626)
    Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
    Me.BTGeneral.MinimumSize = New System.Drawing.Size(189, 39)
    Me.BTGeneral.Name = "BTGeneral"
    Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
    Me.BTGeneral.Size = New System.Drawing.Size(189, 40)
    Me.BTGeneral.TabIndex = 4
    Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Cancelar
    '
    'BTOpciones
    '
    Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
    Me.BTOpciones.AutoSize = True
    Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
    Me.BTOpciones.Location = New System.Drawing.Point(234, 626)
    Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
    Me.BTOpciones.MinimumSize = New System.Drawing.Size(189, 39)
    Me.BTOpciones.Name = "BTOpciones"
    Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
    Me.BTOpciones.Size = New System.Drawing.Size(216, 40)
    Me.BTOpciones.TabIndex = 5
    Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Edicion
    '
    'OFD1
    '
    Me.OFD1.FileName = "OpenFileDialog1"
    '
    'FrmImportaciones
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1008, 689)
    Me.Estado_Info = ""
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.Name = "FrmImportaciones"
    Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Text = "Importaciones"
    CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel1.ResumeLayout(False)
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents BTGeneral As BaseForms.Botonera
  Friend WithEvents BTOpciones As BaseForms.Botonera
  Friend WithEvents OFD1 As System.Windows.Forms.OpenFileDialog
  Friend WithEvents DPDetaPrevio As BaseForms.DataPanel
  Friend WithEvents FP As BaseForms.FilterPanel
  Friend WithEvents DGBusqueda As BaseForms.Grilla
  Friend WithEvents DG As BaseForms.Grilla
End Class
