<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMercadoPagoService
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMercadoPagoService))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.navIntegracionMercadoPago = New Krypton.Navigator.KryptonNavigator()
        Me.pagSucursales = New Krypton.Navigator.KryptonPage()
        Me.tlpSucursales = New System.Windows.Forms.TableLayoutPanel()
        Me.dgSucursales = New BaseForms.Grilla()
        Me.dpDatosSucursal = New BaseForms.DataPanel()
        Me.pagCajas = New Krypton.Navigator.KryptonPage()
        Me.tlpCajas = New System.Windows.Forms.TableLayoutPanel()
        Me.PB = New System.Windows.Forms.PictureBox()
        Me.dgCajas = New BaseForms.Grilla()
        Me.dpDatosCaja = New BaseForms.DataPanel()
        Me.pagSubProductos = New Krypton.Navigator.KryptonPage()
        Me.dialog = New BaseForms.Dialogos(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.navIntegracionMercadoPago, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navIntegracionMercadoPago.SuspendLayout()
        CType(Me.pagSucursales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagSucursales.SuspendLayout()
        Me.tlpSucursales.SuspendLayout()
        CType(Me.pagCajas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagCajas.SuspendLayout()
        Me.tlpCajas.SuspendLayout()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pagSubProductos, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.97221!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.01985!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.00794!))
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.navIntegracionMercadoPago, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.BTOpciones.Location = New System.Drawing.Point(1, 622)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 10
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Opciones
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(845, 622)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(162, 42)
        Me.BTGeneral.TabIndex = 8
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Generales
        '
        'navIntegracionMercadoPago
        '
        Me.navIntegracionMercadoPago.Bar.BarMultiline = Krypton.Navigator.BarMultiline.Multiline
        Me.navIntegracionMercadoPago.Bar.BarOrientation = Krypton.Toolkit.VisualOrientation.Left
        Me.navIntegracionMercadoPago.Bar.ItemOrientation = Krypton.Toolkit.ButtonOrientation.FixedTop
        Me.navIntegracionMercadoPago.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navIntegracionMercadoPago.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.TableLayoutPanel1.SetColumnSpan(Me.navIntegracionMercadoPago, 3)
        Me.navIntegracionMercadoPago.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navIntegracionMercadoPago.Location = New System.Drawing.Point(3, 3)
        Me.navIntegracionMercadoPago.Name = "navIntegracionMercadoPago"
        Me.navIntegracionMercadoPago.NavigatorMode = Krypton.Navigator.NavigatorMode.BarCheckButtonGroupOutside
        Me.navIntegracionMercadoPago.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagSucursales, Me.pagCajas})
        Me.navIntegracionMercadoPago.SelectedIndex = 1
        Me.navIntegracionMercadoPago.Size = New System.Drawing.Size(1002, 615)
        Me.navIntegracionMercadoPago.TabIndex = 7
        '
        'pagSucursales
        '
        Me.pagSucursales.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagSucursales.Controls.Add(Me.tlpSucursales)
        Me.pagSucursales.Flags = 65534
        Me.pagSucursales.LastVisibleSet = True
        Me.pagSucursales.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagSucursales.Name = "pagSucursales"
        Me.pagSucursales.Size = New System.Drawing.Size(930, 613)
        Me.pagSucursales.Text = "Sucursales"
        Me.pagSucursales.ToolTipTitle = "Page ToolTip"
        Me.pagSucursales.UniqueName = "1BE1EF2A95B34BA78FF2239D027BBF51"
        '
        'tlpSucursales
        '
        Me.tlpSucursales.BackColor = System.Drawing.Color.Transparent
        Me.tlpSucursales.ColumnCount = 1
        Me.tlpSucursales.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSucursales.Controls.Add(Me.dgSucursales, 0, 0)
        Me.tlpSucursales.Controls.Add(Me.dpDatosSucursal, 0, 1)
        Me.tlpSucursales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSucursales.Location = New System.Drawing.Point(0, 0)
        Me.tlpSucursales.Name = "tlpSucursales"
        Me.tlpSucursales.RowCount = 2
        Me.tlpSucursales.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpSucursales.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpSucursales.Size = New System.Drawing.Size(930, 613)
        Me.tlpSucursales.TabIndex = 0
        '
        'dgSucursales
        '
        Me.dgSucursales.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgSucursales.CalculaTotales = False
        Me.dgSucursales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgSucursales.EnterComoTABConsulta = True
        Me.dgSucursales.EnterComoTABEdicion = True
        Me.dgSucursales.Even = System.Drawing.Color.Empty
        Me.dgSucursales.FijarTitulo = False
        Me.dgSucursales.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgSucursales.HuboCambios = False
        Me.dgSucursales.Location = New System.Drawing.Point(3, 3)
        Me.dgSucursales.ModoPresentacion = False
        Me.dgSucursales.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgSucursales.MostrarBuscador = True
        Me.dgSucursales.MostrarBuscadorAutomaticamente = True
        Me.dgSucursales.MostrarBuscadorEditable = False
        Me.dgSucursales.MuestraCabeceraDeFila = True
        Me.dgSucursales.Name = "dgSucursales"
        Me.dgSucursales.OcultarColumnas = False
        Me.dgSucursales.Odd = System.Drawing.Color.Empty
        Me.dgSucursales.PermitirReajustarTamañoFilas = True
        Me.dgSucursales.Pie = ""
        Me.dgSucursales.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.dgSucursales.PuedeAgregar = True
        Me.dgSucursales.PuedeEliminar = True
        Me.dgSucursales.Scrolleable = False
        Me.dgSucursales.Size = New System.Drawing.Size(924, 423)
        Me.dgSucursales.TabIndex = 1
        Me.dgSucursales.Tipo = BaseForms.TiposDeGrillas.General
        Me.dgSucursales.Titulo = ""
        Me.dgSucursales.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'dpDatosSucursal
        '
        Me.dpDatosSucursal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dpDatosSucursal.Caption = "Sucursal"
        Me.dpDatosSucursal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dpDatosSucursal.Estado = BaseForms.EstadosPanel.Puntero
        Me.dpDatosSucursal.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpDatosSucursal.GrillaEnlazada = Nothing
        Me.dpDatosSucursal.Location = New System.Drawing.Point(3, 432)
        Me.dpDatosSucursal.Name = "dpDatosSucursal"
        Me.dpDatosSucursal.Paleta = Nothing
        Me.dpDatosSucursal.Size = New System.Drawing.Size(924, 178)
        Me.dpDatosSucursal.TabIndex = 2
        Me.dpDatosSucursal.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'pagCajas
        '
        Me.pagCajas.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagCajas.Controls.Add(Me.tlpCajas)
        Me.pagCajas.Flags = 65534
        Me.pagCajas.LastVisibleSet = True
        Me.pagCajas.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagCajas.Name = "pagCajas"
        Me.pagCajas.Size = New System.Drawing.Size(930, 613)
        Me.pagCajas.Text = "Cajas"
        Me.pagCajas.ToolTipTitle = "Page ToolTip"
        Me.pagCajas.UniqueName = "D4A615A805BC41AB928A442E76C4CC17"
        '
        'tlpCajas
        '
        Me.tlpCajas.BackColor = System.Drawing.Color.Transparent
        Me.tlpCajas.ColumnCount = 2
        Me.tlpCajas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.tlpCajas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpCajas.Controls.Add(Me.PB, 1, 1)
        Me.tlpCajas.Controls.Add(Me.dgCajas, 0, 0)
        Me.tlpCajas.Controls.Add(Me.dpDatosCaja, 0, 1)
        Me.tlpCajas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCajas.Location = New System.Drawing.Point(0, 0)
        Me.tlpCajas.Name = "tlpCajas"
        Me.tlpCajas.RowCount = 2
        Me.tlpCajas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpCajas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpCajas.Size = New System.Drawing.Size(930, 613)
        Me.tlpCajas.TabIndex = 1
        '
        'PB
        '
        Me.PB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB.ErrorImage = Nothing
        Me.PB.InitialImage = Nothing
        Me.PB.Location = New System.Drawing.Point(561, 309)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(366, 301)
        Me.PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB.TabIndex = 10
        Me.PB.TabStop = False
        '
        'dgCajas
        '
        Me.dgCajas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgCajas.CalculaTotales = False
        Me.tlpCajas.SetColumnSpan(Me.dgCajas, 2)
        Me.dgCajas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgCajas.EnterComoTABConsulta = True
        Me.dgCajas.EnterComoTABEdicion = True
        Me.dgCajas.Even = System.Drawing.Color.Empty
        Me.dgCajas.FijarTitulo = False
        Me.dgCajas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgCajas.HuboCambios = False
        Me.dgCajas.Location = New System.Drawing.Point(3, 3)
        Me.dgCajas.ModoPresentacion = False
        Me.dgCajas.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgCajas.MostrarBuscador = True
        Me.dgCajas.MostrarBuscadorAutomaticamente = True
        Me.dgCajas.MostrarBuscadorEditable = False
        Me.dgCajas.MuestraCabeceraDeFila = True
        Me.dgCajas.Name = "dgCajas"
        Me.dgCajas.OcultarColumnas = False
        Me.dgCajas.Odd = System.Drawing.Color.Empty
        Me.dgCajas.PermitirReajustarTamañoFilas = True
        Me.dgCajas.Pie = ""
        Me.dgCajas.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.dgCajas.PuedeAgregar = True
        Me.dgCajas.PuedeEliminar = True
        Me.dgCajas.Scrolleable = False
        Me.dgCajas.Size = New System.Drawing.Size(924, 300)
        Me.dgCajas.TabIndex = 1
        Me.dgCajas.Tipo = BaseForms.TiposDeGrillas.General
        Me.dgCajas.Titulo = ""
        Me.dgCajas.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'dpDatosCaja
        '
        Me.dpDatosCaja.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dpDatosCaja.Caption = "Caja"
        Me.dpDatosCaja.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dpDatosCaja.Estado = BaseForms.EstadosPanel.Puntero
        Me.dpDatosCaja.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpDatosCaja.GrillaEnlazada = Nothing
        Me.dpDatosCaja.Location = New System.Drawing.Point(3, 309)
        Me.dpDatosCaja.Name = "dpDatosCaja"
        Me.dpDatosCaja.Paleta = Nothing
        Me.dpDatosCaja.Size = New System.Drawing.Size(552, 301)
        Me.dpDatosCaja.TabIndex = 2
        Me.dpDatosCaja.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'pagSubProductos
        '
        Me.pagSubProductos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagSubProductos.Flags = 65534
        Me.pagSubProductos.LastVisibleSet = True
        Me.pagSubProductos.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagSubProductos.Name = "pagSubProductos"
        Me.pagSubProductos.Size = New System.Drawing.Size(681, 313)
        Me.pagSubProductos.Text = "SubProductos"
        Me.pagSubProductos.ToolTipTitle = "Page ToolTip"
        Me.pagSubProductos.UniqueName = "5DAABCD5920745404223C4E62264A730"
        '
        'Dialog
        '
        Me.dialog.Altura = 500
        Me.dialog.Ancho = 500
        Me.dialog.BTOpciones = Nothing
        Me.dialog.ConBotonera = False
        Me.dialog.DG = Nothing
        Me.dialog.DGPuedeAgregar = False
        Me.dialog.DGPuedeEliminar = False
        Me.dialog.DGScrolleable = False
        Me.dialog.DP = Nothing
        Me.dialog.DPNOTomarValPorDefecto = False
        Me.dialog.DPParams = CType(resources.GetObject("Dialog.DPParams"), System.Collections.Generic.Dictionary(Of String, Object))
        Me.dialog.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.dialog.Dt = Nothing
        Me.dialog.Estado = BaseForms.EstadosPanel.Puntero
        Me.dialog.FastReport = Nothing
        Me.dialog.FP = Nothing
        Me.dialog.FPSinBoton = False
        Me.dialog.Frm = Nothing
        Me.dialog.Tex = Nothing
        Me.dialog.Tipo = BaseForms.TiposDeDialogos.ConGrilla
        Me.dialog.TipoGrilla = BaseForms.TiposDeGrillas.General
        '
        'FrmMercadoPagoService
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = Nothing
        Me.Name = "FrmMercadoPagoService"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Integración MercadoPago"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.navIntegracionMercadoPago, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navIntegracionMercadoPago.ResumeLayout(False)
        CType(Me.pagSucursales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagSucursales.ResumeLayout(False)
        Me.tlpSucursales.ResumeLayout(False)
        CType(Me.pagCajas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagCajas.ResumeLayout(False)
        Me.tlpCajas.ResumeLayout(False)
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pagSubProductos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents dgSucursales As BaseForms.Grilla
    Friend WithEvents navIntegracionMercadoPago As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagSucursales As Krypton.Navigator.KryptonPage
    Friend WithEvents pagSubProductos As Krypton.Navigator.KryptonPage
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents tlpSucursales As TableLayoutPanel
    Friend WithEvents dpDatosSucursal As BaseForms.DataPanel
    Friend WithEvents pagCajas As Krypton.Navigator.KryptonPage
    Friend WithEvents tlpCajas As TableLayoutPanel
    Friend WithEvents dgCajas As BaseForms.Grilla
    Friend WithEvents dpDatosCaja As BaseForms.DataPanel
    Friend WithEvents PB As PictureBox
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents dialog As BaseForms.Dialogos
End Class
