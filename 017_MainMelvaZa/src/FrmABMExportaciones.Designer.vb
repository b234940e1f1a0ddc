<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmABMExportaciones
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
        Me.BTExportaciones = New BaseForms.Botonera()
        Me.DGExportaciones = New BaseForms.Grilla()
        Me.DPExportaciones = New BaseForms.DataPanel()
        Me.BTAceptar = New BaseForms.Botonera()
        Me.FTB1 = New BaseForms.FilterTextBox()
        Me.BTSalir = New BaseForms.Botonera()
        Me.Crud1 = New BaseForms.CRUD(Me.components)
        Me.SFD1 = New System.Windows.Forms.SaveFileDialog()
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 635.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 357.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.BTExportaciones, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DGExportaciones, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DPExportaciones, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTAceptar, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.FTB1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTSalir, 2, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1152, 709)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'BTExportaciones
        '
        Me.BTExportaciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTExportaciones.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BTExportaciones.AutoSize = True
        Me.BTExportaciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTExportaciones.BackColor = System.Drawing.Color.Transparent
        Me.BTExportaciones.Location = New System.Drawing.Point(1, 642)
        Me.BTExportaciones.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTExportaciones.MinimumSize = New System.Drawing.Size(216, 43)
        Me.BTExportaciones.Name = "BTExportaciones"
        Me.BTExportaciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTExportaciones.Size = New System.Drawing.Size(419, 45)
        Me.BTExportaciones.TabIndex = 0
        Me.BTExportaciones.Tipo = BaseForms.TiposDeBotoneras.CRUD
        '
        'DGExportaciones
        '
        Me.DGExportaciones.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGExportaciones.CalculaTotales = False
        Me.DGExportaciones.ConPaginado = False
        Me.DGExportaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGExportaciones.EnterComoTABConsulta = True
        Me.DGExportaciones.EnterComoTABEdicion = True
        Me.DGExportaciones.Even = System.Drawing.Color.Empty
        Me.DGExportaciones.FijarTitulo = False
        Me.DGExportaciones.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGExportaciones.HuboCambios = False
        Me.DGExportaciones.Location = New System.Drawing.Point(5, 61)
        Me.DGExportaciones.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.DGExportaciones.ModoPresentacion = False
        Me.DGExportaciones.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGExportaciones.MostrarBuscador = True
        Me.DGExportaciones.MostrarBuscadorAutomaticamente = True
        Me.DGExportaciones.MostrarBuscadorEditable = False
        Me.DGExportaciones.MuestraCabeceraDeFila = True
        Me.DGExportaciones.Name = "DGExportaciones"
        Me.DGExportaciones.OcultarColumnas = False
        Me.DGExportaciones.Odd = System.Drawing.Color.Empty
        Me.DGExportaciones.PermitirReajustarTamañoFilas = True
        Me.DGExportaciones.Pie = ""
        Me.DGExportaciones.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGExportaciones.PuedeAgregar = True
        Me.DGExportaciones.PuedeEliminar = True
        Me.DGExportaciones.Scrolleable = False
        Me.DGExportaciones.Size = New System.Drawing.Size(625, 556)
        Me.DGExportaciones.TabIndex = 1
        Me.DGExportaciones.Tag = ""
        Me.DGExportaciones.Tipo = BaseForms.TiposDeGrillas.StandardSinEdicion
        Me.DGExportaciones.Titulo = "Exportaciones"
        Me.DGExportaciones.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DPExportaciones
        '
        Me.DPExportaciones.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPExportaciones.Caption = ""
        Me.TableLayoutPanel1.SetColumnSpan(Me.DPExportaciones, 2)
        Me.DPExportaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPExportaciones.Estado = BaseForms.EstadosPanel.CRUD
        Me.DPExportaciones.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPExportaciones.GrillaEnlazada = Me.DGExportaciones
        Me.DPExportaciones.Location = New System.Drawing.Point(640, 4)
        Me.DPExportaciones.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.DPExportaciones.Name = "DPExportaciones"
        Me.DPExportaciones.Paleta = Nothing
        Me.TableLayoutPanel1.SetRowSpan(Me.DPExportaciones, 2)
        Me.DPExportaciones.Size = New System.Drawing.Size(507, 613)
        Me.DPExportaciones.TabIndex = 2
        Me.DPExportaciones.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'BTAceptar
        '
        Me.BTAceptar.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTAceptar.AutoSize = True
        Me.BTAceptar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTAceptar.BackColor = System.Drawing.Color.Transparent
        Me.BTAceptar.Location = New System.Drawing.Point(636, 621)
        Me.BTAceptar.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTAceptar.MinimumSize = New System.Drawing.Size(216, 43)
        Me.BTAceptar.Name = "BTAceptar"
        Me.BTAceptar.Padding = New System.Windows.Forms.Padding(1)
        Me.BTAceptar.Size = New System.Drawing.Size(216, 88)
        Me.BTAceptar.TabIndex = 5
        Me.BTAceptar.Tipo = BaseForms.TiposDeBotoneras.AceptarCancelar
        '
        'FTB1
        '
        Me.FTB1.BackColor = System.Drawing.Color.Transparent
        Me.FTB1.ConAsistente = False
        Me.FTB1.ConFiltros = False
        Me.FTB1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FTB1.Grilla = Me.DGExportaciones
        Me.FTB1.Location = New System.Drawing.Point(5, 4)
        Me.FTB1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.FTB1.MinimumSize = New System.Drawing.Size(3, 47)
        Me.FTB1.Name = "FTB1"
        Me.FTB1.Size = New System.Drawing.Size(625, 49)
        Me.FTB1.TabIndex = 6
        Me.FTB1.Tag = ""
        Me.FTB1.Texto = ""
        '
        'BTSalir
        '
        Me.BTSalir.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTSalir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTSalir.AutoSize = True
        Me.BTSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTSalir.BackColor = System.Drawing.Color.Transparent
        Me.BTSalir.Location = New System.Drawing.Point(871, 621)
        Me.BTSalir.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTSalir.MinimumSize = New System.Drawing.Size(216, 43)
        Me.BTSalir.Name = "BTSalir"
        Me.BTSalir.Padding = New System.Windows.Forms.Padding(1)
        Me.BTSalir.Size = New System.Drawing.Size(280, 45)
        Me.BTSalir.TabIndex = 10
        Me.BTSalir.Tipo = BaseForms.TiposDeBotoneras.Salir
        '
        'Crud1
        '
        Me.Crud1.BotoneraABM = Me.BTExportaciones
        Me.Crud1.BotoneraAceptar = Me.BTAceptar
        Me.Crud1.DPABM = Me.DPExportaciones
        Me.Crud1.Estado = "CRUD"
        Me.Crud1.FPABM = Nothing
        Me.Crud1.FTABM = Nothing
        Me.Crud1.GrillaABM = Me.DGExportaciones
        Me.Crud1.PH = Nothing
        '
        'FrmABMExportaciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1152, 735)
        Me.Estado_Info = " Error: "
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Name = "FrmABMExportaciones"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Exportaciones"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BTExportaciones As BaseForms.Botonera
    Friend WithEvents DGExportaciones As BaseForms.Grilla
    Friend WithEvents DPExportaciones As BaseForms.DataPanel
    Friend WithEvents BTAceptar As BaseForms.Botonera
    Friend WithEvents Crud1 As BaseForms.CRUD
    Friend WithEvents FTB1 As BaseForms.FilterTextBox
    Friend WithEvents BTSalir As BaseForms.Botonera
    Friend WithEvents SFD1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OFD1 As System.Windows.Forms.OpenFileDialog
End Class
