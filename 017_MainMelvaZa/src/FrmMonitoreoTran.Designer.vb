<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMonitoreoTran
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMonitoreoTran))
        Me.tlpPrincipal = New System.Windows.Forms.TableLayoutPanel()
        Me.nav = New Krypton.Docking.KryptonDockableNavigator()
        Me.pagProductos = New Krypton.Navigator.KryptonPage()
        Me.tlpProductos = New System.Windows.Forms.TableLayoutPanel()
        Me.dgProdArchivosTran = New BaseForms.Grilla()
        Me.dgProdFtp = New BaseForms.Grilla()
        Me.dpProdDetalleArchivo = New BaseForms.DataPanel()
        Me.tlpProductosGrillas = New System.Windows.Forms.TableLayoutPanel()
        Me.dgProdArticulosLocal = New BaseForms.Grilla()
        Me.dgProdArticulosFtp = New BaseForms.Grilla()
        Me.pagRemStock = New Krypton.Navigator.KryptonPage()
        Me.tlpRemStock = New System.Windows.Forms.TableLayoutPanel()
        Me.dgRemStkArchivosTran = New BaseForms.Grilla()
        Me.dgRemStkFtp = New BaseForms.Grilla()
        Me.pagRemVal = New Krypton.Navigator.KryptonPage()
        Me.tlpRemVal = New System.Windows.Forms.TableLayoutPanel()
        Me.dgRemValRemitos = New BaseForms.Grilla()
        Me.dgRemValFtp = New BaseForms.Grilla()
        Me.dgRemValArchivosTran = New BaseForms.Grilla()
        Me.pagPrecios = New Krypton.Navigator.KryptonPage()
        Me.tlpPrecios = New System.Windows.Forms.TableLayoutPanel()
        Me.navPreciosGrillas = New Krypton.Docking.KryptonDockableNavigator()
        Me.dgPreciosFtp = New BaseForms.Grilla()
        Me.dpPreciosDetalleArchivo = New BaseForms.DataPanel()
        Me.dgPreciosArchivosTran = New BaseForms.Grilla()
        Me.tbmPreciosXmlFtp = New BaseForms.TextBoxMemo()
        Me.pagLiquidaciones = New Krypton.Navigator.KryptonPage()
        Me.tlpLiquidaciones = New System.Windows.Forms.TableLayoutPanel()
        Me.navLiquiFtpGrillas = New Krypton.Docking.KryptonDockableNavigator()
        Me.dgLiquiFtp = New BaseForms.Grilla()
        Me.dgLiquiArchivosTran = New BaseForms.Grilla()
        Me.pagPedidos = New Krypton.Navigator.KryptonPage()
        Me.tlpPedidos = New System.Windows.Forms.TableLayoutPanel()
        Me.navPedidosFtpGrillas = New Krypton.Docking.KryptonDockableNavigator()
        Me.dgPedidosFtp = New BaseForms.Grilla()
        Me.dgPedidosArchivosTran = New BaseForms.Grilla()
        Me.btGeneral = New BaseForms.Botonera()
        Me.btOpciones = New BaseForms.Botonera()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tlpPrincipal.SuspendLayout()
        CType(Me.nav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.nav.SuspendLayout()
        CType(Me.pagProductos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagProductos.SuspendLayout()
        Me.tlpProductos.SuspendLayout()
        Me.tlpProductosGrillas.SuspendLayout()
        CType(Me.pagRemStock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagRemStock.SuspendLayout()
        Me.tlpRemStock.SuspendLayout()
        CType(Me.pagRemVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagRemVal.SuspendLayout()
        Me.tlpRemVal.SuspendLayout()
        CType(Me.pagPrecios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagPrecios.SuspendLayout()
        Me.tlpPrecios.SuspendLayout()
        CType(Me.navPreciosGrillas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navPreciosGrillas.SuspendLayout()
        CType(Me.pagLiquidaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagLiquidaciones.SuspendLayout()
        Me.tlpLiquidaciones.SuspendLayout()
        CType(Me.navLiquiFtpGrillas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navLiquiFtpGrillas.SuspendLayout()
        CType(Me.pagPedidos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagPedidos.SuspendLayout()
        Me.tlpPedidos.SuspendLayout()
        CType(Me.navPedidosFtpGrillas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navPedidosFtpGrillas.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.tlpPrincipal)
        Me.Panel1.Size = New System.Drawing.Size(1008, 665)
        Me.Panel1.TabIndex = 0
        '
        'tlpPrincipal
        '
        Me.tlpPrincipal.BackColor = System.Drawing.Color.Transparent
        Me.tlpPrincipal.ColumnCount = 2
        Me.tlpPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpPrincipal.Controls.Add(Me.nav, 0, 0)
        Me.tlpPrincipal.Controls.Add(Me.btGeneral, 1, 1)
        Me.tlpPrincipal.Controls.Add(Me.btOpciones, 0, 1)
        Me.tlpPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPrincipal.Location = New System.Drawing.Point(0, 0)
        Me.tlpPrincipal.Name = "tlpPrincipal"
        Me.tlpPrincipal.RowCount = 2
        Me.tlpPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 19.0!))
        Me.tlpPrincipal.Size = New System.Drawing.Size(1008, 665)
        Me.tlpPrincipal.TabIndex = 0
        '
        'nav
        '
        Me.tlpPrincipal.SetColumnSpan(Me.nav, 2)
        Me.nav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nav.Location = New System.Drawing.Point(3, 3)
        Me.nav.Name = "nav"
        Me.nav.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagProductos, Me.pagRemStock, Me.pagRemVal, Me.pagPrecios, Me.pagLiquidaciones, Me.pagPedidos})
        Me.nav.SelectedIndex = 0
        Me.nav.Size = New System.Drawing.Size(1002, 615)
        Me.nav.TabIndex = 1
        Me.nav.Text = "KryptonDockableNavigator1"
        '
        'pagProductos
        '
        Me.pagProductos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagProductos.Controls.Add(Me.tlpProductos)
        Me.pagProductos.Flags = 65534
        Me.pagProductos.ImageSmall = CType(resources.GetObject("pagProductos.ImageSmall"), System.Drawing.Bitmap)
        Me.pagProductos.LastVisibleSet = True
        Me.pagProductos.MinimumSize = New System.Drawing.Size(44, 47)
        Me.pagProductos.Name = "pagProductos"
        Me.pagProductos.Size = New System.Drawing.Size(1000, 574)
        Me.pagProductos.StateCommon.Panel.Color1 = System.Drawing.Color.Transparent
        Me.pagProductos.Text = "Productos"
        Me.pagProductos.ToolTipTitle = "Productos"
        Me.pagProductos.UniqueName = "b9034a5ee8a64c84933bb485ff47de49"
        '
        'tlpProductos
        '
        Me.tlpProductos.BackColor = System.Drawing.Color.Transparent
        Me.tlpProductos.ColumnCount = 3
        Me.tlpProductos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpProductos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpProductos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpProductos.Controls.Add(Me.dgProdArchivosTran, 0, 0)
        Me.tlpProductos.Controls.Add(Me.dgProdFtp, 2, 0)
        Me.tlpProductos.Controls.Add(Me.dpProdDetalleArchivo, 1, 0)
        Me.tlpProductos.Controls.Add(Me.tlpProductosGrillas, 0, 1)
        Me.tlpProductos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpProductos.Location = New System.Drawing.Point(0, 0)
        Me.tlpProductos.Name = "tlpProductos"
        Me.tlpProductos.RowCount = 2
        Me.tlpProductos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tlpProductos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpProductos.Size = New System.Drawing.Size(1000, 574)
        Me.tlpProductos.TabIndex = 0
        '
        'dgProdArchivosTran
        '
        Me.dgProdArchivosTran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgProdArchivosTran.CalculaTotales = False
        Me.dgProdArchivosTran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgProdArchivosTran.EnterComoTABConsulta = True
        Me.dgProdArchivosTran.EnterComoTABEdicion = True
        Me.dgProdArchivosTran.Even = System.Drawing.Color.Empty
        Me.dgProdArchivosTran.FijarTitulo = True
        Me.dgProdArchivosTran.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgProdArchivosTran.HuboCambios = False
        Me.dgProdArchivosTran.Location = New System.Drawing.Point(3, 3)
        Me.dgProdArchivosTran.ModoPresentacion = False
        Me.dgProdArchivosTran.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgProdArchivosTran.MostrarBuscador = False
        Me.dgProdArchivosTran.MostrarBuscadorAutomaticamente = True
        Me.dgProdArchivosTran.MuestraCabeceraDeFila = True
        Me.dgProdArchivosTran.Name = "dgProdArchivosTran"
        Me.dgProdArchivosTran.OcultarColumnas = False
        Me.dgProdArchivosTran.Odd = System.Drawing.Color.Empty
        Me.dgProdArchivosTran.PermitirReajustarTamañoFilas = True
        Me.dgProdArchivosTran.Pie = ""
        Me.dgProdArchivosTran.PuedeAgregar = True
        Me.dgProdArchivosTran.PuedeEliminar = True
        Me.dgProdArchivosTran.Scrolleable = False
        Me.dgProdArchivosTran.Size = New System.Drawing.Size(294, 252)
        Me.dgProdArchivosTran.TabIndex = 0
        Me.dgProdArchivosTran.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgProdArchivosTran.Titulo = "Grilla"
        '
        'dgProdFtp
        '
        Me.dgProdFtp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgProdFtp.CalculaTotales = False
        Me.dgProdFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgProdFtp.EnterComoTABConsulta = True
        Me.dgProdFtp.EnterComoTABEdicion = True
        Me.dgProdFtp.Even = System.Drawing.Color.Empty
        Me.dgProdFtp.FijarTitulo = True
        Me.dgProdFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgProdFtp.HuboCambios = False
        Me.dgProdFtp.Location = New System.Drawing.Point(703, 3)
        Me.dgProdFtp.ModoPresentacion = False
        Me.dgProdFtp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgProdFtp.MostrarBuscador = False
        Me.dgProdFtp.MostrarBuscadorAutomaticamente = True
        Me.dgProdFtp.MuestraCabeceraDeFila = True
        Me.dgProdFtp.Name = "dgProdFtp"
        Me.dgProdFtp.OcultarColumnas = False
        Me.dgProdFtp.Odd = System.Drawing.Color.Empty
        Me.dgProdFtp.PermitirReajustarTamañoFilas = True
        Me.dgProdFtp.Pie = ""
        Me.dgProdFtp.PuedeAgregar = True
        Me.dgProdFtp.PuedeEliminar = True
        Me.dgProdFtp.Scrolleable = False
        Me.dgProdFtp.Size = New System.Drawing.Size(294, 252)
        Me.dgProdFtp.TabIndex = 1
        Me.dgProdFtp.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgProdFtp.Titulo = "Grilla ftp"
        '
        'dpProdDetalleArchivo
        '
        Me.dpProdDetalleArchivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dpProdDetalleArchivo.Caption = ""
        Me.dpProdDetalleArchivo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dpProdDetalleArchivo.Estado = BaseForms.EstadosPanel.Consulta
        Me.dpProdDetalleArchivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpProdDetalleArchivo.GrillaEnlazada = Nothing
        Me.dpProdDetalleArchivo.Location = New System.Drawing.Point(303, 3)
        Me.dpProdDetalleArchivo.Name = "dpProdDetalleArchivo"
        Me.dpProdDetalleArchivo.Paleta = Nothing
        Me.dpProdDetalleArchivo.Size = New System.Drawing.Size(394, 252)
        Me.dpProdDetalleArchivo.TabIndex = 2
        Me.dpProdDetalleArchivo.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'tlpProductosGrillas
        '
        Me.tlpProductosGrillas.ColumnCount = 2
        Me.tlpProductos.SetColumnSpan(Me.tlpProductosGrillas, 3)
        Me.tlpProductosGrillas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpProductosGrillas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpProductosGrillas.Controls.Add(Me.dgProdArticulosLocal, 0, 0)
        Me.tlpProductosGrillas.Controls.Add(Me.dgProdArticulosFtp, 1, 0)
        Me.tlpProductosGrillas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpProductosGrillas.Location = New System.Drawing.Point(3, 261)
        Me.tlpProductosGrillas.Name = "tlpProductosGrillas"
        Me.tlpProductosGrillas.RowCount = 1
        Me.tlpProductosGrillas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpProductosGrillas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 290.0!))
        Me.tlpProductosGrillas.Size = New System.Drawing.Size(994, 310)
        Me.tlpProductosGrillas.TabIndex = 3
        '
        'dgProdArticulosLocal
        '
        Me.dgProdArticulosLocal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgProdArticulosLocal.CalculaTotales = False
        Me.dgProdArticulosLocal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgProdArticulosLocal.EnterComoTABConsulta = True
        Me.dgProdArticulosLocal.EnterComoTABEdicion = True
        Me.dgProdArticulosLocal.Even = System.Drawing.Color.Empty
        Me.dgProdArticulosLocal.FijarTitulo = True
        Me.dgProdArticulosLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgProdArticulosLocal.HuboCambios = False
        Me.dgProdArticulosLocal.Location = New System.Drawing.Point(3, 3)
        Me.dgProdArticulosLocal.ModoPresentacion = False
        Me.dgProdArticulosLocal.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgProdArticulosLocal.MostrarBuscador = False
        Me.dgProdArticulosLocal.MostrarBuscadorAutomaticamente = True
        Me.dgProdArticulosLocal.MuestraCabeceraDeFila = True
        Me.dgProdArticulosLocal.Name = "dgProdArticulosLocal"
        Me.dgProdArticulosLocal.OcultarColumnas = False
        Me.dgProdArticulosLocal.Odd = System.Drawing.Color.Empty
        Me.dgProdArticulosLocal.PermitirReajustarTamañoFilas = True
        Me.dgProdArticulosLocal.Pie = ""
        Me.dgProdArticulosLocal.PuedeAgregar = True
        Me.dgProdArticulosLocal.PuedeEliminar = True
        Me.dgProdArticulosLocal.Scrolleable = False
        Me.dgProdArticulosLocal.Size = New System.Drawing.Size(491, 304)
        Me.dgProdArticulosLocal.TabIndex = 0
        Me.dgProdArticulosLocal.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgProdArticulosLocal.Titulo = "Grilla"
        '
        'dgProdArticulosFtp
        '
        Me.dgProdArticulosFtp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgProdArticulosFtp.CalculaTotales = False
        Me.dgProdArticulosFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgProdArticulosFtp.EnterComoTABConsulta = True
        Me.dgProdArticulosFtp.EnterComoTABEdicion = True
        Me.dgProdArticulosFtp.Even = System.Drawing.Color.Empty
        Me.dgProdArticulosFtp.FijarTitulo = True
        Me.dgProdArticulosFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgProdArticulosFtp.HuboCambios = False
        Me.dgProdArticulosFtp.Location = New System.Drawing.Point(500, 3)
        Me.dgProdArticulosFtp.ModoPresentacion = False
        Me.dgProdArticulosFtp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgProdArticulosFtp.MostrarBuscador = False
        Me.dgProdArticulosFtp.MostrarBuscadorAutomaticamente = True
        Me.dgProdArticulosFtp.MuestraCabeceraDeFila = True
        Me.dgProdArticulosFtp.Name = "dgProdArticulosFtp"
        Me.dgProdArticulosFtp.OcultarColumnas = False
        Me.dgProdArticulosFtp.Odd = System.Drawing.Color.Empty
        Me.dgProdArticulosFtp.PermitirReajustarTamañoFilas = True
        Me.dgProdArticulosFtp.Pie = ""
        Me.dgProdArticulosFtp.PuedeAgregar = True
        Me.dgProdArticulosFtp.PuedeEliminar = True
        Me.dgProdArticulosFtp.Scrolleable = False
        Me.dgProdArticulosFtp.Size = New System.Drawing.Size(491, 304)
        Me.dgProdArticulosFtp.TabIndex = 1
        Me.dgProdArticulosFtp.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgProdArticulosFtp.Titulo = "Grilla ftp"
        '
        'pagRemStock
        '
        Me.pagRemStock.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagRemStock.Controls.Add(Me.tlpRemStock)
        Me.pagRemStock.Flags = 65534
        Me.pagRemStock.ImageSmall = CType(resources.GetObject("pagRemStock.ImageSmall"), System.Drawing.Bitmap)
        Me.pagRemStock.LastVisibleSet = True
        Me.pagRemStock.MinimumSize = New System.Drawing.Size(44, 47)
        Me.pagRemStock.Name = "pagRemStock"
        Me.pagRemStock.Size = New System.Drawing.Size(1000, 574)
        Me.pagRemStock.Text = "Remitos Stock"
        Me.pagRemStock.ToolTipTitle = "Page ToolTip"
        Me.pagRemStock.UniqueName = "4efe9932fc0d4f5d89099d3d283d2ba7"
        '
        'tlpRemStock
        '
        Me.tlpRemStock.BackColor = System.Drawing.Color.Transparent
        Me.tlpRemStock.ColumnCount = 2
        Me.tlpRemStock.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpRemStock.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpRemStock.Controls.Add(Me.dgRemStkArchivosTran, 0, 0)
        Me.tlpRemStock.Controls.Add(Me.dgRemStkFtp, 1, 0)
        Me.tlpRemStock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRemStock.Location = New System.Drawing.Point(0, 0)
        Me.tlpRemStock.Name = "tlpRemStock"
        Me.tlpRemStock.RowCount = 1
        Me.tlpRemStock.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRemStock.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 538.0!))
        Me.tlpRemStock.Size = New System.Drawing.Size(1000, 574)
        Me.tlpRemStock.TabIndex = 1
        '
        'dgRemStkArchivosTran
        '
        Me.dgRemStkArchivosTran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgRemStkArchivosTran.CalculaTotales = False
        Me.dgRemStkArchivosTran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRemStkArchivosTran.EnterComoTABConsulta = True
        Me.dgRemStkArchivosTran.EnterComoTABEdicion = True
        Me.dgRemStkArchivosTran.Even = System.Drawing.Color.Empty
        Me.dgRemStkArchivosTran.FijarTitulo = True
        Me.dgRemStkArchivosTran.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgRemStkArchivosTran.HuboCambios = False
        Me.dgRemStkArchivosTran.Location = New System.Drawing.Point(3, 3)
        Me.dgRemStkArchivosTran.ModoPresentacion = False
        Me.dgRemStkArchivosTran.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgRemStkArchivosTran.MostrarBuscador = False
        Me.dgRemStkArchivosTran.MostrarBuscadorAutomaticamente = True
        Me.dgRemStkArchivosTran.MuestraCabeceraDeFila = True
        Me.dgRemStkArchivosTran.Name = "dgRemStkArchivosTran"
        Me.dgRemStkArchivosTran.OcultarColumnas = False
        Me.dgRemStkArchivosTran.Odd = System.Drawing.Color.Empty
        Me.dgRemStkArchivosTran.PermitirReajustarTamañoFilas = True
        Me.dgRemStkArchivosTran.Pie = ""
        Me.dgRemStkArchivosTran.PuedeAgregar = True
        Me.dgRemStkArchivosTran.PuedeEliminar = True
        Me.dgRemStkArchivosTran.Scrolleable = False
        Me.dgRemStkArchivosTran.Size = New System.Drawing.Size(694, 568)
        Me.dgRemStkArchivosTran.TabIndex = 1
        Me.dgRemStkArchivosTran.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgRemStkArchivosTran.Titulo = "Grilla"
        '
        'dgRemStkFtp
        '
        Me.dgRemStkFtp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgRemStkFtp.CalculaTotales = False
        Me.dgRemStkFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRemStkFtp.EnterComoTABConsulta = True
        Me.dgRemStkFtp.EnterComoTABEdicion = True
        Me.dgRemStkFtp.Even = System.Drawing.Color.Empty
        Me.dgRemStkFtp.FijarTitulo = True
        Me.dgRemStkFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgRemStkFtp.HuboCambios = False
        Me.dgRemStkFtp.Location = New System.Drawing.Point(703, 3)
        Me.dgRemStkFtp.ModoPresentacion = False
        Me.dgRemStkFtp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgRemStkFtp.MostrarBuscador = False
        Me.dgRemStkFtp.MostrarBuscadorAutomaticamente = True
        Me.dgRemStkFtp.MuestraCabeceraDeFila = True
        Me.dgRemStkFtp.Name = "dgRemStkFtp"
        Me.dgRemStkFtp.OcultarColumnas = False
        Me.dgRemStkFtp.Odd = System.Drawing.Color.Empty
        Me.dgRemStkFtp.PermitirReajustarTamañoFilas = True
        Me.dgRemStkFtp.Pie = ""
        Me.dgRemStkFtp.PuedeAgregar = True
        Me.dgRemStkFtp.PuedeEliminar = True
        Me.dgRemStkFtp.Scrolleable = False
        Me.dgRemStkFtp.Size = New System.Drawing.Size(294, 568)
        Me.dgRemStkFtp.TabIndex = 2
        Me.dgRemStkFtp.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgRemStkFtp.Titulo = "Grilla ftp"
        '
        'pagRemVal
        '
        Me.pagRemVal.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagRemVal.Controls.Add(Me.tlpRemVal)
        Me.pagRemVal.Flags = 65534
        Me.pagRemVal.ImageSmall = CType(resources.GetObject("pagRemVal.ImageSmall"), System.Drawing.Bitmap)
        Me.pagRemVal.LastVisibleSet = True
        Me.pagRemVal.MinimumSize = New System.Drawing.Size(44, 47)
        Me.pagRemVal.Name = "pagRemVal"
        Me.pagRemVal.Size = New System.Drawing.Size(1000, 574)
        Me.pagRemVal.Text = "Remitos Valorizados"
        Me.pagRemVal.ToolTipTitle = "Page ToolTip"
        Me.pagRemVal.UniqueName = "ed10315e05944edd81ab564456d312e0"
        '
        'tlpRemVal
        '
        Me.tlpRemVal.BackColor = System.Drawing.Color.Transparent
        Me.tlpRemVal.ColumnCount = 2
        Me.tlpRemVal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpRemVal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpRemVal.Controls.Add(Me.dgRemValRemitos, 0, 1)
        Me.tlpRemVal.Controls.Add(Me.dgRemValFtp, 0, 0)
        Me.tlpRemVal.Controls.Add(Me.dgRemValArchivosTran, 0, 0)
        Me.tlpRemVal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRemVal.Location = New System.Drawing.Point(0, 0)
        Me.tlpRemVal.Name = "tlpRemVal"
        Me.tlpRemVal.RowCount = 2
        Me.tlpRemVal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tlpRemVal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpRemVal.Size = New System.Drawing.Size(1000, 574)
        Me.tlpRemVal.TabIndex = 1
        '
        'dgRemValRemitos
        '
        Me.dgRemValRemitos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgRemValRemitos.CalculaTotales = False
        Me.tlpRemVal.SetColumnSpan(Me.dgRemValRemitos, 2)
        Me.dgRemValRemitos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRemValRemitos.EnterComoTABConsulta = True
        Me.dgRemValRemitos.EnterComoTABEdicion = True
        Me.dgRemValRemitos.Even = System.Drawing.Color.Empty
        Me.dgRemValRemitos.FijarTitulo = True
        Me.dgRemValRemitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgRemValRemitos.HuboCambios = False
        Me.dgRemValRemitos.Location = New System.Drawing.Point(3, 261)
        Me.dgRemValRemitos.ModoPresentacion = False
        Me.dgRemValRemitos.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgRemValRemitos.MostrarBuscador = False
        Me.dgRemValRemitos.MostrarBuscadorAutomaticamente = True
        Me.dgRemValRemitos.MuestraCabeceraDeFila = True
        Me.dgRemValRemitos.Name = "dgRemValRemitos"
        Me.dgRemValRemitos.OcultarColumnas = False
        Me.dgRemValRemitos.Odd = System.Drawing.Color.Empty
        Me.dgRemValRemitos.PermitirReajustarTamañoFilas = True
        Me.dgRemValRemitos.Pie = ""
        Me.dgRemValRemitos.PuedeAgregar = True
        Me.dgRemValRemitos.PuedeEliminar = True
        Me.dgRemValRemitos.Scrolleable = False
        Me.dgRemValRemitos.Size = New System.Drawing.Size(994, 310)
        Me.dgRemValRemitos.TabIndex = 4
        Me.dgRemValRemitos.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgRemValRemitos.Titulo = "Detalle de remitos"
        '
        'dgRemValFtp
        '
        Me.dgRemValFtp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgRemValFtp.CalculaTotales = False
        Me.dgRemValFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRemValFtp.EnterComoTABConsulta = True
        Me.dgRemValFtp.EnterComoTABEdicion = True
        Me.dgRemValFtp.Even = System.Drawing.Color.Empty
        Me.dgRemValFtp.FijarTitulo = True
        Me.dgRemValFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgRemValFtp.HuboCambios = False
        Me.dgRemValFtp.Location = New System.Drawing.Point(703, 3)
        Me.dgRemValFtp.ModoPresentacion = False
        Me.dgRemValFtp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgRemValFtp.MostrarBuscador = False
        Me.dgRemValFtp.MostrarBuscadorAutomaticamente = True
        Me.dgRemValFtp.MuestraCabeceraDeFila = True
        Me.dgRemValFtp.Name = "dgRemValFtp"
        Me.dgRemValFtp.OcultarColumnas = False
        Me.dgRemValFtp.Odd = System.Drawing.Color.Empty
        Me.dgRemValFtp.PermitirReajustarTamañoFilas = True
        Me.dgRemValFtp.Pie = ""
        Me.dgRemValFtp.PuedeAgregar = True
        Me.dgRemValFtp.PuedeEliminar = True
        Me.dgRemValFtp.Scrolleable = False
        Me.dgRemValFtp.Size = New System.Drawing.Size(294, 252)
        Me.dgRemValFtp.TabIndex = 3
        Me.dgRemValFtp.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgRemValFtp.Titulo = "Grilla ftp"
        '
        'dgRemValArchivosTran
        '
        Me.dgRemValArchivosTran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgRemValArchivosTran.CalculaTotales = False
        Me.dgRemValArchivosTran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRemValArchivosTran.EnterComoTABConsulta = True
        Me.dgRemValArchivosTran.EnterComoTABEdicion = True
        Me.dgRemValArchivosTran.Even = System.Drawing.Color.Empty
        Me.dgRemValArchivosTran.FijarTitulo = True
        Me.dgRemValArchivosTran.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgRemValArchivosTran.HuboCambios = False
        Me.dgRemValArchivosTran.Location = New System.Drawing.Point(3, 3)
        Me.dgRemValArchivosTran.ModoPresentacion = False
        Me.dgRemValArchivosTran.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgRemValArchivosTran.MostrarBuscador = False
        Me.dgRemValArchivosTran.MostrarBuscadorAutomaticamente = True
        Me.dgRemValArchivosTran.MuestraCabeceraDeFila = True
        Me.dgRemValArchivosTran.Name = "dgRemValArchivosTran"
        Me.dgRemValArchivosTran.OcultarColumnas = False
        Me.dgRemValArchivosTran.Odd = System.Drawing.Color.Empty
        Me.dgRemValArchivosTran.PermitirReajustarTamañoFilas = True
        Me.dgRemValArchivosTran.Pie = ""
        Me.dgRemValArchivosTran.PuedeAgregar = True
        Me.dgRemValArchivosTran.PuedeEliminar = True
        Me.dgRemValArchivosTran.Scrolleable = False
        Me.dgRemValArchivosTran.Size = New System.Drawing.Size(694, 252)
        Me.dgRemValArchivosTran.TabIndex = 2
        Me.dgRemValArchivosTran.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgRemValArchivosTran.Titulo = "Grilla"
        '
        'pagPrecios
        '
        Me.pagPrecios.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagPrecios.Controls.Add(Me.tlpPrecios)
        Me.pagPrecios.Flags = 65534
        Me.pagPrecios.ImageSmall = CType(resources.GetObject("pagPrecios.ImageSmall"), System.Drawing.Bitmap)
        Me.pagPrecios.LastVisibleSet = True
        Me.pagPrecios.MinimumSize = New System.Drawing.Size(44, 47)
        Me.pagPrecios.Name = "pagPrecios"
        Me.pagPrecios.Size = New System.Drawing.Size(1000, 574)
        Me.pagPrecios.Text = "Precios"
        Me.pagPrecios.ToolTipTitle = "Page ToolTip"
        Me.pagPrecios.UniqueName = "b4159ee06eda47048763c1715b0ade89"
        '
        'tlpPrecios
        '
        Me.tlpPrecios.BackColor = System.Drawing.Color.Transparent
        Me.tlpPrecios.ColumnCount = 3
        Me.tlpPrecios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpPrecios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpPrecios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpPrecios.Controls.Add(Me.navPreciosGrillas, 0, 1)
        Me.tlpPrecios.Controls.Add(Me.dgPreciosFtp, 2, 0)
        Me.tlpPrecios.Controls.Add(Me.dpPreciosDetalleArchivo, 1, 0)
        Me.tlpPrecios.Controls.Add(Me.dgPreciosArchivosTran, 0, 0)
        Me.tlpPrecios.Controls.Add(Me.tbmPreciosXmlFtp, 2, 1)
        Me.tlpPrecios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPrecios.Location = New System.Drawing.Point(0, 0)
        Me.tlpPrecios.Name = "tlpPrecios"
        Me.tlpPrecios.RowCount = 2
        Me.tlpPrecios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tlpPrecios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpPrecios.Size = New System.Drawing.Size(1000, 574)
        Me.tlpPrecios.TabIndex = 1
        '
        'navPreciosGrillas
        '
        Me.tlpPrecios.SetColumnSpan(Me.navPreciosGrillas, 2)
        Me.navPreciosGrillas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navPreciosGrillas.Location = New System.Drawing.Point(3, 261)
        Me.navPreciosGrillas.Name = "navPreciosGrillas"
        Me.navPreciosGrillas.Size = New System.Drawing.Size(694, 310)
        Me.navPreciosGrillas.TabIndex = 5
        Me.navPreciosGrillas.Text = "KryptonDockableNavigator1"
        '
        'dgPreciosFtp
        '
        Me.dgPreciosFtp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgPreciosFtp.CalculaTotales = False
        Me.dgPreciosFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgPreciosFtp.EnterComoTABConsulta = True
        Me.dgPreciosFtp.EnterComoTABEdicion = True
        Me.dgPreciosFtp.Even = System.Drawing.Color.Empty
        Me.dgPreciosFtp.FijarTitulo = True
        Me.dgPreciosFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgPreciosFtp.HuboCambios = False
        Me.dgPreciosFtp.Location = New System.Drawing.Point(703, 3)
        Me.dgPreciosFtp.ModoPresentacion = False
        Me.dgPreciosFtp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgPreciosFtp.MostrarBuscador = False
        Me.dgPreciosFtp.MostrarBuscadorAutomaticamente = True
        Me.dgPreciosFtp.MuestraCabeceraDeFila = True
        Me.dgPreciosFtp.Name = "dgPreciosFtp"
        Me.dgPreciosFtp.OcultarColumnas = False
        Me.dgPreciosFtp.Odd = System.Drawing.Color.Empty
        Me.dgPreciosFtp.PermitirReajustarTamañoFilas = True
        Me.dgPreciosFtp.Pie = ""
        Me.dgPreciosFtp.PuedeAgregar = True
        Me.dgPreciosFtp.PuedeEliminar = True
        Me.dgPreciosFtp.Scrolleable = False
        Me.dgPreciosFtp.Size = New System.Drawing.Size(294, 252)
        Me.dgPreciosFtp.TabIndex = 4
        Me.dgPreciosFtp.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgPreciosFtp.Titulo = "Grilla ftp"
        '
        'dpPreciosDetalleArchivo
        '
        Me.dpPreciosDetalleArchivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dpPreciosDetalleArchivo.Caption = ""
        Me.dpPreciosDetalleArchivo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dpPreciosDetalleArchivo.Estado = BaseForms.EstadosPanel.Consulta
        Me.dpPreciosDetalleArchivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpPreciosDetalleArchivo.GrillaEnlazada = Nothing
        Me.dpPreciosDetalleArchivo.Location = New System.Drawing.Point(303, 3)
        Me.dpPreciosDetalleArchivo.Name = "dpPreciosDetalleArchivo"
        Me.dpPreciosDetalleArchivo.Paleta = Nothing
        Me.dpPreciosDetalleArchivo.Size = New System.Drawing.Size(394, 252)
        Me.dpPreciosDetalleArchivo.TabIndex = 3
        Me.dpPreciosDetalleArchivo.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'dgPreciosArchivosTran
        '
        Me.dgPreciosArchivosTran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgPreciosArchivosTran.CalculaTotales = False
        Me.dgPreciosArchivosTran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgPreciosArchivosTran.EnterComoTABConsulta = True
        Me.dgPreciosArchivosTran.EnterComoTABEdicion = True
        Me.dgPreciosArchivosTran.Even = System.Drawing.Color.Empty
        Me.dgPreciosArchivosTran.FijarTitulo = True
        Me.dgPreciosArchivosTran.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgPreciosArchivosTran.HuboCambios = False
        Me.dgPreciosArchivosTran.Location = New System.Drawing.Point(3, 3)
        Me.dgPreciosArchivosTran.ModoPresentacion = False
        Me.dgPreciosArchivosTran.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgPreciosArchivosTran.MostrarBuscador = False
        Me.dgPreciosArchivosTran.MostrarBuscadorAutomaticamente = True
        Me.dgPreciosArchivosTran.MuestraCabeceraDeFila = True
        Me.dgPreciosArchivosTran.Name = "dgPreciosArchivosTran"
        Me.dgPreciosArchivosTran.OcultarColumnas = False
        Me.dgPreciosArchivosTran.Odd = System.Drawing.Color.Empty
        Me.dgPreciosArchivosTran.PermitirReajustarTamañoFilas = True
        Me.dgPreciosArchivosTran.Pie = ""
        Me.dgPreciosArchivosTran.PuedeAgregar = True
        Me.dgPreciosArchivosTran.PuedeEliminar = True
        Me.dgPreciosArchivosTran.Scrolleable = False
        Me.dgPreciosArchivosTran.Size = New System.Drawing.Size(294, 252)
        Me.dgPreciosArchivosTran.TabIndex = 1
        Me.dgPreciosArchivosTran.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgPreciosArchivosTran.Titulo = "Grilla"
        '
        'tbmPreciosXmlFtp
        '
        Me.tbmPreciosXmlFtp.BackColor = System.Drawing.Color.Transparent
        Me.tbmPreciosXmlFtp.ColorFondo = System.Drawing.SystemColors.Control
        Me.tbmPreciosXmlFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbmPreciosXmlFtp.EsPath = False
        Me.tbmPreciosXmlFtp.Location = New System.Drawing.Point(700, 258)
        Me.tbmPreciosXmlFtp.Margin = New System.Windows.Forms.Padding(0)
        Me.tbmPreciosXmlFtp.MinimumSize = New System.Drawing.Size(94, 28)
        Me.tbmPreciosXmlFtp.MuestraBoton = False
        Me.tbmPreciosXmlFtp.MultiLine = True
        Me.tbmPreciosXmlFtp.Name = "tbmPreciosXmlFtp"
        Me.tbmPreciosXmlFtp.Scrolleable = True
        Me.tbmPreciosXmlFtp.Size = New System.Drawing.Size(300, 316)
        Me.tbmPreciosXmlFtp.SoloLectura = True
        Me.tbmPreciosXmlFtp.TabIndex = 6
        Me.tbmPreciosXmlFtp.Texto = ""
        '
        'pagLiquidaciones
        '
        Me.pagLiquidaciones.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagLiquidaciones.Controls.Add(Me.tlpLiquidaciones)
        Me.pagLiquidaciones.Flags = 65534
        Me.pagLiquidaciones.ImageSmall = CType(resources.GetObject("pagLiquidaciones.ImageSmall"), System.Drawing.Bitmap)
        Me.pagLiquidaciones.LastVisibleSet = True
        Me.pagLiquidaciones.MinimumSize = New System.Drawing.Size(44, 47)
        Me.pagLiquidaciones.Name = "pagLiquidaciones"
        Me.pagLiquidaciones.Size = New System.Drawing.Size(1000, 574)
        Me.pagLiquidaciones.Text = "Liquidaciones"
        Me.pagLiquidaciones.ToolTipTitle = "Page ToolTip"
        Me.pagLiquidaciones.UniqueName = "377ebf40d7d94be6920bee0925e1494b"
        '
        'tlpLiquidaciones
        '
        Me.tlpLiquidaciones.BackColor = System.Drawing.Color.Transparent
        Me.tlpLiquidaciones.ColumnCount = 2
        Me.tlpLiquidaciones.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpLiquidaciones.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpLiquidaciones.Controls.Add(Me.navLiquiFtpGrillas, 0, 1)
        Me.tlpLiquidaciones.Controls.Add(Me.dgLiquiFtp, 0, 0)
        Me.tlpLiquidaciones.Controls.Add(Me.dgLiquiArchivosTran, 0, 0)
        Me.tlpLiquidaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLiquidaciones.Location = New System.Drawing.Point(0, 0)
        Me.tlpLiquidaciones.Name = "tlpLiquidaciones"
        Me.tlpLiquidaciones.RowCount = 2
        Me.tlpLiquidaciones.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tlpLiquidaciones.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpLiquidaciones.Size = New System.Drawing.Size(1000, 574)
        Me.tlpLiquidaciones.TabIndex = 1
        '
        'navLiquiFtpGrillas
        '
        Me.tlpLiquidaciones.SetColumnSpan(Me.navLiquiFtpGrillas, 2)
        Me.navLiquiFtpGrillas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navLiquiFtpGrillas.Location = New System.Drawing.Point(3, 261)
        Me.navLiquiFtpGrillas.Name = "navLiquiFtpGrillas"
        Me.navLiquiFtpGrillas.Size = New System.Drawing.Size(994, 310)
        Me.navLiquiFtpGrillas.TabIndex = 6
        Me.navLiquiFtpGrillas.Text = "KryptonDockableNavigator1"
        '
        'dgLiquiFtp
        '
        Me.dgLiquiFtp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgLiquiFtp.CalculaTotales = False
        Me.dgLiquiFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLiquiFtp.EnterComoTABConsulta = True
        Me.dgLiquiFtp.EnterComoTABEdicion = True
        Me.dgLiquiFtp.Even = System.Drawing.Color.Empty
        Me.dgLiquiFtp.FijarTitulo = True
        Me.dgLiquiFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgLiquiFtp.HuboCambios = False
        Me.dgLiquiFtp.Location = New System.Drawing.Point(703, 3)
        Me.dgLiquiFtp.ModoPresentacion = False
        Me.dgLiquiFtp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgLiquiFtp.MostrarBuscador = False
        Me.dgLiquiFtp.MostrarBuscadorAutomaticamente = True
        Me.dgLiquiFtp.MuestraCabeceraDeFila = True
        Me.dgLiquiFtp.Name = "dgLiquiFtp"
        Me.dgLiquiFtp.OcultarColumnas = False
        Me.dgLiquiFtp.Odd = System.Drawing.Color.Empty
        Me.dgLiquiFtp.PermitirReajustarTamañoFilas = True
        Me.dgLiquiFtp.Pie = ""
        Me.dgLiquiFtp.PuedeAgregar = True
        Me.dgLiquiFtp.PuedeEliminar = True
        Me.dgLiquiFtp.Scrolleable = False
        Me.dgLiquiFtp.Size = New System.Drawing.Size(294, 252)
        Me.dgLiquiFtp.TabIndex = 4
        Me.dgLiquiFtp.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgLiquiFtp.Titulo = "Grilla ftp"
        '
        'dgLiquiArchivosTran
        '
        Me.dgLiquiArchivosTran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgLiquiArchivosTran.CalculaTotales = False
        Me.dgLiquiArchivosTran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLiquiArchivosTran.EnterComoTABConsulta = True
        Me.dgLiquiArchivosTran.EnterComoTABEdicion = True
        Me.dgLiquiArchivosTran.Even = System.Drawing.Color.Empty
        Me.dgLiquiArchivosTran.FijarTitulo = True
        Me.dgLiquiArchivosTran.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgLiquiArchivosTran.HuboCambios = False
        Me.dgLiquiArchivosTran.Location = New System.Drawing.Point(3, 3)
        Me.dgLiquiArchivosTran.ModoPresentacion = False
        Me.dgLiquiArchivosTran.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgLiquiArchivosTran.MostrarBuscador = False
        Me.dgLiquiArchivosTran.MostrarBuscadorAutomaticamente = True
        Me.dgLiquiArchivosTran.MuestraCabeceraDeFila = True
        Me.dgLiquiArchivosTran.Name = "dgLiquiArchivosTran"
        Me.dgLiquiArchivosTran.OcultarColumnas = False
        Me.dgLiquiArchivosTran.Odd = System.Drawing.Color.Empty
        Me.dgLiquiArchivosTran.PermitirReajustarTamañoFilas = True
        Me.dgLiquiArchivosTran.Pie = ""
        Me.dgLiquiArchivosTran.PuedeAgregar = True
        Me.dgLiquiArchivosTran.PuedeEliminar = True
        Me.dgLiquiArchivosTran.Scrolleable = False
        Me.dgLiquiArchivosTran.Size = New System.Drawing.Size(694, 252)
        Me.dgLiquiArchivosTran.TabIndex = 3
        Me.dgLiquiArchivosTran.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgLiquiArchivosTran.Titulo = "Grilla"
        '
        'pagPedidos
        '
        Me.pagPedidos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagPedidos.Controls.Add(Me.tlpPedidos)
        Me.pagPedidos.Flags = 65534
        Me.pagPedidos.ImageSmall = CType(resources.GetObject("pagPedidos.ImageSmall"), System.Drawing.Bitmap)
        Me.pagPedidos.LastVisibleSet = True
        Me.pagPedidos.MinimumSize = New System.Drawing.Size(44, 47)
        Me.pagPedidos.Name = "pagPedidos"
        Me.pagPedidos.Size = New System.Drawing.Size(1000, 574)
        Me.pagPedidos.Text = "Pedidos"
        Me.pagPedidos.ToolTipTitle = "Page ToolTip"
        Me.pagPedidos.UniqueName = "f7bd6bb6ca6b46f88dd2e7a30b0d75d9"
        '
        'tlpPedidos
        '
        Me.tlpPedidos.BackColor = System.Drawing.Color.Transparent
        Me.tlpPedidos.ColumnCount = 2
        Me.tlpPedidos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpPedidos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpPedidos.Controls.Add(Me.navPedidosFtpGrillas, 0, 1)
        Me.tlpPedidos.Controls.Add(Me.dgPedidosFtp, 0, 0)
        Me.tlpPedidos.Controls.Add(Me.dgPedidosArchivosTran, 0, 0)
        Me.tlpPedidos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPedidos.Location = New System.Drawing.Point(0, 0)
        Me.tlpPedidos.Name = "tlpPedidos"
        Me.tlpPedidos.RowCount = 2
        Me.tlpPedidos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tlpPedidos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpPedidos.Size = New System.Drawing.Size(1000, 574)
        Me.tlpPedidos.TabIndex = 2
        '
        'navPedidosFtpGrillas
        '
        Me.tlpPedidos.SetColumnSpan(Me.navPedidosFtpGrillas, 2)
        Me.navPedidosFtpGrillas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navPedidosFtpGrillas.Location = New System.Drawing.Point(3, 261)
        Me.navPedidosFtpGrillas.Name = "navPedidosFtpGrillas"
        Me.navPedidosFtpGrillas.Size = New System.Drawing.Size(994, 310)
        Me.navPedidosFtpGrillas.TabIndex = 6
        Me.navPedidosFtpGrillas.Text = "KryptonDockableNavigator1"
        '
        'dgPedidosFtp
        '
        Me.dgPedidosFtp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgPedidosFtp.CalculaTotales = False
        Me.dgPedidosFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgPedidosFtp.EnterComoTABConsulta = True
        Me.dgPedidosFtp.EnterComoTABEdicion = True
        Me.dgPedidosFtp.Even = System.Drawing.Color.Empty
        Me.dgPedidosFtp.FijarTitulo = True
        Me.dgPedidosFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgPedidosFtp.HuboCambios = False
        Me.dgPedidosFtp.Location = New System.Drawing.Point(703, 3)
        Me.dgPedidosFtp.ModoPresentacion = False
        Me.dgPedidosFtp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgPedidosFtp.MostrarBuscador = False
        Me.dgPedidosFtp.MostrarBuscadorAutomaticamente = True
        Me.dgPedidosFtp.MuestraCabeceraDeFila = True
        Me.dgPedidosFtp.Name = "dgPedidosFtp"
        Me.dgPedidosFtp.OcultarColumnas = False
        Me.dgPedidosFtp.Odd = System.Drawing.Color.Empty
        Me.dgPedidosFtp.PermitirReajustarTamañoFilas = True
        Me.dgPedidosFtp.Pie = ""
        Me.dgPedidosFtp.PuedeAgregar = True
        Me.dgPedidosFtp.PuedeEliminar = True
        Me.dgPedidosFtp.Scrolleable = False
        Me.dgPedidosFtp.Size = New System.Drawing.Size(294, 252)
        Me.dgPedidosFtp.TabIndex = 4
        Me.dgPedidosFtp.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgPedidosFtp.Titulo = "Grilla ftp"
        '
        'dgPedidosArchivosTran
        '
        Me.dgPedidosArchivosTran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgPedidosArchivosTran.CalculaTotales = False
        Me.dgPedidosArchivosTran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgPedidosArchivosTran.EnterComoTABConsulta = True
        Me.dgPedidosArchivosTran.EnterComoTABEdicion = True
        Me.dgPedidosArchivosTran.Even = System.Drawing.Color.Empty
        Me.dgPedidosArchivosTran.FijarTitulo = True
        Me.dgPedidosArchivosTran.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgPedidosArchivosTran.HuboCambios = False
        Me.dgPedidosArchivosTran.Location = New System.Drawing.Point(3, 3)
        Me.dgPedidosArchivosTran.ModoPresentacion = False
        Me.dgPedidosArchivosTran.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgPedidosArchivosTran.MostrarBuscador = False
        Me.dgPedidosArchivosTran.MostrarBuscadorAutomaticamente = True
        Me.dgPedidosArchivosTran.MuestraCabeceraDeFila = True
        Me.dgPedidosArchivosTran.Name = "dgPedidosArchivosTran"
        Me.dgPedidosArchivosTran.OcultarColumnas = False
        Me.dgPedidosArchivosTran.Odd = System.Drawing.Color.Empty
        Me.dgPedidosArchivosTran.PermitirReajustarTamañoFilas = True
        Me.dgPedidosArchivosTran.Pie = ""
        Me.dgPedidosArchivosTran.PuedeAgregar = True
        Me.dgPedidosArchivosTran.PuedeEliminar = True
        Me.dgPedidosArchivosTran.Scrolleable = False
        Me.dgPedidosArchivosTran.Size = New System.Drawing.Size(694, 252)
        Me.dgPedidosArchivosTran.TabIndex = 3
        Me.dgPedidosArchivosTran.Tipo = BaseForms.TiposDeGrillas.Entidades_Ennumeradadb
        Me.dgPedidosArchivosTran.Titulo = "Grilla"
        '
        'btGeneral
        '
        Me.btGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.btGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btGeneral.AutoSize = True
        Me.btGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btGeneral.BackColor = System.Drawing.Color.Transparent
        Me.btGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.btGeneral.Location = New System.Drawing.Point(761, 622)
        Me.btGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.btGeneral.MinimumSize = New System.Drawing.Size(142, 32)
        Me.btGeneral.Name = "btGeneral"
        Me.btGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.btGeneral.Size = New System.Drawing.Size(246, 42)
        Me.btGeneral.TabIndex = 4
        Me.btGeneral.Tipo = BaseForms.TiposDeBotoneras.Aceptar_Cancelar
        '
        'btOpciones
        '
        Me.btOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.btOpciones.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btOpciones.AutoSize = True
        Me.btOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btOpciones.BackColor = System.Drawing.Color.Transparent
        Me.btOpciones.Location = New System.Drawing.Point(1, 622)
        Me.btOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.btOpciones.MinimumSize = New System.Drawing.Size(142, 32)
        Me.btOpciones.Name = "btOpciones"
        Me.btOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.btOpciones.Size = New System.Drawing.Size(246, 42)
        Me.btOpciones.TabIndex = 5
        Me.btOpciones.Tipo = BaseForms.TiposDeBotoneras.Aceptar_Cancelar
        '
        'FrmMonitoreoTran
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Consultado!"
        Me.Name = "FrmMonitoreoTran"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Monitoreo transaccional"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.tlpPrincipal.ResumeLayout(False)
        Me.tlpPrincipal.PerformLayout()
        CType(Me.nav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.nav.ResumeLayout(False)
        CType(Me.pagProductos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagProductos.ResumeLayout(False)
        Me.tlpProductos.ResumeLayout(False)
        Me.tlpProductosGrillas.ResumeLayout(False)
        CType(Me.pagRemStock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagRemStock.ResumeLayout(False)
        Me.tlpRemStock.ResumeLayout(False)
        CType(Me.pagRemVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagRemVal.ResumeLayout(False)
        Me.tlpRemVal.ResumeLayout(False)
        CType(Me.pagPrecios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagPrecios.ResumeLayout(False)
        Me.tlpPrecios.ResumeLayout(False)
        CType(Me.navPreciosGrillas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navPreciosGrillas.ResumeLayout(False)
        CType(Me.pagLiquidaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagLiquidaciones.ResumeLayout(False)
        Me.tlpLiquidaciones.ResumeLayout(False)
        CType(Me.navLiquiFtpGrillas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navLiquiFtpGrillas.ResumeLayout(False)
        CType(Me.pagPedidos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagPedidos.ResumeLayout(False)
        Me.tlpPedidos.ResumeLayout(False)
        CType(Me.navPedidosFtpGrillas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navPedidosFtpGrillas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpPrincipal As TableLayoutPanel
    Friend WithEvents nav As Krypton.Docking.KryptonDockableNavigator
    Friend WithEvents pagProductos As Krypton.Navigator.KryptonPage
    Friend WithEvents pagRemStock As Krypton.Navigator.KryptonPage
    Friend WithEvents pagRemVal As Krypton.Navigator.KryptonPage
    Friend WithEvents pagPrecios As Krypton.Navigator.KryptonPage
    Friend WithEvents pagLiquidaciones As Krypton.Navigator.KryptonPage
    Friend WithEvents tlpProductos As TableLayoutPanel
    Friend WithEvents tlpRemStock As TableLayoutPanel
    Friend WithEvents tlpRemVal As TableLayoutPanel
    Friend WithEvents tlpPrecios As TableLayoutPanel
    Friend WithEvents tlpLiquidaciones As TableLayoutPanel
    Friend WithEvents dgProdArchivosTran As BaseForms.Grilla
    Friend WithEvents btGeneral As BaseForms.Botonera
    Friend WithEvents dgProdFtp As BaseForms.Grilla
    Friend WithEvents dpProdDetalleArchivo As BaseForms.DataPanel
    Friend WithEvents dgRemStkArchivosTran As BaseForms.Grilla
    Friend WithEvents dgRemStkFtp As BaseForms.Grilla
    Friend WithEvents dgRemValFtp As BaseForms.Grilla
    Friend WithEvents dgRemValArchivosTran As BaseForms.Grilla
    Friend WithEvents tlpProductosGrillas As TableLayoutPanel
    Friend WithEvents dgProdArticulosLocal As BaseForms.Grilla
    Friend WithEvents dgProdArticulosFtp As BaseForms.Grilla
    Friend WithEvents dgPreciosFtp As BaseForms.Grilla
    Friend WithEvents dpPreciosDetalleArchivo As BaseForms.DataPanel
    Friend WithEvents dgPreciosArchivosTran As BaseForms.Grilla
    Friend WithEvents dgLiquiFtp As BaseForms.Grilla
    Friend WithEvents dgLiquiArchivosTran As BaseForms.Grilla
    Friend WithEvents navPreciosGrillas As Krypton.Docking.KryptonDockableNavigator
    Friend WithEvents tbmPreciosXmlFtp As BaseForms.TextBoxMemo
    Friend WithEvents dgRemValRemitos As BaseForms.Grilla
    Friend WithEvents navLiquiFtpGrillas As Krypton.Docking.KryptonDockableNavigator
    Friend WithEvents btOpciones As BaseForms.Botonera
    Friend WithEvents pagPedidos As Krypton.Navigator.KryptonPage
    Friend WithEvents tlpPedidos As TableLayoutPanel
    Friend WithEvents navPedidosFtpGrillas As Krypton.Docking.KryptonDockableNavigator
    Friend WithEvents dgPedidosFtp As BaseForms.Grilla
    Friend WithEvents dgPedidosArchivosTran As BaseForms.Grilla
End Class
