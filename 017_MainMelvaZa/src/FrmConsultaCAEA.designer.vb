<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConsultaCAEA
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
        Me.BTSalir = New BaseForms.Botonera()
        Me.btAcciones = New BaseForms.Botonera()
        Me.FP = New BaseForms.FilterPanel()
        Me.DGCAEA = New BaseForms.Grilla()
        Me.DGCompro = New BaseForms.Grilla()
        Me.pagDatos = New Krypton.Navigator.KryptonPage()
        Me.txtInfo = New Krypton.Toolkit.KryptonTextBox()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.30029!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.85926!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.84044!))
        Me.TableLayoutPanel1.Controls.Add(Me.BTSalir, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.btAcciones, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DGCAEA, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DGCompro, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtInfo, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.80702!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 54.5809!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.61209!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'BTSalir
        '
        Me.BTSalir.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTSalir.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTSalir.AutoSize = True
        Me.BTSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTSalir.BackColor = System.Drawing.Color.Transparent
        Me.BTSalir.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTSalir.Location = New System.Drawing.Point(845, 621)
        Me.BTSalir.Margin = New System.Windows.Forms.Padding(1)
        Me.BTSalir.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTSalir.Name = "BTSalir"
        Me.BTSalir.Padding = New System.Windows.Forms.Padding(1)
        Me.BTSalir.Size = New System.Drawing.Size(162, 42)
        Me.BTSalir.TabIndex = 2
        Me.BTSalir.Tipo = BaseForms.TiposDeBotoneras.Salir
        '
        'btAcciones
        '
        Me.btAcciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.btAcciones.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btAcciones.AutoSize = True
        Me.btAcciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btAcciones.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.btAcciones, 2)
        Me.btAcciones.Location = New System.Drawing.Point(1, 621)
        Me.btAcciones.Margin = New System.Windows.Forms.Padding(1)
        Me.btAcciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.btAcciones.Name = "btAcciones"
        Me.btAcciones.Padding = New System.Windows.Forms.Padding(1)
        Me.btAcciones.Size = New System.Drawing.Size(246, 42)
        Me.btAcciones.TabIndex = 8
        Me.btAcciones.Tipo = BaseForms.TiposDeBotoneras.Acciones
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 3)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Top
        Me.FP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1002, 101)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 9
        Me.FP.Titulo = ""
        '
        'DGCAEA
        '
        Me.DGCAEA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGCAEA.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGCAEA, 3)
        Me.DGCAEA.ConPaginado = False
        Me.DGCAEA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGCAEA.EnterComoTABConsulta = True
        Me.DGCAEA.EnterComoTABEdicion = True
        Me.DGCAEA.Even = System.Drawing.Color.Empty
        Me.DGCAEA.FijarTitulo = False
        Me.DGCAEA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGCAEA.HuboCambios = False
        Me.DGCAEA.Location = New System.Drawing.Point(3, 110)
        Me.DGCAEA.ModoPresentacion = False
        Me.DGCAEA.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGCAEA.MostrarBuscador = True
        Me.DGCAEA.MostrarBuscadorAutomaticamente = True
        Me.DGCAEA.MostrarBuscadorEditable = False
        Me.DGCAEA.MuestraCabeceraDeFila = True
        Me.DGCAEA.Name = "DGCAEA"
        Me.DGCAEA.OcultarColumnas = False
        Me.DGCAEA.Odd = System.Drawing.Color.Empty
        Me.DGCAEA.PermitirReajustarTamañoFilas = True
        Me.DGCAEA.Pie = ""
        Me.DGCAEA.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGCAEA.PuedeAgregar = True
        Me.DGCAEA.PuedeEliminar = True
        Me.DGCAEA.Scrolleable = False
        Me.DGCAEA.Size = New System.Drawing.Size(1002, 111)
        Me.DGCAEA.TabIndex = 10
        Me.DGCAEA.Tipo = BaseForms.TiposDeGrillas.Libre
        Me.DGCAEA.Titulo = ""
        Me.DGCAEA.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DGCompro
        '
        Me.DGCompro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGCompro.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGCompro, 3)
        Me.DGCompro.ConPaginado = False
        Me.DGCompro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGCompro.EnterComoTABConsulta = True
        Me.DGCompro.EnterComoTABEdicion = True
        Me.DGCompro.Even = System.Drawing.Color.Empty
        Me.DGCompro.FijarTitulo = False
        Me.DGCompro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGCompro.HuboCambios = False
        Me.DGCompro.Location = New System.Drawing.Point(3, 227)
        Me.DGCompro.ModoPresentacion = False
        Me.DGCompro.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGCompro.MostrarBuscador = True
        Me.DGCompro.MostrarBuscadorAutomaticamente = True
        Me.DGCompro.MostrarBuscadorEditable = False
        Me.DGCompro.MuestraCabeceraDeFila = True
        Me.DGCompro.Name = "DGCompro"
        Me.DGCompro.OcultarColumnas = False
        Me.DGCompro.Odd = System.Drawing.Color.Empty
        Me.DGCompro.PermitirReajustarTamañoFilas = True
        Me.DGCompro.Pie = ""
        Me.DGCompro.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGCompro.PuedeAgregar = True
        Me.DGCompro.PuedeEliminar = True
        Me.DGCompro.Scrolleable = False
        Me.DGCompro.Size = New System.Drawing.Size(1002, 274)
        Me.DGCompro.TabIndex = 11
        Me.DGCompro.Tipo = BaseForms.TiposDeGrillas.Libre
        Me.DGCompro.Titulo = ""
        Me.DGCompro.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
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
        Me.pagDatos.ToolTipTitle = "Pagina con Chromefull"
        Me.pagDatos.UniqueName = "d"
        '
        'txtInfo
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtInfo, 3)
        Me.txtInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInfo.Location = New System.Drawing.Point(3, 507)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInfo.Size = New System.Drawing.Size(1002, 110)
        Me.txtInfo.TabIndex = 12
        '
        'FrmConsultaCAEA
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = ""
        Me.Name = "FrmConsultaCAEA"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Consulta CAEA"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.pagDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BTSalir As BaseForms.Botonera
    Friend WithEvents pagDatos As Krypton.Navigator.KryptonPage
    Friend WithEvents btAcciones As BaseForms.Botonera
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents DGCAEA As BaseForms.Grilla
    Friend WithEvents DGCompro As BaseForms.Grilla
    Friend WithEvents txtInfo As Krypton.Toolkit.KryptonTextBox
End Class
