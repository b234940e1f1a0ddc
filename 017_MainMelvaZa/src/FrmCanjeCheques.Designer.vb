<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCanjeCheques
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DGChequesCanje = New BaseForms.Grilla()
        Me.DPCheques = New BaseForms.DataPanel()
        Me.DPTotales = New BaseForms.DataPanel()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.navDatos = New Krypton.Navigator.KryptonNavigator()
        Me.pagEfectivo = New Krypton.Navigator.KryptonPage()
        Me.DGEfectivo = New BaseForms.Grilla()
        Me.pagCheques = New Krypton.Navigator.KryptonPage()
        Me.DGCheques = New BaseForms.Grilla()
        Me.pagTranfe = New Krypton.Navigator.KryptonPage()
        Me.DGTransferencias = New BaseForms.Grilla()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.navDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navDatos.SuspendLayout()
        CType(Me.pagEfectivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagEfectivo.SuspendLayout()
        CType(Me.pagCheques, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagCheques.SuspendLayout()
        CType(Me.pagTranfe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagTranfe.SuspendLayout()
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
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DGChequesCanje, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DPCheques, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DPTotales, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 43.37017!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 56.62983!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DGChequesCanje
        '
        Me.DGChequesCanje.BackColor = System.Drawing.SystemColors.Control
        Me.DGChequesCanje.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGChequesCanje.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGChequesCanje, 2)
        Me.DGChequesCanje.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGChequesCanje.EnterComoTABConsulta = True
        Me.DGChequesCanje.EnterComoTABEdicion = True
        Me.DGChequesCanje.Even = System.Drawing.Color.Empty
        Me.DGChequesCanje.FijarTitulo = False
        Me.DGChequesCanje.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGChequesCanje.HuboCambios = False
        Me.DGChequesCanje.Location = New System.Drawing.Point(3, 3)
        Me.DGChequesCanje.ModoPresentacion = False
        Me.DGChequesCanje.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGChequesCanje.MostrarBuscador = False
        Me.DGChequesCanje.MostrarBuscadorAutomaticamente = True
        Me.DGChequesCanje.MostrarBuscadorEditable = False
        Me.DGChequesCanje.MuestraCabeceraDeFila = True
        Me.DGChequesCanje.Name = "DGChequesCanje"
        Me.DGChequesCanje.OcultarColumnas = False
        Me.DGChequesCanje.Odd = System.Drawing.Color.Empty
        Me.DGChequesCanje.PermitirReajustarTamañoFilas = True
        Me.DGChequesCanje.Pie = ""
        Me.DGChequesCanje.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGChequesCanje.PuedeAgregar = True
        Me.DGChequesCanje.PuedeEliminar = True
        Me.DGChequesCanje.Scrolleable = False
        Me.DGChequesCanje.Size = New System.Drawing.Size(1002, 151)
        Me.DGChequesCanje.TabIndex = 0
        Me.DGChequesCanje.Tipo = BaseForms.TiposDeGrillas.Abm
        Me.DGChequesCanje.Titulo = "Cheques a Canjear"
        Me.DGChequesCanje.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DPCheques
        '
        Me.DPCheques.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPCheques.Caption = "Cheques"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DPCheques, 2)
        Me.DPCheques.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPCheques.Estado = BaseForms.EstadosPanel.Hecho
        Me.DPCheques.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPCheques.GrillaEnlazada = Nothing
        Me.DPCheques.Location = New System.Drawing.Point(3, 160)
        Me.DPCheques.Name = "DPCheques"
        Me.DPCheques.Paleta = Nothing
        Me.DPCheques.Size = New System.Drawing.Size(1002, 85)
        Me.DPCheques.TabIndex = 1
        Me.DPCheques.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'DPTotales
        '
        Me.DPTotales.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPTotales.Caption = "Totales"
        Me.DPTotales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPTotales.Estado = BaseForms.EstadosPanel.Hecho
        Me.DPTotales.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPTotales.GrillaEnlazada = Nothing
        Me.DPTotales.Location = New System.Drawing.Point(708, 251)
        Me.DPTotales.Name = "DPTotales"
        Me.DPTotales.Paleta = Nothing
        Me.TableLayoutPanel1.SetRowSpan(Me.DPTotales, 2)
        Me.DPTotales.Size = New System.Drawing.Size(297, 360)
        Me.DPTotales.TabIndex = 3
        Me.DPTotales.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Location = New System.Drawing.Point(733, 615)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 42)
        Me.BTGeneral.TabIndex = 4
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Grabar
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.navDatos)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 251)
        Me.Panel2.Name = "Panel2"
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel2, 3)
        Me.Panel2.Size = New System.Drawing.Size(699, 411)
        Me.Panel2.TabIndex = 5
        '
        'navDatos
        '
        Me.navDatos.Bar.BarMultiline = Krypton.Navigator.BarMultiline.Multiline
        Me.navDatos.Bar.ItemOrientation = Krypton.Toolkit.ButtonOrientation.FixedTop
        Me.navDatos.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navDatos.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navDatos.Location = New System.Drawing.Point(0, 0)
        Me.navDatos.Name = "navDatos"
        Me.navDatos.NavigatorMode = Krypton.Navigator.NavigatorMode.BarCheckButtonGroupOutside
        Me.navDatos.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagEfectivo, Me.pagCheques, Me.pagTranfe})
        Me.navDatos.SelectedIndex = 0
        Me.navDatos.Size = New System.Drawing.Size(699, 411)
        Me.navDatos.TabIndex = 13
        Me.navDatos.Text = "KryptonNavigator1"
        '
        'pagEfectivo
        '
        Me.pagEfectivo.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagEfectivo.Controls.Add(Me.DGEfectivo)
        Me.pagEfectivo.Flags = 65534
        Me.pagEfectivo.LastVisibleSet = True
        Me.pagEfectivo.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagEfectivo.Name = "pagEfectivo"
        Me.pagEfectivo.Size = New System.Drawing.Size(697, 378)
        Me.pagEfectivo.Text = "Efectivo"
        Me.pagEfectivo.ToolTipTitle = "Page ToolTip"
        Me.pagEfectivo.UniqueName = "c31e38c1ed5746069c6c026cb8fa10b3"
        '
        'DGEfectivo
        '
        Me.DGEfectivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGEfectivo.CalculaTotales = False
        Me.DGEfectivo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGEfectivo.EnterComoTABConsulta = True
        Me.DGEfectivo.EnterComoTABEdicion = True
        Me.DGEfectivo.Even = System.Drawing.Color.Empty
        Me.DGEfectivo.FijarTitulo = False
        Me.DGEfectivo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGEfectivo.HuboCambios = False
        Me.DGEfectivo.Location = New System.Drawing.Point(0, 0)
        Me.DGEfectivo.ModoPresentacion = False
        Me.DGEfectivo.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGEfectivo.MostrarBuscador = False
        Me.DGEfectivo.MostrarBuscadorAutomaticamente = True
        Me.DGEfectivo.MostrarBuscadorEditable = False
        Me.DGEfectivo.MuestraCabeceraDeFila = True
        Me.DGEfectivo.Name = "DGEfectivo"
        Me.DGEfectivo.OcultarColumnas = False
        Me.DGEfectivo.Odd = System.Drawing.Color.Empty
        Me.DGEfectivo.PermitirReajustarTamañoFilas = True
        Me.DGEfectivo.Pie = ""
        Me.DGEfectivo.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGEfectivo.PuedeAgregar = True
        Me.DGEfectivo.PuedeEliminar = True
        Me.DGEfectivo.Scrolleable = False
        Me.DGEfectivo.Size = New System.Drawing.Size(697, 378)
        Me.DGEfectivo.TabIndex = 0
        Me.DGEfectivo.Tipo = BaseForms.TiposDeGrillas.Abm
        Me.DGEfectivo.Titulo = ""
        Me.DGEfectivo.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'pagCheques
        '
        Me.pagCheques.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagCheques.Controls.Add(Me.DGCheques)
        Me.pagCheques.Flags = 65534
        Me.pagCheques.LastVisibleSet = True
        Me.pagCheques.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagCheques.Name = "pagCheques"
        Me.pagCheques.Size = New System.Drawing.Size(697, 339)
        Me.pagCheques.Text = "Cheques"
        Me.pagCheques.ToolTipTitle = "Page ToolTip"
        Me.pagCheques.UniqueName = "c31e38c1ed5746069c6c026cb8fa10b3"
        '
        'DGCheques
        '
        Me.DGCheques.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGCheques.CalculaTotales = False
        Me.DGCheques.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGCheques.EnterComoTABConsulta = True
        Me.DGCheques.EnterComoTABEdicion = True
        Me.DGCheques.Even = System.Drawing.Color.Empty
        Me.DGCheques.FijarTitulo = False
        Me.DGCheques.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGCheques.HuboCambios = False
        Me.DGCheques.Location = New System.Drawing.Point(0, 0)
        Me.DGCheques.ModoPresentacion = False
        Me.DGCheques.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGCheques.MostrarBuscador = False
        Me.DGCheques.MostrarBuscadorAutomaticamente = True
        Me.DGCheques.MostrarBuscadorEditable = False
        Me.DGCheques.MuestraCabeceraDeFila = True
        Me.DGCheques.Name = "DGCheques"
        Me.DGCheques.OcultarColumnas = False
        Me.DGCheques.Odd = System.Drawing.Color.Empty
        Me.DGCheques.PermitirReajustarTamañoFilas = True
        Me.DGCheques.Pie = ""
        Me.DGCheques.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGCheques.PuedeAgregar = True
        Me.DGCheques.PuedeEliminar = True
        Me.DGCheques.Scrolleable = False
        Me.DGCheques.Size = New System.Drawing.Size(697, 339)
        Me.DGCheques.TabIndex = 0
        Me.DGCheques.Tipo = BaseForms.TiposDeGrillas.Abm
        Me.DGCheques.Titulo = ""
        Me.DGCheques.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'pagTranfe
        '
        Me.pagTranfe.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagTranfe.Controls.Add(Me.DGTransferencias)
        Me.pagTranfe.Flags = 65534
        Me.pagTranfe.LastVisibleSet = True
        Me.pagTranfe.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagTranfe.Name = "pagTranfe"
        Me.pagTranfe.Size = New System.Drawing.Size(697, 339)
        Me.pagTranfe.Text = "Transferencias"
        Me.pagTranfe.ToolTipTitle = "Page ToolTip"
        Me.pagTranfe.UniqueName = "c31e38c1ed5746069c6c026cb8fa10b3"
        '
        'DGTransferencias
        '
        Me.DGTransferencias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGTransferencias.CalculaTotales = False
        Me.DGTransferencias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGTransferencias.EnterComoTABConsulta = True
        Me.DGTransferencias.EnterComoTABEdicion = True
        Me.DGTransferencias.Even = System.Drawing.Color.Empty
        Me.DGTransferencias.FijarTitulo = False
        Me.DGTransferencias.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGTransferencias.HuboCambios = False
        Me.DGTransferencias.Location = New System.Drawing.Point(0, 0)
        Me.DGTransferencias.ModoPresentacion = False
        Me.DGTransferencias.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGTransferencias.MostrarBuscador = False
        Me.DGTransferencias.MostrarBuscadorAutomaticamente = True
        Me.DGTransferencias.MostrarBuscadorEditable = False
        Me.DGTransferencias.MuestraCabeceraDeFila = True
        Me.DGTransferencias.Name = "DGTransferencias"
        Me.DGTransferencias.OcultarColumnas = False
        Me.DGTransferencias.Odd = System.Drawing.Color.Empty
        Me.DGTransferencias.PermitirReajustarTamañoFilas = True
        Me.DGTransferencias.Pie = ""
        Me.DGTransferencias.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGTransferencias.PuedeAgregar = True
        Me.DGTransferencias.PuedeEliminar = True
        Me.DGTransferencias.Scrolleable = False
        Me.DGTransferencias.Size = New System.Drawing.Size(697, 339)
        Me.DGTransferencias.TabIndex = 0
        Me.DGTransferencias.Tipo = BaseForms.TiposDeGrillas.Abm
        Me.DGTransferencias.Titulo = ""
        Me.DGTransferencias.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'FrmCanjeCheques
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "A"
        Me.Name = "FrmCanjeCheques"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Canje de Cheques"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.navDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navDatos.ResumeLayout(False)
        CType(Me.pagEfectivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagEfectivo.ResumeLayout(False)
        CType(Me.pagCheques, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagCheques.ResumeLayout(False)
        CType(Me.pagTranfe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagTranfe.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DGChequesCanje As BaseForms.Grilla
    Friend WithEvents DPCheques As BaseForms.DataPanel
    Friend WithEvents DPTotales As BaseForms.DataPanel
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents Panel2 As Panel
    Friend WithEvents navDatos As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagEfectivo As Krypton.Navigator.KryptonPage
    Friend WithEvents pagCheques As Krypton.Navigator.KryptonPage
    Friend WithEvents pagTranfe As Krypton.Navigator.KryptonPage
    Friend WithEvents DGEfectivo As BaseForms.Grilla
    Friend WithEvents DGCheques As BaseForms.Grilla
    Friend WithEvents DGTransferencias As BaseForms.Grilla
End Class
