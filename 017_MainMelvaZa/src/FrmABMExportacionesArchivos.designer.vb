<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmABMExportacionesArchivos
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
        components = New System.ComponentModel.Container()
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        BTAbm = New BaseForms.Botonera()
        DGArchivos = New BaseForms.Grilla()
        DP = New BaseForms.DataPanel()
        BTAceptar = New BaseForms.Botonera()
        BTSalir = New BaseForms.Botonera()
        DGSalidas = New BaseForms.Grilla()
        FilterTextBox1 = New BaseForms.FilterTextBox()
        Crud1 = New BaseForms.CRUD(components)
        CType(Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(TableLayoutPanel1)
        Panel1.Margin = New Padding(4)
        Panel1.Size = New Size(1008, 667)
        Panel1.TabIndex = 0
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.BackColor = Color.Transparent
        TableLayoutPanel1.ColumnCount = 3
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 30.15873F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34.22619F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35.71429F))
        TableLayoutPanel1.Controls.Add(BTAbm, 0, 3)
        TableLayoutPanel1.Controls.Add(DGArchivos, 0, 1)
        TableLayoutPanel1.Controls.Add(DP, 1, 0)
        TableLayoutPanel1.Controls.Add(BTAceptar, 0, 3)
        TableLayoutPanel1.Controls.Add(BTSalir, 2, 3)
        TableLayoutPanel1.Controls.Add(DGSalidas, 1, 1)
        TableLayoutPanel1.Controls.Add(FilterTextBox1, 0, 0)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Margin = New Padding(4)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 4
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 18.47015F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 81.52985F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.Size = New Size(1008, 667)
        TableLayoutPanel1.TabIndex = 3
        ' 
        ' BTAbm
        ' 
        BTAbm.Alineado = FlowDirection.LeftToRight
        BTAbm.AutoSize = True
        BTAbm.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTAbm.BackColor = Color.Transparent
        BTAbm.Location = New Point(1, 588)
        BTAbm.Margin = New Padding(1, 0, 1, 0)
        BTAbm.MinimumSize = New Size(189, 40)
        BTAbm.Name = "BTAbm"
        BTAbm.Padding = New Padding(1)
        BTAbm.Size = New Size(216, 78)
        BTAbm.TabIndex = 11
        BTAbm.Tipo = BaseForms.TiposDeBotoneras.Custom
        ' 
        ' DGArchivos
        ' 
        DGArchivos.BorderStyle = BorderStyle.FixedSingle
        DGArchivos.CalculaTotales = False
        DGArchivos.Dock = DockStyle.Fill
        DGArchivos.EnterComoTABConsulta = True
        DGArchivos.EnterComoTABEdicion = True
        DGArchivos.Even = Color.Empty
        DGArchivos.FijarTitulo = False
        DGArchivos.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DGArchivos.HuboCambios = False
        DGArchivos.Location = New Point(4, 58)
        DGArchivos.Margin = New Padding(4)
        DGArchivos.ModoPresentacion = False
        DGArchivos.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DGArchivos.MostrarBuscador = False
        DGArchivos.MuestraCabeceraDeFila = True
        DGArchivos.Name = "DGArchivos"
        DGArchivos.OcultarColumnas = False
        DGArchivos.Odd = Color.Empty
        DGArchivos.PermitirReajustarTamañoFilas = True
        DGArchivos.Pie = ""
        DGArchivos.PuedeAgregar = True
        DGArchivos.PuedeEliminar = True
        TableLayoutPanel1.SetRowSpan(DGArchivos, 2)
        DGArchivos.Scrolleable = False
        DGArchivos.Size = New Size(295, 526)
        DGArchivos.TabIndex = 4
        DGArchivos.Tag = ""
        DGArchivos.Tipo = BaseForms.TiposDeGrillas.Consulta
        DGArchivos.Titulo = "Archivos"
        ' 
        ' DP
        ' 
        DP.BorderStyle = BorderStyle.FixedSingle
        DP.Caption = "Cabecera Archivos"
        TableLayoutPanel1.SetColumnSpan(DP, 2)
        DP.Dock = DockStyle.Fill
        DP.Estado = BaseForms.EstadosPanel.SoloConsulta
        DP.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DP.GrillaEnlazada = DGArchivos
        DP.Location = New Point(307, 4)
        DP.Margin = New Padding(4)
        DP.Name = "DP"
        DP.Paleta = Nothing
        TableLayoutPanel1.SetRowSpan(DP, 2)
        DP.Size = New Size(697, 144)
        DP.TabIndex = 0
        DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        ' 
        ' BTAceptar
        ' 
        BTAceptar.Alineado = FlowDirection.LeftToRight
        BTAceptar.AutoSize = True
        BTAceptar.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTAceptar.BackColor = Color.Transparent
        BTAceptar.Location = New Point(304, 588)
        BTAceptar.Margin = New Padding(1, 0, 1, 0)
        BTAceptar.MinimumSize = New Size(189, 40)
        BTAceptar.Name = "BTAceptar"
        BTAceptar.Padding = New Padding(1)
        BTAceptar.Size = New Size(216, 40)
        BTAceptar.TabIndex = 1
        BTAceptar.Tipo = BaseForms.TiposDeBotoneras.BotonSinAyuda
        ' 
        ' BTSalir
        ' 
        BTSalir.Alineado = FlowDirection.LeftToRight
        BTSalir.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BTSalir.AutoSize = True
        BTSalir.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTSalir.BackColor = Color.Transparent
        BTSalir.Location = New Point(684, 588)
        BTSalir.Margin = New Padding(1, 0, 1, 0)
        BTSalir.MinimumSize = New Size(189, 40)
        BTSalir.Name = "BTSalir"
        BTSalir.Padding = New Padding(1)
        BTSalir.Size = New Size(323, 40)
        BTSalir.TabIndex = 2
        BTSalir.Tipo = BaseForms.TiposDeBotoneras.BotonSinAyudaAlSalir
        ' 
        ' DGSalidas
        ' 
        DGSalidas.BorderStyle = BorderStyle.FixedSingle
        DGSalidas.CalculaTotales = False
        TableLayoutPanel1.SetColumnSpan(DGSalidas, 2)
        DGSalidas.Dock = DockStyle.Fill
        DGSalidas.EnterComoTABConsulta = True
        DGSalidas.EnterComoTABEdicion = True
        DGSalidas.Even = Color.Empty
        DGSalidas.FijarTitulo = False
        DGSalidas.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DGSalidas.HuboCambios = False
        DGSalidas.Location = New Point(307, 156)
        DGSalidas.Margin = New Padding(4)
        DGSalidas.ModoPresentacion = False
        DGSalidas.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DGSalidas.MostrarBuscador = False
        DGSalidas.MuestraCabeceraDeFila = True
        DGSalidas.Name = "DGSalidas"
        DGSalidas.OcultarColumnas = False
        DGSalidas.Odd = Color.Empty
        DGSalidas.PermitirReajustarTamañoFilas = True
        DGSalidas.Pie = ""
        DGSalidas.PuedeAgregar = True
        DGSalidas.PuedeEliminar = True
        DGSalidas.Scrolleable = False
        DGSalidas.Size = New Size(697, 428)
        DGSalidas.TabIndex = 3
        DGSalidas.Tag = ""
        DGSalidas.Tipo = BaseForms.TiposDeGrillas.Consulta
        DGSalidas.Titulo = "Salidas"
        ' 
        ' FilterTextBox1
        ' 
        FilterTextBox1.BackColor = Color.Transparent
        FilterTextBox1.ConAsistente = False
        FilterTextBox1.ConFiltros = False
        FilterTextBox1.Dock = DockStyle.Fill
        FilterTextBox1.Grilla = DGArchivos
        FilterTextBox1.Location = New Point(4, 4)
        FilterTextBox1.Margin = New Padding(4)
        FilterTextBox1.MinimumSize = New Size(3, 44)
        FilterTextBox1.Name = "FilterTextBox1"
        FilterTextBox1.Size = New Size(295, 46)
        FilterTextBox1.TabIndex = 12
        FilterTextBox1.Tag = ""
        FilterTextBox1.Texto = ""
        ' 
        ' Crud1
        ' 
        Crud1.BotoneraABM = BTAbm
        Crud1.BotoneraAceptar = BTAceptar
        Crud1.DPABM = DP
        Crud1.Estado = BaseForms.Estados.Consulta
        Crud1.FPABM = Nothing
        Crud1.FTABM = FilterTextBox1
        Crud1.GrillaABM = DGArchivos
        Crud1.PH = Nothing
        ' 
        ' FrmABMExportacionesArchivos
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1008, 689)
        Estado_Info = BaseForms.EstadosInfo.SinCambios
        Margin = New Padding(4)
        Name = "FrmABMExportacionesArchivos"
        StateCommon.Header.Content.LongText.Font = New Font("Segoe UI", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        StateCommon.Header.Content.ShortText.Font = New Font("Segoe UI", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Text = "Archivos"
        CType(Panel1, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents BTAceptar As BaseForms.Botonera
    Friend WithEvents BTSalir As BaseForms.Botonera
    Friend WithEvents DGSalidas As BaseForms.Grilla
    Friend WithEvents DGArchivos As BaseForms.Grilla
    Friend WithEvents BTAbm As BaseForms.Botonera
    Friend WithEvents Crud1 As BaseForms.CRUD
    Friend WithEvents FilterTextBox1 As BaseForms.FilterTextBox
End Class
