<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmABMExportacionesEntradas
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
        Me.BTSalir = New BaseForms.Botonera()
        Me.BTAceptar = New BaseForms.Botonera()
        Me.DGEntradas = New BaseForms.Grilla()
        Me.FTB1 = New BaseForms.FilterTextBox()
        Me.BTAbm = New BaseForms.Botonera()
        Me.DP1 = New BaseForms.DataPanel()
        Me.Crud1 = New BaseForms.CRUD(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Size = New System.Drawing.Size(984, 489)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 472.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 51.28205!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.71795!))
        Me.TableLayoutPanel1.Controls.Add(Me.BTSalir, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BTAceptar, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DGEntradas, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FTB1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTAbm, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DP1, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(984, 489)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'BTSalir
        '
        Me.BTSalir.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTSalir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTSalir.AutoSize = True
        Me.BTSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTSalir.BackColor = System.Drawing.Color.Transparent
        Me.BTSalir.Location = New System.Drawing.Point(767, 449)
        Me.BTSalir.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTSalir.MinimumSize = New System.Drawing.Size(189, 39)
        Me.BTSalir.Name = "BTSalir"
        Me.BTSalir.Padding = New System.Windows.Forms.Padding(1)
        Me.BTSalir.Size = New System.Drawing.Size(216, 40)
        Me.BTSalir.TabIndex = 13
        Me.BTSalir.Tag = ""
        Me.BTSalir.Tipo = BaseForms.TiposDeBotoneras.Salir
        '
        'BTAceptar
        '
        Me.BTAceptar.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTAceptar.AutoSize = True
        Me.BTAceptar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTAceptar.BackColor = System.Drawing.Color.Transparent
        Me.BTAceptar.Location = New System.Drawing.Point(473, 449)
        Me.BTAceptar.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTAceptar.MinimumSize = New System.Drawing.Size(189, 39)
        Me.BTAceptar.Name = "BTAceptar"
        Me.BTAceptar.Padding = New System.Windows.Forms.Padding(1)
        Me.BTAceptar.Size = New System.Drawing.Size(216, 40)
        Me.BTAceptar.TabIndex = 12
        Me.BTAceptar.Tag = ""
        Me.BTAceptar.Tipo = BaseForms.TiposDeBotoneras.Guardar
        '
        'DGEntradas
        '
        Me.DGEntradas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGEntradas.CalculaTotales = False
        Me.DGEntradas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGEntradas.EnterComoTABConsulta = True
        Me.DGEntradas.EnterComoTABEdicion = True
        Me.DGEntradas.Even = System.Drawing.Color.Empty
        Me.DGEntradas.FijarTitulo = False
        Me.DGEntradas.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGEntradas.HuboCambios = False
        Me.DGEntradas.Location = New System.Drawing.Point(4, 58)
        Me.DGEntradas.Margin = New System.Windows.Forms.Padding(4)
        Me.DGEntradas.ModoPresentacion = False
        Me.DGEntradas.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGEntradas.MostrarBuscador = False
        Me.DGEntradas.MuestraCabeceraDeFila = True
        Me.DGEntradas.Name = "DGEntradas"
        Me.DGEntradas.OcultarColumnas = False
        Me.DGEntradas.Odd = System.Drawing.Color.Empty
        Me.DGEntradas.PermitirReajustarTamañoFilas = True
        Me.DGEntradas.Pie = ""
        Me.DGEntradas.PuedeAgregar = True
        Me.DGEntradas.PuedeEliminar = True
        Me.DGEntradas.Scrolleable = False
        Me.DGEntradas.Size = New System.Drawing.Size(464, 387)
        Me.DGEntradas.TabIndex = 9
        Me.DGEntradas.Tag = ""
        Me.DGEntradas.Tipo = BaseForms.TiposDeGrillas.Acciones
        Me.DGEntradas.Titulo = "Entradas"
        '
        'FTB1
        '
        Me.FTB1.BackColor = System.Drawing.Color.Transparent
        Me.FTB1.ConAsistente = False
        Me.FTB1.ConFiltros = False
        Me.FTB1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FTB1.Grilla = Me.DGEntradas
        Me.FTB1.Location = New System.Drawing.Point(4, 4)
        Me.FTB1.Margin = New System.Windows.Forms.Padding(4)
        Me.FTB1.MinimumSize = New System.Drawing.Size(3, 44)
        Me.FTB1.Name = "FTB1"
        Me.FTB1.Size = New System.Drawing.Size(464, 46)
        Me.FTB1.TabIndex = 10
        Me.FTB1.Tag = ""
        Me.FTB1.Texto = ""
        '
        'BTAbm
        '
        Me.BTAbm.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTAbm.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BTAbm.AutoSize = True
        Me.BTAbm.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTAbm.BackColor = System.Drawing.Color.Transparent
        Me.BTAbm.Location = New System.Drawing.Point(1, 449)
        Me.BTAbm.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTAbm.MinimumSize = New System.Drawing.Size(189, 40)
        Me.BTAbm.Name = "BTAbm"
        Me.BTAbm.Padding = New System.Windows.Forms.Padding(1)
        Me.BTAbm.Size = New System.Drawing.Size(323, 40)
        Me.BTAbm.TabIndex = 11
        Me.BTAbm.Tag = ""
        Me.BTAbm.Tipo = BaseForms.TiposDeBotoneras.Nuevo
        '
        'DP1
        '
        Me.DP1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP1.Caption = "Datos"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DP1, 2)
        Me.DP1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP1.Estado = BaseForms.EstadosPanel.Maximizar
        Me.DP1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP1.GrillaEnlazada = Me.DGEntradas
        Me.DP1.Location = New System.Drawing.Point(476, 4)
        Me.DP1.Margin = New System.Windows.Forms.Padding(4)
        Me.DP1.Name = "DP1"
        Me.DP1.Paleta = Nothing
        Me.TableLayoutPanel1.SetRowSpan(Me.DP1, 2)
        Me.DP1.Size = New System.Drawing.Size(504, 441)
        Me.DP1.TabIndex = 14
        Me.DP1.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'Crud1
        '
        Me.Crud1.BotoneraABM = Me.BTAbm
        Me.Crud1.BotoneraAceptar = Me.BTAceptar
        Me.Crud1.DPABM = Me.DP1
        Me.Crud1.Estado = BaseForms.ModosABM.Consultar
        Me.Crud1.FPABM = Nothing
        Me.Crud1.FTABM = Me.FTB1
        Me.Crud1.GrillaABM = Me.DGEntradas
        Me.Crud1.PH = Nothing
        '
        'FrmABMExportacionesEntradas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 511)
        Me.Estado_Info = BaseForms.FrmBase.TipoBarraDeEstado.SiRegistrosAlCargar
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmABMExportacionesEntradas"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Entradas"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DGEntradas As BaseForms.Grilla
    Friend WithEvents BTSalir As BaseForms.Botonera
    Friend WithEvents BTAceptar As BaseForms.Botonera
    Friend WithEvents FTB1 As BaseForms.FilterTextBox
    Friend WithEvents BTAbm As BaseForms.Botonera
    Friend WithEvents DP1 As BaseForms.DataPanel
    Friend WithEvents Crud1 As BaseForms.CRUD
End Class
