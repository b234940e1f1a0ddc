<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTotemRecepcion
    Inherits BaseForms.FrmBase

    'Descartar invalidaciones de formulario generadas por el Diseñador de Windows Forms para limpiar la lista de componentes.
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
        components = New Global.System.ComponentModel.Container()
        nav = New Global.Krypton.Navigator.KryptonNavigator()
        pagBienvenido = New Global.Krypton.Navigator.KryptonPage()
        TableLayoutPanel1 = New Global.System.Windows.Forms.TableLayoutPanel()
        KryptonLabel1 = New Global.Krypton.Toolkit.KryptonLabel()
        imgLogo = New Global.System.Windows.Forms.PictureBox()
        KryptonLabel2 = New Global.Krypton.Toolkit.KryptonLabel()
        btnIniciar = New Global.Krypton.Toolkit.KryptonButton()
        KryptonLabel3 = New Global.Krypton.Toolkit.KryptonLabel()
        pagMotivo = New Global.Krypton.Navigator.KryptonPage()
        tlpMotivos = New Global.System.Windows.Forms.TableLayoutPanel()
        KryptonLabel4 = New Global.Krypton.Toolkit.KryptonLabel()
        imgLogo2 = New Global.System.Windows.Forms.PictureBox()
        btnVolverBienvenido = New Global.Krypton.Toolkit.KryptonButton()
        KryptonLabel7 = New Global.Krypton.Toolkit.KryptonLabel()
        pagDNI = New Global.Krypton.Navigator.KryptonPage()
        TableLayoutPanel2 = New Global.System.Windows.Forms.TableLayoutPanel()
        KryptonLabel8 = New Global.Krypton.Toolkit.KryptonLabel()
        imgLogo3 = New Global.System.Windows.Forms.PictureBox()
        btnVolverDNI = New Global.Krypton.Toolkit.KryptonButton()
        btn4 = New Global.Krypton.Toolkit.KryptonButton()
        btn5 = New Global.Krypton.Toolkit.KryptonButton()
        btn6 = New Global.Krypton.Toolkit.KryptonButton()
        TxtBoxDNI = New Global.Krypton.Toolkit.KryptonTextBox()
        btn0 = New Global.Krypton.Toolkit.KryptonButton()
        txtErrorDNI = New Global.Krypton.Toolkit.KryptonLabel()
        btn7 = New Global.Krypton.Toolkit.KryptonButton()
        btn1 = New Global.Krypton.Toolkit.KryptonButton()
        btn8 = New Global.Krypton.Toolkit.KryptonButton()
        btn2 = New Global.Krypton.Toolkit.KryptonButton()
        btn9 = New Global.Krypton.Toolkit.KryptonButton()
        btn3 = New Global.Krypton.Toolkit.KryptonButton()
        btnBorrar = New Global.Krypton.Toolkit.KryptonButton()
        btnAceptar = New Global.Krypton.Toolkit.KryptonButton()
        pagImprimir = New Global.Krypton.Navigator.KryptonPage()
        TableLayoutPanel4 = New Global.System.Windows.Forms.TableLayoutPanel()
        KryptonLabel6 = New Global.Krypton.Toolkit.KryptonLabel()
        KryptonLabel5 = New Global.Krypton.Toolkit.KryptonLabel()
        TimerMotivo = New Global.System.Windows.Forms.Timer(components)
        TimerDNI = New Global.System.Windows.Forms.Timer(components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.nav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.nav.SuspendLayout()
        CType(Me.pagBienvenido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagBienvenido.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pagMotivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagMotivo.SuspendLayout()
        Me.tlpMotivos.SuspendLayout()
        CType(Me.imgLogo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pagDNI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagDNI.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.imgLogo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pagImprimir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagImprimir.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.nav)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(10)
        Me.Panel1.Size = New System.Drawing.Size(909, 576)
        Me.Panel1.TabIndex = 0
        '
        'nav
        '
        Me.nav.AutoSize = True
        Me.nav.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.nav.Button.ButtonDisplayLogic = Global.Krypton.Navigator.ButtonDisplayLogic.None
        Me.nav.Button.CloseButtonDisplay = Global.Krypton.Navigator.ButtonDisplay.Hide
        Me.nav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nav.Header.HeaderValuesPrimary.MapImage = Global.Krypton.Navigator.MapKryptonPageImage.None
        Me.nav.Location = New System.Drawing.Point(0, 0)
        Me.nav.Name = "nav"
        Me.nav.Outlook.ShowDropDownButton = False
        Me.nav.Pages.AddRange(New Global.Krypton.Navigator.KryptonPage() {Me.pagBienvenido, Me.pagMotivo, Me.pagDNI, Me.pagImprimir})
        Me.nav.SelectedIndex = 0
        Me.nav.Size = New System.Drawing.Size(909, 576)
        Me.nav.StateCommon.HeaderGroup.HeaderPrimary.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nav.StateCommon.MiniButton.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nav.TabIndex = 5
        Me.nav.Text = "KryptonNavigator1"
        '
        'pagBienvenido
        '
        Me.pagBienvenido.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagBienvenido.Controls.Add(Me.TableLayoutPanel1)
        Me.pagBienvenido.Flags = 65534
        Me.pagBienvenido.LastVisibleSet = True
        Me.pagBienvenido.MinimumSize = New System.Drawing.Size(250, 250)
        Me.pagBienvenido.Name = "pagBienvenido"
        Me.pagBienvenido.Size = New System.Drawing.Size(907, 545)
        Me.pagBienvenido.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pagBienvenido.Text = "Bienvenido"
        Me.pagBienvenido.TextDescription = "Bienvenido"
        Me.pagBienvenido.TextTitle = "Bienvenido"
        Me.pagBienvenido.ToolTipTitle = "Page ToolTip"
        Me.pagBienvenido.UniqueName = "f7c040e0de41475eb23e7e3e85b8eb1b"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.BackgroundImage = My.Resources.Resources.fondototem
        Me.TableLayoutPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.KryptonLabel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.imgLogo, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.KryptonLabel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnIniciar, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.KryptonLabel3, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 21.63188!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 47.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 35.29412!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(907, 545)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.KryptonLabel1, 2)
        Me.KryptonLabel1.Location = New System.Drawing.Point(200, 134)
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Size = New System.Drawing.Size(507, 107)
        Me.KryptonLabel1.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel1.TabIndex = 1
        Me.KryptonLabel1.Values.Text = "¡¡Bienvenido!!"
        '
        'imgLogo
        '
        Me.imgLogo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.imgLogo, 2)
        Me.imgLogo.Image = My.Resources.Resources.actart32
        Me.imgLogo.Location = New System.Drawing.Point(230, 10)
        Me.imgLogo.Margin = New System.Windows.Forms.Padding(10)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(447, 111)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgLogo.TabIndex = 0
        Me.imgLogo.TabStop = False
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.AllowDrop = True
        Me.KryptonLabel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KryptonLabel2.AutoSize = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.KryptonLabel2, 2)
        Me.KryptonLabel2.Location = New System.Drawing.Point(315, 247)
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Size = New System.Drawing.Size(277, 42)
        Me.KryptonLabel2.StateCommon.LongText.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel2.StateCommon.LongText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel2.StateCommon.LongText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel2.StateCommon.LongText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel2.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel2.StateCommon.ShortText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel2.StateCommon.ShortText.MultiLineH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel2.StateCommon.ShortText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel2.StateCommon.ShortText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel2.TabIndex = 2
        Me.KryptonLabel2.Values.Text = "Para pedir un turno, respondemos el motivo"
        '
        'btnIniciar
        '
        Me.btnIniciar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnIniciar.Location = New System.Drawing.Point(10, 434)
        Me.btnIniciar.Margin = New System.Windows.Forms.Padding(10)
        Me.btnIniciar.Name = "btnIniciar"
        Me.btnIniciar.Size = New System.Drawing.Size(246, 80)
        Me.btnIniciar.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 21.0!, System.Drawing.FontStyle.Bold)
        Me.btnIniciar.TabIndex = 0
        Me.btnIniciar.Values.Text = "Iniciar"
        '
        'KryptonLabel3
        '
        Me.KryptonLabel3.AllowDrop = True
        Me.KryptonLabel3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KryptonLabel3.AutoSize = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.KryptonLabel3, 2)
        Me.KryptonLabel3.Location = New System.Drawing.Point(315, 295)
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Size = New System.Drawing.Size(277, 41)
        Me.KryptonLabel3.StateCommon.LongText.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel3.StateCommon.LongText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel3.StateCommon.LongText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel3.StateCommon.LongText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel3.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel3.StateCommon.ShortText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel3.StateCommon.ShortText.MultiLineH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel3.StateCommon.ShortText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel3.StateCommon.ShortText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel3.TabIndex = 3
        Me.KryptonLabel3.Values.Text = "O escanear tu DNI con lector de codigo"
        '
        'pagMotivo
        '
        Me.pagMotivo.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagMotivo.Controls.Add(Me.tlpMotivos)
        Me.pagMotivo.Flags = 65534
        Me.pagMotivo.LastVisibleSet = True
        Me.pagMotivo.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagMotivo.Name = "pagMotivo"
        Me.pagMotivo.Size = New System.Drawing.Size(907, 545)
        Me.pagMotivo.Text = "Motivo"
        Me.pagMotivo.TextDescription = "Motivo"
        Me.pagMotivo.TextTitle = "Motivo"
        Me.pagMotivo.ToolTipTitle = "Page ToolTip"
        Me.pagMotivo.UniqueName = "879f95d1067b4fdca5c924d3e3b16a8f"
        '
        'tlpMotivos
        '
        Me.tlpMotivos.BackColor = System.Drawing.Color.Transparent
        Me.tlpMotivos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.tlpMotivos.ColumnCount = 2
        Me.tlpMotivos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.1731!))
        Me.tlpMotivos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.8269!))
        Me.tlpMotivos.Controls.Add(Me.KryptonLabel4, 0, 1)
        Me.tlpMotivos.Controls.Add(Me.imgLogo2, 1, 0)
        Me.tlpMotivos.Controls.Add(Me.btnVolverBienvenido, 0, 0)
        Me.tlpMotivos.Controls.Add(Me.KryptonLabel7, 0, 2)
        Me.tlpMotivos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMotivos.Location = New System.Drawing.Point(0, 0)
        Me.tlpMotivos.Name = "tlpMotivos"
        Me.tlpMotivos.RowCount = 8
        Me.tlpMotivos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 188.0!))
        Me.tlpMotivos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.tlpMotivos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpMotivos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMotivos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMotivos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMotivos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMotivos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMotivos.Size = New System.Drawing.Size(907, 545)
        Me.tlpMotivos.TabIndex = 1
        '
        'KryptonLabel4
        '
        Me.KryptonLabel4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.tlpMotivos.SetColumnSpan(Me.KryptonLabel4, 2)
        Me.KryptonLabel4.Location = New System.Drawing.Point(233, 191)
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Size = New System.Drawing.Size(440, 46)
        Me.KryptonLabel4.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel4.TabIndex = 1
        Me.KryptonLabel4.Values.Text = "Elije el motivo de tu visita"
        '
        'imgLogo2
        '
        Me.imgLogo2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgLogo2.Image = My.Resources.Resources.actart32
        Me.imgLogo2.Location = New System.Drawing.Point(449, 3)
        Me.imgLogo2.Name = "imgLogo2"
        Me.imgLogo2.Size = New System.Drawing.Size(455, 182)
        Me.imgLogo2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgLogo2.TabIndex = 0
        Me.imgLogo2.TabStop = False
        '
        'btnVolverBienvenido
        '
        Me.btnVolverBienvenido.Location = New System.Drawing.Point(3, 3)
        Me.btnVolverBienvenido.Name = "btnVolverBienvenido"
        Me.btnVolverBienvenido.Size = New System.Drawing.Size(292, 73)
        Me.btnVolverBienvenido.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 21.0!, System.Drawing.FontStyle.Bold)
        Me.btnVolverBienvenido.TabIndex = 0
        Me.btnVolverBienvenido.Values.Text = "Volver"
        '
        'KryptonLabel7
        '
        Me.KryptonLabel7.AllowDrop = True
        Me.KryptonLabel7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tlpMotivos.SetColumnSpan(Me.KryptonLabel7, 2)
        Me.KryptonLabel7.Location = New System.Drawing.Point(268, 243)
        Me.KryptonLabel7.Name = "KryptonLabel7"
        Me.KryptonLabel7.Size = New System.Drawing.Size(370, 39)
        Me.KryptonLabel7.StateCommon.LongText.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel7.StateCommon.LongText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel7.StateCommon.LongText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel7.StateCommon.LongText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel7.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel7.StateCommon.ShortText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel7.StateCommon.ShortText.MultiLineH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel7.StateCommon.ShortText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel7.StateCommon.ShortText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel7.TabIndex = 4
        Me.KryptonLabel7.Values.Text = "O si hace GO"
        '
        'pagDNI
        '
        Me.pagDNI.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagDNI.Controls.Add(Me.TableLayoutPanel2)
        Me.pagDNI.Flags = 65534
        Me.pagDNI.LastVisibleSet = True
        Me.pagDNI.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagDNI.Name = "pagDNI"
        Me.pagDNI.Size = New System.Drawing.Size(907, 545)
        Me.pagDNI.Text = "DNI"
        Me.pagDNI.ToolTipTitle = "Page ToolTip"
        Me.pagDNI.UniqueName = "a477cc56fcd24f399f50500f81533e06"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.KryptonLabel8, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.imgLogo3, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnVolverDNI, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btn4, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.btn5, 2, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.btn6, 3, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.TxtBoxDNI, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btn0, 2, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.txtErrorDNI, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btn7, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.btn1, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btn8, 2, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.btn2, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btn9, 3, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.btn3, 3, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnBorrar, 1, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.btnAceptar, 3, 7)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 8
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 188.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 63.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(907, 545)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'KryptonLabel8
        '
        Me.KryptonLabel8.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TableLayoutPanel2.SetColumnSpan(Me.KryptonLabel8, 3)
        Me.KryptonLabel8.Location = New System.Drawing.Point(218, 191)
        Me.KryptonLabel8.Name = "KryptonLabel8"
        Me.KryptonLabel8.Size = New System.Drawing.Size(470, 46)
        Me.KryptonLabel8.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel8.TabIndex = 1
        Me.KryptonLabel8.UseMnemonic = False
        Me.KryptonLabel8.Values.Text = "Ingrese su DNI o escanee la foto"
        '
        'imgLogo3
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.imgLogo3, 2)
        Me.imgLogo3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgLogo3.Image = My.Resources.Resources.actart32
        Me.imgLogo3.Location = New System.Drawing.Point(312, 3)
        Me.imgLogo3.Name = "imgLogo3"
        Me.imgLogo3.Size = New System.Drawing.Size(572, 182)
        Me.imgLogo3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgLogo3.TabIndex = 0
        Me.imgLogo3.TabStop = False
        '
        'btnVolverDNI
        '
        Me.btnVolverDNI.Location = New System.Drawing.Point(23, 3)
        Me.btnVolverDNI.Name = "btnVolverDNI"
        Me.btnVolverDNI.Size = New System.Drawing.Size(282, 73)
        Me.btnVolverDNI.TabIndex = 0
        Me.btnVolverDNI.Values.Text = "Volver"
        '
        'btn4
        '
        Me.btn4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn4.Location = New System.Drawing.Point(23, 404)
        Me.btn4.Name = "btn4"
        Me.btn4.Size = New System.Drawing.Size(283, 42)
        Me.btn4.TabIndex = 5
        Me.btn4.Values.Text = "4"
        '
        'btn5
        '
        Me.btn5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn5.Location = New System.Drawing.Point(312, 404)
        Me.btn5.Name = "btn5"
        Me.btn5.Size = New System.Drawing.Size(283, 42)
        Me.btn5.TabIndex = 6
        Me.btn5.Values.Text = "5"
        '
        'btn6
        '
        Me.btn6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn6.Location = New System.Drawing.Point(601, 404)
        Me.btn6.Name = "btn6"
        Me.btn6.Size = New System.Drawing.Size(283, 42)
        Me.btn6.TabIndex = 7
        Me.btn6.Values.Text = "6"
        '
        'TxtBoxDNI
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.TxtBoxDNI, 3)
        Me.TxtBoxDNI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtBoxDNI.Location = New System.Drawing.Point(23, 243)
        Me.TxtBoxDNI.Name = "TxtBoxDNI"
        Me.TxtBoxDNI.ReadOnly = True
        Me.TxtBoxDNI.Size = New System.Drawing.Size(861, 56)
        Me.TxtBoxDNI.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtBoxDNI.StateCommon.Content.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold)
        Me.TxtBoxDNI.TabIndex = 13
        Me.TxtBoxDNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn0
        '
        Me.btn0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn0.Location = New System.Drawing.Point(312, 500)
        Me.btn0.Name = "btn0"
        Me.btn0.Size = New System.Drawing.Size(283, 42)
        Me.btn0.TabIndex = 14
        Me.btn0.Values.Text = "0"
        '
        'txtErrorDNI
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtErrorDNI, 3)
        Me.txtErrorDNI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtErrorDNI.Location = New System.Drawing.Point(23, 293)
        Me.txtErrorDNI.Name = "txtErrorDNI"
        Me.txtErrorDNI.Size = New System.Drawing.Size(861, 57)
        Me.txtErrorDNI.StateCommon.ShortText.Color1 = System.Drawing.Color.Red
        Me.txtErrorDNI.StateCommon.ShortText.Color2 = System.Drawing.Color.Red
        Me.txtErrorDNI.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold)
        Me.txtErrorDNI.StateNormal.ShortText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.txtErrorDNI.TabIndex = 15
        Me.txtErrorDNI.Values.Text = ""
        '
        'btn7
        '
        Me.btn7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn7.Location = New System.Drawing.Point(23, 452)
        Me.btn7.Name = "btn7"
        Me.btn7.Size = New System.Drawing.Size(283, 42)
        Me.btn7.TabIndex = 2
        Me.btn7.Values.Text = "7"
        '
        'btn1
        '
        Me.btn1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn1.Location = New System.Drawing.Point(23, 356)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(283, 42)
        Me.btn1.TabIndex = 8
        Me.btn1.Values.Text = "1"
        '
        'btn8
        '
        Me.btn8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn8.Location = New System.Drawing.Point(312, 452)
        Me.btn8.Name = "btn8"
        Me.btn8.Size = New System.Drawing.Size(283, 42)
        Me.btn8.TabIndex = 3
        Me.btn8.Values.Text = "8"
        '
        'btn2
        '
        Me.btn2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn2.Location = New System.Drawing.Point(312, 356)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(283, 42)
        Me.btn2.TabIndex = 9
        Me.btn2.Values.Text = "2"
        '
        'btn9
        '
        Me.btn9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn9.Location = New System.Drawing.Point(601, 452)
        Me.btn9.Name = "btn9"
        Me.btn9.Size = New System.Drawing.Size(283, 42)
        Me.btn9.TabIndex = 4
        Me.btn9.Values.Text = "9"
        '
        'btn3
        '
        Me.btn3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn3.Location = New System.Drawing.Point(601, 356)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(283, 42)
        Me.btn3.TabIndex = 10
        Me.btn3.Values.Text = "3"
        '
        'btnBorrar
        '
        Me.btnBorrar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnBorrar.Location = New System.Drawing.Point(23, 500)
        Me.btnBorrar.Name = "btnBorrar"
        Me.btnBorrar.Size = New System.Drawing.Size(283, 42)
        Me.btnBorrar.TabIndex = 11
        Me.btnBorrar.Values.Text = "Borrar"
        '
        'btnAceptar
        '
        Me.btnAceptar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAceptar.Location = New System.Drawing.Point(601, 500)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(283, 42)
        Me.btnAceptar.TabIndex = 12
        Me.btnAceptar.Values.Text = "Aceptar"
        '
        'pagImprimir
        '
        Me.pagImprimir.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagImprimir.Controls.Add(Me.TableLayoutPanel4)
        Me.pagImprimir.Flags = 65534
        Me.pagImprimir.LastVisibleSet = True
        Me.pagImprimir.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagImprimir.Name = "pagImprimir"
        Me.pagImprimir.Size = New System.Drawing.Size(907, 549)
        Me.pagImprimir.Text = "Imprimiendo..."
        Me.pagImprimir.ToolTipTitle = "Page ToolTip"
        Me.pagImprimir.UniqueName = "6d16930ae5b141a08f31d4c245f7e17b"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.KryptonLabel6, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.KryptonLabel5, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(907, 549)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'KryptonLabel6
        '
        Me.KryptonLabel6.AllowDrop = True
        Me.KryptonLabel6.AutoSize = False
        Me.KryptonLabel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.KryptonLabel6.Location = New System.Drawing.Point(3, 277)
        Me.KryptonLabel6.Name = "KryptonLabel6"
        Me.KryptonLabel6.Size = New System.Drawing.Size(901, 71)
        Me.KryptonLabel6.StateCommon.LongText.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel6.StateCommon.LongText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel6.StateCommon.LongText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel6.StateCommon.LongText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel6.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 30.75!, System.Drawing.FontStyle.Bold)
        Me.KryptonLabel6.StateCommon.ShortText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel6.StateCommon.ShortText.MultiLineH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel6.StateCommon.ShortText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel6.StateCommon.ShortText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel6.TabIndex = 4
        Me.KryptonLabel6.Values.Text = "Por favor retire se su DNI y sus comprobantes de admision"
        '
        'KryptonLabel5
        '
        Me.KryptonLabel5.AllowDrop = True
        Me.KryptonLabel5.AutoSize = False
        Me.KryptonLabel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.KryptonLabel5.Location = New System.Drawing.Point(3, 192)
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Size = New System.Drawing.Size(901, 79)
        Me.KryptonLabel5.StateCommon.LongText.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel5.StateCommon.LongText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel5.StateCommon.LongText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel5.StateCommon.LongText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel5.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 30.75!, System.Drawing.FontStyle.Bold)
        Me.KryptonLabel5.StateCommon.ShortText.MultiLine = Global.Krypton.Toolkit.InheritBool.[True]
        Me.KryptonLabel5.StateCommon.ShortText.MultiLineH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel5.StateCommon.ShortText.TextH = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel5.StateCommon.ShortText.TextV = Global.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.KryptonLabel5.TabIndex = 3
        Me.KryptonLabel5.Values.Text = "Gracias por tu visita, tu turno fue impreso!"
        '
        'TimerMotivo
        '
        '
        'TimerDNI
        '
        '
        'FrmTotemRecepcion
        '
        Me.ClientSize = New System.Drawing.Size(909, 600)
        Me.Estado_Info = ""
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "FrmTotemRecepcion"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "FrmTotemRecepcion"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.nav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.nav.ResumeLayout(False)
        CType(Me.pagBienvenido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagBienvenido.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pagMotivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagMotivo.ResumeLayout(False)
        Me.tlpMotivos.ResumeLayout(False)
        Me.tlpMotivos.PerformLayout()
        CType(Me.imgLogo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pagDNI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagDNI.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.imgLogo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pagImprimir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagImprimir.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents nav As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagBienvenido As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents pagMotivo As Krypton.Navigator.KryptonPage
    Friend WithEvents pagImprimir As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonLabel1 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents imgLogo As PictureBox
    Friend WithEvents btnIniciar As Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonLabel2 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents tlpMotivos As TableLayoutPanel
    Friend WithEvents KryptonLabel4 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents imgLogo2 As PictureBox
    Friend WithEvents btnVolverBienvenido As Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonLabel7 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents KryptonLabel5 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel6 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pagDNI As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents KryptonLabel8 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents imgLogo3 As PictureBox
    Friend WithEvents btnVolverDNI As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn7 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn8 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn9 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn4 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn5 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn6 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn1 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn2 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btn3 As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnBorrar As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAceptar As Krypton.Toolkit.KryptonButton
    Friend WithEvents TxtBoxDNI As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btn0 As Krypton.Toolkit.KryptonButton
    Friend WithEvents txtErrorDNI As Krypton.Toolkit.KryptonLabel
    Friend WithEvents TimerMotivo As Timer
    Friend WithEvents TimerDNI As Timer
End Class
