<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportacionesXML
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
        Me.DG = New BaseForms.Grilla()
        Me.FP = New BaseForms.FilterPanel()
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.DGBusqueda = New BaseForms.Grilla()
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
        Me.TableLayoutPanel1.Controls.Add(Me.DGBusqueda, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1152, 711)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DG
        '
        Me.DG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.CalculaTotales = False
        Me.DG.ConPaginado = False
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.FijarTitulo = False
        Me.DG.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(5, 160)
        Me.DG.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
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
        Me.TableLayoutPanel1.SetRowSpan(Me.DG, 2)
        Me.DG.Scrolleable = False
        Me.DG.Size = New System.Drawing.Size(257, 503)
        Me.DG.TabIndex = 1
        Me.DG.Tipo = BaseForms.TiposDeGrillas.Comprobantes
        Me.DG.Titulo = "Archivos a Importar"
        Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 3)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(5, 4)
        Me.FP.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1142, 148)
        Me.FP.SolapaActiva = "Buscar"
        Me.FP.TabIndex = 9
        Me.FP.Titulo = "Buscar"
        '
        'OFD1
        '
        Me.OFD1.FileName = "OpenFileDialog1"
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(935, 668)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(216, 42)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(216, 42)
        Me.BTGeneral.TabIndex = 4
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.btnFLS
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.BTOpciones.Location = New System.Drawing.Point(1, 668)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(216, 42)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 5
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Generales
        '
        'DGBusqueda
        '
        Me.DGBusqueda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGBusqueda.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGBusqueda, 2)
        Me.DGBusqueda.ConPaginado = False
        Me.DGBusqueda.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGBusqueda.EnterComoTABConsulta = True
        Me.DGBusqueda.EnterComoTABEdicion = True
        Me.DGBusqueda.Even = System.Drawing.Color.Empty
        Me.DGBusqueda.FijarTitulo = False
        Me.DGBusqueda.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGBusqueda.HuboCambios = False
        Me.DGBusqueda.Location = New System.Drawing.Point(272, 161)
        Me.DGBusqueda.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.DGBusqueda.ModoPresentacion = False
        Me.DGBusqueda.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGBusqueda.MostrarBuscador = True
        Me.DGBusqueda.MostrarBuscadorAutomaticamente = True
        Me.DGBusqueda.MostrarBuscadorEditable = False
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
        Me.DGBusqueda.Size = New System.Drawing.Size(875, 502)
        Me.DGBusqueda.TabIndex = 8
        Me.DGBusqueda.Tipo = BaseForms.TiposDeGrillas.Comprobantes
        Me.DGBusqueda.Titulo = "Resultados de la Busqueda"
        Me.DGBusqueda.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'FrmImportacionesXML
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1152, 735)
        Me.Estado_Info = "F5: Actualizar"
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Name = "FrmImportacionesXML"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Importacion de Transferencias de Disk Pro y ZENRIVEX"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OFD1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents DGBusqueda As BaseForms.Grilla
End Class
