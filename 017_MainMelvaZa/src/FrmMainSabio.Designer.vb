Imports BaseForms
Imports Krypton.Toolkit
Imports Krypton.Ribbon
Imports Krypton.Navigator

Partial Class FrmMainSabio
    Inherits FrmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMainSabio))
        Me.KryptonContextMenuItem1 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem2 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.ButtonSpecAppMenu1 = New Krypton.Ribbon.ButtonSpecAppMenu()
        Me.ButtonSpecAppMenu2 = New Krypton.Ribbon.ButtonSpecAppMenu()
        Me.Ribbon = New Krypton.Ribbon.KryptonRibbon()
        Me.btnPruebas = New Krypton.Toolkit.ButtonSpecAny()
        Me.btnGenerarClases = New Krypton.Toolkit.ButtonSpecAny()
        Me.mnuEmpresa = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItems3 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem3 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.sep1 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.mnuQuickTeam = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuHostTeam = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuEnviarInfo = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuConfig = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.sep2 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.btnUpdate = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.sep3 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.mnuUtilidades = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItems8 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.sep4 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.btnEpson = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.btnMail = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.sep5 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.mnuSalir = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.tabEmpresas = New Krypton.Ribbon.KryptonRibbonTab()
        Me.KryptonRibbonGroup1 = New Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple2 = New Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnLogin = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnLogout = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroup2 = New Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple3 = New Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnNuevaCon = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnEditaCon = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnElimCon = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupSeparator1 = New Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple1 = New Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnImport = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnExport = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroup3 = New Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple4 = New Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnAyuda = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroup4 = New Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple5 = New Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnAsistente = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonContextMenu1 = New Krypton.Toolkit.KryptonContextMenu()
        Me.KryptonContextMenuItems2 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem5 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem6 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem7 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator1 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuColorColumns1 = New Krypton.Toolkit.KryptonContextMenuColorColumns()
        Me.KryptonContextMenuItems1 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItems4 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItems5 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuHeading2 = New Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonContextMenuCheckBox5 = New Krypton.Toolkit.KryptonContextMenuCheckBox()
        Me.KryptonContextMenuCheckBox6 = New Krypton.Toolkit.KryptonContextMenuCheckBox()
        Me.KryptonRibbonGroupButton9 = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupButton10 = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonContextMenuHeading1 = New Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonRibbonGroupButton11 = New Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.navigatorOutlook = New Krypton.Navigator.KryptonNavigator()
        Me.buttonSpecExpandCollapse = New Krypton.Navigator.ButtonSpecNavigator()
        Me.pagEmpresas = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnDown = New Krypton.Toolkit.KryptonButton()
        Me.btnUp = New Krypton.Toolkit.KryptonButton()
        Me.txtBase = New Krypton.Toolkit.KryptonTextBox()
        Me.listEmp = New BaseForms.Grilla()
        Me.pagUser = New Krypton.Navigator.KryptonPage()
        Me.DPUser = New BaseForms.DataPanel()
        Me.pagLicencia = New Krypton.Navigator.KryptonPage()
        Me.DPLicencia = New BaseForms.DataPanel()
        Me.pageEstilos = New Krypton.Navigator.KryptonPage()
        Me.flowEstilos = New System.Windows.Forms.FlowLayoutPanel()
        Me.optOff2013White = New Krypton.Toolkit.KryptonRadioButton()
        Me.optOff2010Blue = New Krypton.Toolkit.KryptonRadioButton()
        Me.optOff2010Silver = New Krypton.Toolkit.KryptonRadioButton()
        Me.optOff2010Black = New Krypton.Toolkit.KryptonRadioButton()
        Me.optOff2007Blue = New Krypton.Toolkit.KryptonRadioButton()
        Me.optOff2007Silver = New Krypton.Toolkit.KryptonRadioButton()
        Me.optOff2007Black = New Krypton.Toolkit.KryptonRadioButton()
        Me.optOff2003 = New Krypton.Toolkit.KryptonRadioButton()
        Me.optSparBlue = New Krypton.Toolkit.KryptonRadioButton()
        Me.optSparOrange = New Krypton.Toolkit.KryptonRadioButton()
        Me.optSparPurp = New Krypton.Toolkit.KryptonRadioButton()
        Me.optSystem = New Krypton.Toolkit.KryptonRadioButton()
        Me.workMain = New Krypton.Workspace.KryptonWorkspace()
        Me.seq3 = New Krypton.Workspace.KryptonWorkspaceSequence()
        Me.cellEmpresas = New Krypton.Workspace.KryptonWorkspaceCell()
        Me.pageAbout = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAnydesk = New Krypton.Toolkit.KryptonButton()
        Me.btnVideos = New Krypton.Toolkit.KryptonButton()
        Me.btnTeamviewer = New Krypton.Toolkit.KryptonButton()
        Me.txtVersion = New Krypton.Toolkit.KryptonTextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.KryptonLabel2 = New Krypton.Toolkit.KryptonLabel()
        Me.lknWeb = New Krypton.Toolkit.KryptonLinkLabel()
        Me.btnCentroAyuda = New Krypton.Toolkit.KryptonButton()
        Me.picEmpresa = New System.Windows.Forms.PictureBox()
        Me.KryptonLabel4 = New Krypton.Toolkit.KryptonLabel()
        Me.seq1 = New Krypton.Workspace.KryptonWorkspaceSequence()
        Me.celWorkMain = New Krypton.Workspace.KryptonWorkspaceCell()
        Me.pageAccesos = New Krypton.Navigator.KryptonPage()
        Me.KryptonGroupBox1 = New Krypton.Toolkit.KryptonGroupBox()
        Me.splitReglas = New Krypton.Toolkit.KryptonSplitContainer()
        Me.flowMasUsados = New System.Windows.Forms.FlowLayoutPanel()
        Me.treeReglas = New Krypton.Toolkit.KryptonTreeView()
        Me.navOutlookR = New Krypton.Navigator.KryptonNavigator()
        Me.buttonSpecExpandCollapseR = New Krypton.Navigator.ButtonSpecNavigator()
        Me.pageService = New Krypton.Navigator.KryptonPage()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnConfigTransac = New Krypton.Toolkit.KryptonButton()
        Me.btnConfigCAE = New Krypton.Toolkit.KryptonButton()
        Me.btnConfigNovedad = New Krypton.Toolkit.KryptonButton()
        Me.btnConfigImport = New Krypton.Toolkit.KryptonButton()
        Me.btnConfigExport = New Krypton.Toolkit.KryptonButton()
        Me.btnConfigBackup = New Krypton.Toolkit.KryptonButton()
        Me.btnConfigMails = New Krypton.Toolkit.KryptonButton()
        Me.KryptonLabel1 = New Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel3 = New Krypton.Toolkit.KryptonLabel()
        Me.btnPrender = New Krypton.Toolkit.KryptonCheckButton()
        Me.btnVerTransac = New Krypton.Toolkit.KryptonButton()
        Me.btnVerCAE = New Krypton.Toolkit.KryptonButton()
        Me.KryptonPage1 = New Krypton.Navigator.KryptonPage()
        Me.KryptonPage2 = New Krypton.Navigator.KryptonPage()
        Me.SerCtrl = New System.ServiceProcess.ServiceController()
        Me.seq2 = New Krypton.Workspace.KryptonWorkspaceSequence()
        Me.KryptonPage3 = New Krypton.Navigator.KryptonPage()
        Me.KryptonPage4 = New Krypton.Navigator.KryptonPage()
        Me.KryptonPage5 = New Krypton.Navigator.KryptonPage()
        Me.KryptonPage6 = New Krypton.Navigator.KryptonPage()
        Me.KryptonPage7 = New Krypton.Navigator.KryptonPage()
        Me.KryptonPage8 = New Krypton.Navigator.KryptonPage()
        Me.KryptonContextMenuItems6 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItems7 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItems9 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.cell1 = New Krypton.Workspace.KryptonWorkspaceCell()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ribbon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.navigatorOutlook, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pagEmpresas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagEmpresas.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.pagUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagUser.SuspendLayout()
        CType(Me.pagLicencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagLicencia.SuspendLayout()
        CType(Me.pageEstilos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageEstilos.SuspendLayout()
        Me.flowEstilos.SuspendLayout()
        CType(Me.workMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.workMain.SuspendLayout()
        CType(Me.cellEmpresas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cellEmpresas.SuspendLayout()
        CType(Me.pageAbout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageAbout.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.celWorkMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.celWorkMain.SuspendLayout()
        CType(Me.pageAccesos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageAccesos.SuspendLayout()
        CType(Me.KryptonGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroupBox1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonGroupBox1.Panel.SuspendLayout()
        Me.KryptonGroupBox1.SuspendLayout()
        CType(Me.splitReglas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitReglas.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitReglas.Panel1.SuspendLayout()
        CType(Me.splitReglas.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitReglas.Panel2.SuspendLayout()
        Me.splitReglas.SuspendLayout()
        CType(Me.navOutlookR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navOutlookR.SuspendLayout()
        CType(Me.pageService, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageService.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPage4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPage5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPage6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPage7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPage8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cell1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cell1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.None
        Me.Panel1.Size = New System.Drawing.Size(0, 0)
        Me.Panel1.StateCommon.ImageAlign = Krypton.Toolkit.PaletteRectangleAlign.Control
        Me.Panel1.StateCommon.ImageStyle = CType(8, Krypton.Toolkit.PaletteImageStyle)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        '
        'KryptonContextMenuItem1
        '
        Me.KryptonContextMenuItem1.Text = a.eo.꽧꾡()
        '
        'KryptonContextMenuItem2
        '
        Me.KryptonContextMenuItem2.Text = a.eo.꽧꾡()
        '
        'ButtonSpecAppMenu1
        '
        Me.ButtonSpecAppMenu1.UniqueName = a.eo.꽧꾇()
        '
        'ButtonSpecAppMenu2
        '
        Me.ButtonSpecAppMenu2.UniqueName = a.eo.꽧꽷()
        '
        'Ribbon
        '
        Me.Ribbon.AllowFormIntegrate = False
        Me.Ribbon.ButtonSpecs.AddRange(New Krypton.Toolkit.ButtonSpecAny() {Me.btnPruebas, Me.btnGenerarClases})
        Me.Ribbon.HideRibbonSize = New System.Drawing.Size(100, 150)
        Me.Ribbon.InDesignHelperMode = True
        Me.Ribbon.Name = a.eo.꽧꽨()
        Me.Ribbon.QATLocation = CType(2, Krypton.Ribbon.QATLocation)
        Me.Ribbon.RibbonAppButton.AppButtonBaseColorDark = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Ribbon.RibbonAppButton.AppButtonBaseColorLight = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Ribbon.RibbonAppButton.AppButtonImage = CType(resources.GetObject(a.eo.꽧꾲()), System.Drawing.Image)
        Me.Ribbon.RibbonAppButton.AppButtonMenuItems.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.mnuEmpresa, Me.sep1, Me.mnuQuickTeam, Me.mnuHostTeam, Me.mnuEnviarInfo, Me.mnuConfig, Me.sep2, Me.btnUpdate, Me.sep3, Me.mnuUtilidades, Me.sep4, Me.btnEpson, Me.btnMail, Me.sep5, Me.mnuSalir})
        Me.Ribbon.RibbonAppButton.AppButtonShowRecentDocs = False
        Me.Ribbon.RibbonAppButton.AppButtonText = a.eo.꾢꽻()
        Me.Ribbon.RibbonStrings.RecentDocuments = a.eo.꽧꾟()
        Me.Ribbon.RibbonTabs.AddRange(New Krypton.Ribbon.KryptonRibbonTab() {Me.tabEmpresas})
        Me.Ribbon.SelectedTab = Me.tabEmpresas
        Me.Ribbon.Size = New System.Drawing.Size(1008, 112)
        Me.Ribbon.StateCommon.RibbonGeneral.ContextTextFont = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!)
        Me.Ribbon.StateCommon.RibbonGeneral.TextFont = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ribbon.TabIndex = 3
        '
        'btnPruebas
        '
        Me.btnPruebas.Text = a.eo.꽧꾻()
        Me.btnPruebas.UniqueName = a.eo.꽧꽢()
        '
        'btnGenerarClases
        '
        Me.btnGenerarClases.Text = a.eo.꽧꿞()
        Me.btnGenerarClases.UniqueName = a.eo.꽧꽬()
        '
        'mnuEmpresa
        '
        Me.mnuEmpresa.Image = CType(resources.GetObject(a.eo.꽧꾩()), System.Drawing.Image)
        Me.mnuEmpresa.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItems3})
        Me.mnuEmpresa.Text = a.eo.꾊꽸()
        '
        'KryptonContextMenuItems3
        '
        Me.KryptonContextMenuItems3.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem3})
        '
        'KryptonContextMenuItem3
        '
        Me.KryptonContextMenuItem3.Text = a.eo.꽧꾡()
        '
        'mnuQuickTeam
        '
        Me.mnuQuickTeam.Image = CType(resources.GetObject(a.eo.꽧꽽()), System.Drawing.Image)
        Me.mnuQuickTeam.Text = a.eo.꽧꾜()
        '
        'mnuHostTeam
        '
        Me.mnuHostTeam.Image = CType(resources.GetObject(a.eo.꽧꾬()), System.Drawing.Image)
        Me.mnuHostTeam.Text = a.eo.꽧꿉()
        '
        'mnuEnviarInfo
        '
        Me.mnuEnviarInfo.Image = CType(resources.GetObject(a.eo.꽧꽤()), System.Drawing.Image)
        Me.mnuEnviarInfo.Text = a.eo.꽧꽸()
        '
        'mnuConfig
        '
        Me.mnuConfig.Image = My.Resources.Resources.tools16
        Me.mnuConfig.Text = a.eo.꿗꿙()
        Me.mnuConfig.Visible = False
        '
        'btnUpdate
        '
        Me.btnUpdate.Image = CType(resources.GetObject(a.eo.꽧꾑()), System.Drawing.Image)
        Me.btnUpdate.Text = a.eo.꽧꾮()
        '
        'mnuUtilidades
        '
        Me.mnuUtilidades.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItems8})
        Me.mnuUtilidades.Text = a.eo.꽧꾯()
        '
        'btnEpson
        '
        Me.btnEpson.Image = My.Resources.Resources.reprint16
        Me.btnEpson.Text = a.eo.꽧꾎()
        '
        'btnMail
        '
        Me.btnMail.Image = My.Resources.Resources.email16
        Me.btnMail.Text = a.eo.꽧꽮()
        '
        'mnuSalir
        '
        Me.mnuSalir.Image = CType(resources.GetObject(a.eo.꽧꿐()), System.Drawing.Image)
        Me.mnuSalir.Text = a.eo.꾢꿎()
        '
        'tabEmpresas
        '
        Me.tabEmpresas.Groups.AddRange(New Krypton.Ribbon.KryptonRibbonGroup() {Me.KryptonRibbonGroup1, Me.KryptonRibbonGroup2, Me.KryptonRibbonGroup3, Me.KryptonRibbonGroup4})
        Me.tabEmpresas.Tag = a.eo.꽧꾄()
        Me.tabEmpresas.Text = a.eo.꽧꿅()
        '
        'KryptonRibbonGroup1
        '
        Me.KryptonRibbonGroup1.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple2})
        Me.KryptonRibbonGroup1.MinimumWidth = 150
        Me.KryptonRibbonGroup1.TextLine1 = a.eo.꽧꽹()
        '
        'KryptonRibbonGroupTriple2
        '
        Me.KryptonRibbonGroupTriple2.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnLogin, Me.btnLogout})
        Me.KryptonRibbonGroupTriple2.MinimumSize = Krypton.Ribbon.GroupItemSize.Large
        '
        'btnLogin
        '
        Me.btnLogin.ImageLarge = My.Resources.Resources.user32
        Me.btnLogin.ImageSmall = My.Resources.Resources.user16
        Me.btnLogin.TextLine1 = a.eo.꾆꾒()
        Me.btnLogin.TextLine2 = a.eo.꽧꾾()
        '
        'btnLogout
        '
        Me.btnLogout.ImageLarge = My.Resources.Resources.power32
        Me.btnLogout.ImageSmall = My.Resources.Resources.power16
        Me.btnLogout.TextLine1 = a.eo.꽧꿆()
        Me.btnLogout.TextLine2 = a.eo.꽧꾾()
        '
        'KryptonRibbonGroup2
        '
        Me.KryptonRibbonGroup2.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple3, Me.KryptonRibbonGroupSeparator1, Me.KryptonRibbonGroupTriple1})
        Me.KryptonRibbonGroup2.TextLine1 = a.eo.꽧꽪()
        '
        'KryptonRibbonGroupTriple3
        '
        Me.KryptonRibbonGroupTriple3.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnNuevaCon, Me.btnEditaCon, Me.btnElimCon})
        Me.KryptonRibbonGroupTriple3.MinimumSize = Krypton.Ribbon.GroupItemSize.Medium
        '
        'btnNuevaCon
        '
        Me.btnNuevaCon.ImageLarge = My.Resources.Resources.nuevaconex32
        Me.btnNuevaCon.ImageSmall = My.Resources.Resources.nuevaconex16
        Me.btnNuevaCon.TextLine1 = a.eo.꽧꽦()
        Me.btnNuevaCon.TextLine2 = a.eo.꿗꾐()
        '
        'btnEditaCon
        '
        Me.btnEditaCon.ImageLarge = My.Resources.Resources.editconnex32
        Me.btnEditaCon.ImageSmall = My.Resources.Resources.editconnex16
        Me.btnEditaCon.TextLine1 = a.eo.꾒꿒()
        Me.btnEditaCon.TextLine2 = a.eo.꿗꾐()
        '
        'btnElimCon
        '
        Me.btnElimCon.ImageLarge = My.Resources.Resources.borrarconex32
        Me.btnElimCon.ImageSmall = My.Resources.Resources.borrarconex16
        Me.btnElimCon.TextLine1 = a.eo.꾢꽩()
        Me.btnElimCon.TextLine2 = a.eo.꿗꾐()
        '
        'KryptonRibbonGroupTriple1
        '
        Me.KryptonRibbonGroupTriple1.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnImport, Me.btnExport})
        '
        'btnImport
        '
        Me.btnImport.ImageLarge = My.Resources.Resources.importar32
        Me.btnImport.ImageSmall = My.Resources.Resources.importar16
        Me.btnImport.TextLine1 = a.eo.꿃꾚()
        '
        'btnExport
        '
        Me.btnExport.ImageLarge = My.Resources.Resources.exportar32
        Me.btnExport.ImageSmall = My.Resources.Resources.exportar16
        Me.btnExport.TextLine1 = a.eo.꽻꿚()
        '
        'KryptonRibbonGroup3
        '
        Me.KryptonRibbonGroup3.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple4})
        Me.KryptonRibbonGroup3.TextLine1 = a.eo.꽧꾶()
        '
        'KryptonRibbonGroupTriple4
        '
        Me.KryptonRibbonGroupTriple4.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnAyuda})
        '
        'btnAyuda
        '
        Me.btnAyuda.ImageLarge = My.Resources.Resources.help32
        Me.btnAyuda.ImageSmall = My.Resources.Resources.help16
        Me.btnAyuda.TextLine1 = a.eo.꽧꿇()
        Me.btnAyuda.TextLine2 = a.eo.꽧꾠()
        '
        'KryptonRibbonGroup4
        '
        Me.KryptonRibbonGroup4.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple5})
        Me.KryptonRibbonGroup4.TextLine1 = a.eo.꽧꾽()
        '
        'KryptonRibbonGroupTriple5
        '
        Me.KryptonRibbonGroupTriple5.Items.AddRange(New Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnAsistente})
        '
        'btnAsistente
        '
        Me.btnAsistente.ImageLarge = My.Resources.Resources.asiste32
        Me.btnAsistente.ImageSmall = My.Resources.Resources.asiste16
        Me.btnAsistente.TextLine1 = a.eo.꽧꾷()
        Me.btnAsistente.TextLine2 = a.eo.꽧꾈()
        '
        'KryptonContextMenu1
        '
        Me.KryptonContextMenu1.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItems2})
        '
        'KryptonContextMenuItems2
        '
        Me.KryptonContextMenuItems2.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem5, Me.KryptonContextMenuItem6, Me.KryptonContextMenuItem7})
        '
        'KryptonContextMenuItem5
        '
        Me.KryptonContextMenuItem5.Text = a.eo.꽧꾡()
        '
        'KryptonContextMenuItem6
        '
        Me.KryptonContextMenuItem6.Text = a.eo.꽧꾡()
        '
        'KryptonContextMenuItem7
        '
        Me.KryptonContextMenuItem7.Text = a.eo.꽧꾡()
        '
        'KryptonContextMenuHeading2
        '
        Me.KryptonContextMenuHeading2.ExtraText = a.eo.꽭꿇()
        '
        'KryptonContextMenuCheckBox5
        '
        Me.KryptonContextMenuCheckBox5.ExtraText = a.eo.꽭꿇()
        '
        'KryptonContextMenuCheckBox6
        '
        Me.KryptonContextMenuCheckBox6.ExtraText = a.eo.꽭꿇()
        '
        'KryptonContextMenuHeading1
        '
        Me.KryptonContextMenuHeading1.ExtraText = a.eo.꽭꿇()
        '
        'KryptonRibbonGroupButton11
        '
        Me.KryptonRibbonGroupButton11.ButtonType = Krypton.Ribbon.GroupButtonType.DropDown
        Me.KryptonRibbonGroupButton11.KryptonContextMenu = Me.KryptonContextMenu1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.navigatorOutlook, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.workMain, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.navOutlookR, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 112)
        Me.TableLayoutPanel1.Name = a.eo.꽭꽪()
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 553)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'navigatorOutlook
        '
        Me.navigatorOutlook.AutoSize = True
        Me.navigatorOutlook.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.navigatorOutlook.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.None
        Me.navigatorOutlook.Button.ButtonSpecs.AddRange(New Krypton.Navigator.ButtonSpecNavigator() {Me.buttonSpecExpandCollapse})
        Me.navigatorOutlook.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navigatorOutlook.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navigatorOutlook.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navigatorOutlook.Dock = System.Windows.Forms.DockStyle.Left
        Me.navigatorOutlook.Header.HeaderValuesPrimary.MapImage = Krypton.Navigator.MapKryptonPageImage.None
        Me.navigatorOutlook.Location = New System.Drawing.Point(3, 3)
        Me.navigatorOutlook.Name = a.eo.꽧꿓()
        Me.navigatorOutlook.NavigatorMode = Krypton.Navigator.NavigatorMode.OutlookFull
        Me.navigatorOutlook.Outlook.ShowDropDownButton = False
        Me.navigatorOutlook.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagEmpresas, Me.pagUser, Me.pagLicencia, Me.pageEstilos})
        Me.navigatorOutlook.SelectedIndex = 0
        Me.navigatorOutlook.Size = New System.Drawing.Size(252, 547)
        CType(CType(Me.navigatorOutlook.StateCommon.HeaderGroup, Krypton.Toolkit.PaletteHeaderGroupRedirect).HeaderPrimary, Krypton.Toolkit.PaletteTripleRedirect).Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navigatorOutlook.StateCommon.MiniButton.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽲꿟(), 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navigatorOutlook.TabIndex = 2
        Me.navigatorOutlook.Text = a.eo.꿀꾟()
        '
        'buttonSpecExpandCollapse
        '
        Me.buttonSpecExpandCollapse.Type = Krypton.Toolkit.PaletteButtonSpecStyle.ArrowLeft
        Me.buttonSpecExpandCollapse.TypeRestricted = Krypton.Navigator.PaletteNavButtonSpecStyle.ArrowLeft
        Me.buttonSpecExpandCollapse.UniqueName = a.eo.꽧꾨()
        '
        'pagEmpresas
        '
        Me.pagEmpresas.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagEmpresas.Controls.Add(Me.TableLayoutPanel3)
        Me.pagEmpresas.Flags = 65534
        Me.pagEmpresas.ImageLarge = My.Resources.Resources.MelvaZa_Loguito
        Me.pagEmpresas.ImageMedium = My.Resources.Resources.banco32
        Me.pagEmpresas.ImageSmall = My.Resources.Resources.banco16
        Me.pagEmpresas.LastVisibleSet = True
        Me.pagEmpresas.MinimumSize = New System.Drawing.Size(250, 250)
        Me.pagEmpresas.Name = a.eo.꽧꿖()
        Me.pagEmpresas.Size = New System.Drawing.Size(250, 333)
        Me.pagEmpresas.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pagEmpresas.Text = a.eo.꽧꿅()
        Me.pagEmpresas.TextTitle = a.eo.꽧꿅()
        Me.pagEmpresas.ToolTipTitle = a.eo.꾢꿓()
        Me.pagEmpresas.UniqueName = a.eo.꿀꾩()
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.btnDown, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.btnUp, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBase, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.listEmp, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = a.eo.꿀꿚()
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(250, 333)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'btnDown
        '
        Me.btnDown.Location = New System.Drawing.Point(210, 137)
        Me.btnDown.Name = a.eo.꽧꾧()
        Me.btnDown.Size = New System.Drawing.Size(37, 29)
        Me.btnDown.StateCommon.Back.Image = CType(resources.GetObject(a.eo.꽧꽴()), System.Drawing.Image)
        Me.btnDown.StateCommon.Back.ImageStyle = Krypton.Toolkit.PaletteImageStyle.TileFlipXY
        Me.btnDown.TabIndex = 2
        Me.btnDown.Values.Text = a.eo.꽭꿇()
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Location = New System.Drawing.Point(210, 102)
        Me.btnUp.Name = a.eo.꽧꽰()
        Me.btnUp.Size = New System.Drawing.Size(37, 29)
        Me.btnUp.StateCommon.Back.Image = CType(resources.GetObject(a.eo.꽧꾚()), System.Drawing.Image)
        Me.btnUp.StateCommon.Back.ImageStyle = Krypton.Toolkit.PaletteImageStyle.TileFlipXY
        Me.btnUp.TabIndex = 1
        Me.btnUp.Values.Text = a.eo.꽭꿇()
        '
        'txtBase
        '
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtBase, 2)
        Me.txtBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBase.Location = New System.Drawing.Point(3, 271)
        Me.txtBase.Multiline = True
        Me.txtBase.Name = a.eo.꽧꿘()
        Me.txtBase.ReadOnly = True
        Me.txtBase.Size = New System.Drawing.Size(244, 59)
        Me.txtBase.TabIndex = 3
        '
        'listEmp
        '
        Me.listEmp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.listEmp.CalculaTotales = False
        Me.listEmp.ConPaginado = False
        Me.listEmp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listEmp.EnterComoTABConsulta = True
        Me.listEmp.EnterComoTABEdicion = True
        Me.listEmp.Even = System.Drawing.Color.Empty
        Me.listEmp.FijarTitulo = False
        Me.listEmp.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listEmp.HuboCambios = False
        Me.listEmp.Location = New System.Drawing.Point(3, 3)
        Me.listEmp.ModoPresentacion = False
        Me.listEmp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.listEmp.MostrarBuscador = True
        Me.listEmp.MostrarBuscadorAutomaticamente = True
        Me.listEmp.MostrarBuscadorEditable = False
        Me.listEmp.MuestraCabeceraDeFila = True
        Me.listEmp.Name = a.eo.꽧꽶()
        Me.listEmp.OcultarColumnas = False
        Me.listEmp.Odd = System.Drawing.Color.Empty
        Me.listEmp.PermitirReajustarTamañoFilas = True
        Me.listEmp.Pie = a.eo.꽭꿇()
        Me.listEmp.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.listEmp.PuedeAgregar = True
        Me.listEmp.PuedeEliminar = True
        Me.TableLayoutPanel3.SetRowSpan(Me.listEmp, 2)
        Me.listEmp.Scrolleable = False
        Me.listEmp.Size = New System.Drawing.Size(201, 262)
        Me.listEmp.TabIndex = 4
        Me.listEmp.Tipo = BaseForms.TiposDeGrillas.ClientesMin
        Me.listEmp.Titulo = a.eo.꽭꿇()
        Me.listEmp.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'pagUser
        '
        Me.pagUser.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagUser.Controls.Add(Me.DPUser)
        Me.pagUser.Flags = 65534
        Me.pagUser.ImageLarge = My.Resources.Resources.user32
        Me.pagUser.ImageMedium = My.Resources.Resources.user32
        Me.pagUser.ImageSmall = My.Resources.Resources.user16
        Me.pagUser.LastVisibleSet = True
        Me.pagUser.MinimumSize = New System.Drawing.Size(250, 250)
        Me.pagUser.Name = a.eo.꽧꾵()
        Me.pagUser.Size = New System.Drawing.Size(250, 484)
        Me.pagUser.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pagUser.Text = a.eo.꾆꾭()
        Me.pagUser.TextTitle = a.eo.꾆꾭()
        Me.pagUser.ToolTipTitle = a.eo.꾢꿓()
        Me.pagUser.UniqueName = a.eo.꽧꾤()
        '
        'DPUser
        '
        Me.DPUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPUser.Caption = a.eo.꽭꾷()
        Me.DPUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPUser.Estado = BaseForms.EstadosPanel.Editando
        Me.DPUser.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPUser.GrillaEnlazada = Nothing
        Me.DPUser.Location = New System.Drawing.Point(0, 0)
        Me.DPUser.Name = a.eo.꽧꿒()
        Me.DPUser.Paleta = Nothing
        Me.DPUser.Size = New System.Drawing.Size(250, 484)
        Me.DPUser.TabIndex = 0
        Me.DPUser.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'pagLicencia
        '
        Me.pagLicencia.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagLicencia.Controls.Add(Me.DPLicencia)
        Me.pagLicencia.Flags = 65534
        Me.pagLicencia.ImageLarge = My.Resources.Resources.clave32
        Me.pagLicencia.ImageMedium = My.Resources.Resources.clave32
        Me.pagLicencia.ImageSmall = My.Resources.Resources.clave16
        Me.pagLicencia.LastVisibleSet = True
        Me.pagLicencia.MinimumSize = New System.Drawing.Size(250, 250)
        Me.pagLicencia.Name = a.eo.꽧꾖()
        Me.pagLicencia.Size = New System.Drawing.Size(333, 250)
        Me.pagLicencia.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pagLicencia.Text = a.eo.꽥꿂()
        Me.pagLicencia.TextTitle = a.eo.꽥꿂()
        Me.pagLicencia.ToolTipTitle = a.eo.꾢꿓()
        Me.pagLicencia.UniqueName = a.eo.꽥꾉()
        '
        'DPLicencia
        '
        Me.DPLicencia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPLicencia.Caption = a.eo.꽭꾷()
        Me.DPLicencia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPLicencia.Estado = BaseForms.EstadosPanel.Editando
        Me.DPLicencia.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPLicencia.GrillaEnlazada = Nothing
        Me.DPLicencia.Location = New System.Drawing.Point(0, 0)
        Me.DPLicencia.Name = a.eo.꽥꽼()
        Me.DPLicencia.Paleta = Nothing
        Me.DPLicencia.Size = New System.Drawing.Size(333, 250)
        Me.DPLicencia.TabIndex = 0
        Me.DPLicencia.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'pageEstilos
        '
        Me.pageEstilos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pageEstilos.Controls.Add(Me.flowEstilos)
        Me.pageEstilos.Flags = 65534
        Me.pageEstilos.ImageLarge = My.Resources.Resources.disenio32
        Me.pageEstilos.ImageMedium = My.Resources.Resources.disenio32
        Me.pageEstilos.ImageSmall = My.Resources.Resources.disenio16
        Me.pageEstilos.LastVisibleSet = True
        Me.pageEstilos.MinimumSize = New System.Drawing.Size(250, 200)
        Me.pageEstilos.Name = a.eo.꽥꽭()
        Me.pageEstilos.Size = New System.Drawing.Size(333, 250)
        Me.pageEstilos.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageEstilos.Text = a.eo.꽥꾢()
        Me.pageEstilos.TextTitle = a.eo.꽥꾢()
        Me.pageEstilos.ToolTipTitle = a.eo.꾢꿓()
        Me.pageEstilos.UniqueName = a.eo.꽥꽲()
        '
        'flowEstilos
        '
        Me.flowEstilos.BackColor = System.Drawing.Color.Transparent
        Me.flowEstilos.Controls.Add(Me.optOff2013White)
        Me.flowEstilos.Controls.Add(Me.optOff2010Blue)
        Me.flowEstilos.Controls.Add(Me.optOff2010Silver)
        Me.flowEstilos.Controls.Add(Me.optOff2010Black)
        Me.flowEstilos.Controls.Add(Me.optOff2007Blue)
        Me.flowEstilos.Controls.Add(Me.optOff2007Silver)
        Me.flowEstilos.Controls.Add(Me.optOff2007Black)
        Me.flowEstilos.Controls.Add(Me.optOff2003)
        Me.flowEstilos.Controls.Add(Me.optSparBlue)
        Me.flowEstilos.Controls.Add(Me.optSparOrange)
        Me.flowEstilos.Controls.Add(Me.optSparPurp)
        Me.flowEstilos.Controls.Add(Me.optSystem)
        Me.flowEstilos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowEstilos.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flowEstilos.Location = New System.Drawing.Point(0, 0)
        Me.flowEstilos.Name = a.eo.꽥꾊()
        Me.flowEstilos.Padding = New System.Windows.Forms.Padding(3)
        Me.flowEstilos.Size = New System.Drawing.Size(333, 250)
        Me.flowEstilos.TabIndex = 18
        '
        'optOff2013White
        '
        Me.optOff2013White.Location = New System.Drawing.Point(6, 6)
        Me.optOff2013White.Name = a.eo.꽥꿏()
        Me.optOff2013White.Size = New System.Drawing.Size(116, 18)
        Me.optOff2013White.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff2013White.TabIndex = 17
        Me.optOff2013White.Values.Text = a.eo.꽥꾔()
        '
        'optOff2010Blue
        '
        Me.optOff2010Blue.Location = New System.Drawing.Point(6, 30)
        Me.optOff2010Blue.Name = a.eo.꽥꽫()
        Me.optOff2010Blue.Size = New System.Drawing.Size(109, 18)
        Me.optOff2010Blue.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff2010Blue.TabIndex = 6
        Me.optOff2010Blue.Values.Text = a.eo.꽥꾒()
        '
        'optOff2010Silver
        '
        Me.optOff2010Silver.Location = New System.Drawing.Point(6, 54)
        Me.optOff2010Silver.Name = a.eo.꽥꽻()
        Me.optOff2010Silver.Size = New System.Drawing.Size(115, 18)
        Me.optOff2010Silver.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff2010Silver.TabIndex = 7
        Me.optOff2010Silver.Values.Text = a.eo.꽥꾋()
        '
        'optOff2010Black
        '
        Me.optOff2010Black.Location = New System.Drawing.Point(6, 78)
        Me.optOff2010Black.Name = a.eo.꽥꿑()
        Me.optOff2010Black.Size = New System.Drawing.Size(115, 18)
        Me.optOff2010Black.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff2010Black.TabIndex = 9
        Me.optOff2010Black.Values.Text = a.eo.꽥꾆()
        '
        'optOff2007Blue
        '
        Me.optOff2007Blue.Location = New System.Drawing.Point(6, 102)
        Me.optOff2007Blue.Name = a.eo.꽥꿔()
        Me.optOff2007Blue.Size = New System.Drawing.Size(109, 18)
        Me.optOff2007Blue.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff2007Blue.TabIndex = 8
        Me.optOff2007Blue.Tag = a.eo.꿈꽼()
        Me.optOff2007Blue.Values.Text = a.eo.꽥꾹()
        Me.optOff2007Blue.Visible = False
        '
        'optOff2007Silver
        '
        Me.optOff2007Silver.Location = New System.Drawing.Point(6, 126)
        Me.optOff2007Silver.Name = a.eo.꽥꿃()
        Me.optOff2007Silver.Size = New System.Drawing.Size(115, 18)
        Me.optOff2007Silver.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff2007Silver.TabIndex = 10
        Me.optOff2007Silver.Values.Text = a.eo.꽥꽳()
        Me.optOff2007Silver.Visible = False
        '
        'optOff2007Black
        '
        Me.optOff2007Black.Location = New System.Drawing.Point(6, 150)
        Me.optOff2007Black.Name = a.eo.꽥꿄()
        Me.optOff2007Black.Size = New System.Drawing.Size(115, 18)
        Me.optOff2007Black.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff2007Black.TabIndex = 11
        Me.optOff2007Black.Tag = a.eo.꿀꾨()
        Me.optOff2007Black.Values.Text = a.eo.꽥꾐()
        Me.optOff2007Black.Visible = False
        '
        'optOff2003
        '
        Me.optOff2003.Location = New System.Drawing.Point(6, 174)
        Me.optOff2003.Name = a.eo.꽥꾀()
        Me.optOff2003.Size = New System.Drawing.Size(79, 18)
        Me.optOff2003.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff2003.TabIndex = 12
        Me.optOff2003.Values.Text = a.eo.꽥꿀()
        Me.optOff2003.Visible = False
        '
        'optSparBlue
        '
        Me.optSparBlue.Location = New System.Drawing.Point(6, 198)
        Me.optSparBlue.Name = a.eo.꽥꿈()
        Me.optSparBlue.Size = New System.Drawing.Size(89, 18)
        Me.optSparBlue.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSparBlue.TabIndex = 13
        Me.optSparBlue.Values.Text = a.eo.꽥꾘()
        Me.optSparBlue.Visible = False
        '
        'optSparOrange
        '
        Me.optSparOrange.Location = New System.Drawing.Point(6, 222)
        Me.optSparOrange.Name = a.eo.꽥꾏()
        Me.optSparOrange.Size = New System.Drawing.Size(103, 18)
        Me.optSparOrange.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSparOrange.TabIndex = 14
        Me.optSparOrange.Values.Text = a.eo.꽥꿍()
        Me.optSparOrange.Visible = False
        '
        'optSparPurp
        '
        Me.optSparPurp.Location = New System.Drawing.Point(128, 6)
        Me.optSparPurp.Name = a.eo.꽥꾂()
        Me.optSparPurp.Size = New System.Drawing.Size(99, 18)
        Me.optSparPurp.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSparPurp.TabIndex = 15
        Me.optSparPurp.Values.Text = a.eo.꽥꿜()
        Me.optSparPurp.Visible = False
        '
        'optSystem
        '
        Me.optSystem.Location = New System.Drawing.Point(128, 30)
        Me.optSystem.Name = a.eo.꽥꾭()
        Me.optSystem.Size = New System.Drawing.Size(58, 18)
        Me.optSystem.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSystem.TabIndex = 16
        Me.optSystem.Values.Text = a.eo.꽥꿛()
        Me.optSystem.Visible = False
        '
        'workMain
        '
        Me.workMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.workMain.Location = New System.Drawing.Point(261, 3)
        Me.workMain.Name = a.eo.꽥꾦()
        Me.workMain.Root.Children.AddRange(New System.ComponentModel.Component() {Me.seq3, Me.seq1})
        Me.workMain.Root.StarSize = a.eo.꽥꿝()
        Me.workMain.Root.UniqueName = a.eo.꽥꾣()
        Me.workMain.Root.WorkspaceControl = Me.workMain
        Me.workMain.Size = New System.Drawing.Size(696, 547)
        Me.workMain.TabIndex = 1
        Me.workMain.TabStop = True
        '
        'seq3
        '
        Me.seq3.Children.AddRange(New System.ComponentModel.Component() {Me.cellEmpresas})
        Me.seq3.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.seq3.UniqueName = a.eo.꽥꾪()
        Me.seq3.WorkspaceControl = Nothing
        '
        'cellEmpresas
        '
        Me.cellEmpresas.AllowPageDrag = True
        Me.cellEmpresas.AllowTabFocus = False
        Me.cellEmpresas.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.cellEmpresas.Name = a.eo.꽥꿗()
        Me.cellEmpresas.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pageAbout})
        Me.cellEmpresas.SelectedIndex = 0
        Me.cellEmpresas.StarSize = a.eo.꽥꿌()
        Me.cellEmpresas.StateCommon.RibbonGeneral.TextFont = New System.Drawing.Font(a.eo.꽭꽦(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cellEmpresas.UniqueName = a.eo.꽥꽿()
        '
        'pageAbout
        '
        Me.pageAbout.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pageAbout.Controls.Add(Me.TableLayoutPanel2)
        Me.pageAbout.Flags = 65534
        Me.pageAbout.LastVisibleSet = True
        Me.pageAbout.MinimumSize = New System.Drawing.Size(250, 250)
        Me.pageAbout.Name = a.eo.꽥꾌()
        Me.pageAbout.Size = New System.Drawing.Size(429, 522)
        Me.pageAbout.StateCommon.Page.ImageStyle = Krypton.Toolkit.PaletteImageStyle.TileFlipXY
        Me.pageAbout.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageAbout.Text = a.eo.꽥꿕()
        Me.pageAbout.TextTitle = a.eo.꽥꽵()
        Me.pageAbout.ToolTipTitle = a.eo.꾢꿓()
        Me.pageAbout.UniqueName = a.eo.꽥꾱()
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnAnydesk, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnVideos, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTeamviewer, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtVersion, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.PictureBox1, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.KryptonLabel2, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.lknWeb, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.btnCentroAyuda, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.picEmpresa, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.KryptonLabel4, 0, 5)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = a.eo.꽲꾿()
        Me.TableLayoutPanel2.RowCount = 9
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(429, 522)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'btnAnydesk
        '
        Me.btnAnydesk.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAnydesk.Location = New System.Drawing.Point(224, 349)
        Me.btnAnydesk.Margin = New System.Windows.Forms.Padding(10)
        Me.btnAnydesk.Name = a.eo.꽥꾫()
        Me.btnAnydesk.Size = New System.Drawing.Size(185, 40)
        Me.btnAnydesk.StateCommon.Content.Image.ImageH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnAnydesk.StateCommon.Content.Image.ImageV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnAnydesk.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnydesk.StateCommon.Content.ShortText.MultiLine = Krypton.Toolkit.InheritBool.[True]
        Me.btnAnydesk.StateCommon.Content.ShortText.MultiLineH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnAnydesk.StateCommon.Content.ShortText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnAnydesk.StateCommon.Content.ShortText.TextV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnAnydesk.StateCommon.Content.ShortText.Trim = Krypton.Toolkit.PaletteTextTrim.EllipsisWord
        Me.btnAnydesk.TabIndex = 10
        Me.btnAnydesk.Values.Image = My.Resources.Resources.logorust
        Me.btnAnydesk.Values.Text = a.eo.꽥꿙()
        '
        'btnVideos
        '
        Me.btnVideos.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnVideos.Location = New System.Drawing.Point(19, 349)
        Me.btnVideos.Margin = New System.Windows.Forms.Padding(10)
        Me.btnVideos.Name = a.eo.꽥꾗()
        Me.btnVideos.Size = New System.Drawing.Size(185, 40)
        Me.btnVideos.StateCommon.Content.Image.ImageH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnVideos.StateCommon.Content.Image.ImageV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnVideos.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVideos.StateCommon.Content.ShortText.MultiLine = Krypton.Toolkit.InheritBool.[True]
        Me.btnVideos.StateCommon.Content.ShortText.MultiLineH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnVideos.StateCommon.Content.ShortText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnVideos.StateCommon.Content.ShortText.TextV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnVideos.StateCommon.Content.ShortText.Trim = Krypton.Toolkit.PaletteTextTrim.EllipsisWord
        Me.btnVideos.TabIndex = 9
        Me.btnVideos.Values.Image = My.Resources.Resources.videos32
        Me.btnVideos.Values.Text = a.eo.꽥꽱()
        '
        'btnTeamviewer
        '
        Me.btnTeamviewer.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnTeamviewer.Location = New System.Drawing.Point(224, 289)
        Me.btnTeamviewer.Margin = New System.Windows.Forms.Padding(10)
        Me.btnTeamviewer.Name = a.eo.꽥꽺()
        Me.btnTeamviewer.Size = New System.Drawing.Size(185, 40)
        Me.btnTeamviewer.StateCommon.Content.Image.ImageH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnTeamviewer.StateCommon.Content.Image.ImageV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnTeamviewer.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTeamviewer.StateCommon.Content.ShortText.MultiLine = Krypton.Toolkit.InheritBool.[True]
        Me.btnTeamviewer.StateCommon.Content.ShortText.MultiLineH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnTeamviewer.StateCommon.Content.ShortText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnTeamviewer.StateCommon.Content.ShortText.TextV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnTeamviewer.StateCommon.Content.ShortText.Trim = Krypton.Toolkit.PaletteTextTrim.EllipsisWord
        Me.btnTeamviewer.TabIndex = 8
        Me.btnTeamviewer.Values.Image = My.Resources.Resources.teamviewer32
        Me.btnTeamviewer.Values.Text = a.eo.꽥꾝()
        '
        'txtVersion
        '
        Me.txtVersion.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtVersion.Location = New System.Drawing.Point(214, 417)
        Me.txtVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.txtVersion.Name = a.eo.꽥꾍()
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(86, 17)
        Me.txtVersion.StateCommon.Content.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersion.StateCommon.Content.Padding = New System.Windows.Forms.Padding(0)
        Me.txtVersion.TabIndex = 4
        Me.txtVersion.Text = a.eo.꽥꽯()
        '
        'PictureBox1
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = CType(resources.GetObject(a.eo.꽥꽩()), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 192)
        Me.PictureBox1.Name = a.eo.꿛꾇()
        Me.PictureBox1.Size = New System.Drawing.Size(423, 84)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.KryptonLabel2.Location = New System.Drawing.Point(166, 417)
        Me.KryptonLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.KryptonLabel2.Name = a.eo.꿀꾺()
        Me.KryptonLabel2.Size = New System.Drawing.Size(48, 18)
        Me.KryptonLabel2.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel2.TabIndex = 2
        Me.KryptonLabel2.Values.Text = a.eo.꾊꽤()
        '
        'lknWeb
        '
        Me.lknWeb.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel2.SetColumnSpan(Me.lknWeb, 2)
        Me.lknWeb.Location = New System.Drawing.Point(164, 435)
        Me.lknWeb.Margin = New System.Windows.Forms.Padding(0)
        Me.lknWeb.Name = a.eo.꽥꽧()
        Me.lknWeb.Size = New System.Drawing.Size(101, 18)
        Me.lknWeb.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lknWeb.TabIndex = 5
        Me.lknWeb.Values.Text = a.eo.꽥꽥()
        '
        'btnCentroAyuda
        '
        Me.btnCentroAyuda.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCentroAyuda.Location = New System.Drawing.Point(19, 289)
        Me.btnCentroAyuda.Margin = New System.Windows.Forms.Padding(10)
        Me.btnCentroAyuda.Name = a.eo.꽥꿎()
        Me.btnCentroAyuda.Size = New System.Drawing.Size(185, 40)
        Me.btnCentroAyuda.StateCommon.Content.Image.ImageH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnCentroAyuda.StateCommon.Content.Image.ImageV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnCentroAyuda.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCentroAyuda.StateCommon.Content.ShortText.MultiLine = Krypton.Toolkit.InheritBool.[True]
        Me.btnCentroAyuda.StateCommon.Content.ShortText.MultiLineH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnCentroAyuda.StateCommon.Content.ShortText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnCentroAyuda.StateCommon.Content.ShortText.TextV = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnCentroAyuda.StateCommon.Content.ShortText.Trim = Krypton.Toolkit.PaletteTextTrim.EllipsisWord
        Me.btnCentroAyuda.TabIndex = 7
        Me.btnCentroAyuda.Values.Image = My.Resources.Resources.ayuda32
        Me.btnCentroAyuda.Values.Text = a.eo.꽥꾅()
        '
        'picEmpresa
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.picEmpresa, 2)
        Me.picEmpresa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picEmpresa.Location = New System.Drawing.Point(3, 72)
        Me.picEmpresa.Name = a.eo.꽥꾴()
        Me.picEmpresa.Size = New System.Drawing.Size(423, 114)
        Me.picEmpresa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picEmpresa.TabIndex = 11
        Me.picEmpresa.TabStop = False
        '
        'KryptonLabel4
        '
        Me.KryptonLabel4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel2.SetColumnSpan(Me.KryptonLabel4, 2)
        Me.KryptonLabel4.Location = New System.Drawing.Point(80, 399)
        Me.KryptonLabel4.Margin = New System.Windows.Forms.Padding(0)
        Me.KryptonLabel4.Name = a.eo.꿀꿐()
        Me.KryptonLabel4.Size = New System.Drawing.Size(268, 18)
        Me.KryptonLabel4.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel4.TabIndex = 12
        Me.KryptonLabel4.Values.Text = a.eo.꽥꿚()
        '
        'seq1
        '
        Me.seq1.Children.AddRange(New System.ComponentModel.Component() {Me.celWorkMain})
        Me.seq1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.seq1.StarSize = a.eo.꽥꿌()
        Me.seq1.UniqueName = a.eo.꽥꾺()
        Me.seq1.WorkspaceControl = Nothing
        '
        'celWorkMain
        '
        Me.celWorkMain.AllowPageDrag = True
        Me.celWorkMain.AllowTabFocus = False
        Me.celWorkMain.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.celWorkMain.Name = a.eo.꽥꾙()
        Me.celWorkMain.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pageAccesos})
        Me.celWorkMain.SelectedIndex = 0
        Me.celWorkMain.StarSize = a.eo.꽥꿡()
        Me.celWorkMain.UniqueName = a.eo.꽥꿠()
        '
        'pageAccesos
        '
        Me.pageAccesos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pageAccesos.Controls.Add(Me.KryptonGroupBox1)
        Me.pageAccesos.Flags = 65534
        Me.pageAccesos.LastVisibleSet = True
        Me.pageAccesos.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pageAccesos.Name = a.eo.꽥꿁()
        Me.pageAccesos.Size = New System.Drawing.Size(258, 522)
        Me.pageAccesos.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageAccesos.Text = a.eo.꽥꾁()
        Me.pageAccesos.ToolTipTitle = a.eo.꾢꿓()
        Me.pageAccesos.UniqueName = a.eo.꽥꾕()
        Me.pageAccesos.Visible = False
        '
        'KryptonGroupBox1
        '
        Me.KryptonGroupBox1.CaptionVisible = False
        Me.KryptonGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonGroupBox1.Name = a.eo.꽥꾥()
        '
        'KryptonGroupBox1.Panel
        '
        Me.KryptonGroupBox1.Panel.Controls.Add(Me.splitReglas)
        Me.KryptonGroupBox1.Size = New System.Drawing.Size(258, 522)
        Me.KryptonGroupBox1.TabIndex = 2
        Me.KryptonGroupBox1.Values.Heading = a.eo.꽥꾿()
        '
        'splitReglas
        '
        Me.splitReglas.Cursor = System.Windows.Forms.Cursors.Default
        Me.splitReglas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitReglas.Location = New System.Drawing.Point(0, 0)
        Me.splitReglas.Name = a.eo.꽥꿊()
        Me.splitReglas.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitReglas.Panel1
        '
        Me.splitReglas.Panel1.Controls.Add(Me.flowMasUsados)
        '
        'splitReglas.Panel2
        '
        Me.splitReglas.Panel2.Controls.Add(Me.treeReglas)
        Me.splitReglas.Size = New System.Drawing.Size(254, 518)
        Me.splitReglas.SplitterDistance = 246
        Me.splitReglas.TabIndex = 1
        '
        'flowMasUsados
        '
        Me.flowMasUsados.AutoScroll = True
        Me.flowMasUsados.BackColor = System.Drawing.SystemColors.Window
        Me.flowMasUsados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowMasUsados.Location = New System.Drawing.Point(0, 0)
        Me.flowMasUsados.Name = a.eo.꽥꿟()
        Me.flowMasUsados.Size = New System.Drawing.Size(254, 246)
        Me.flowMasUsados.TabIndex = 0
        '
        'treeReglas
        '
        Me.treeReglas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeReglas.Location = New System.Drawing.Point(0, 0)
        Me.treeReglas.Name = a.eo.꽥꿋()
        Me.treeReglas.Size = New System.Drawing.Size(254, 267)
        Me.treeReglas.TabIndex = 0
        '
        'navOutlookR
        '
        Me.navOutlookR.AutoSize = True
        Me.navOutlookR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.navOutlookR.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.None
        Me.navOutlookR.Button.ButtonSpecs.AddRange(New Krypton.Navigator.ButtonSpecNavigator() {Me.buttonSpecExpandCollapseR})
        Me.navOutlookR.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navOutlookR.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navOutlookR.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navOutlookR.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navOutlookR.Dock = System.Windows.Forms.DockStyle.Right
        Me.navOutlookR.Location = New System.Drawing.Point(963, 3)
        Me.navOutlookR.Name = a.eo.꽥꾓()
        Me.navOutlookR.NavigatorMode = Krypton.Navigator.NavigatorMode.OutlookFull
        Me.navOutlookR.Outlook.Mini.MiniMapText = CType(7, Krypton.Navigator.MapKryptonPageText)
        Me.navOutlookR.Outlook.ShowDropDownButton = False
        Me.navOutlookR.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pageService})
        Me.navOutlookR.PopupPages.Position = CType(10, Krypton.Navigator.PopupPagePosition)
        Me.navOutlookR.SelectedIndex = 0
        Me.navOutlookR.Size = New System.Drawing.Size(42, 547)
        CType(CType(Me.navOutlookR.StateCommon.HeaderGroup, Krypton.Toolkit.PaletteHeaderGroupRedirect).HeaderPrimary, Krypton.Toolkit.PaletteTripleRedirect).Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 12.0!, System.Drawing.FontStyle.Bold)
        Me.navOutlookR.StateCommon.MiniButton.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽲꿟(), 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navOutlookR.StateCommon.MiniButton.Content.ShortText.MultiLine = Krypton.Toolkit.InheritBool.[True]
        Me.navOutlookR.StateCommon.MiniButton.Content.ShortText.MultiLineH = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.navOutlookR.TabIndex = 3
        Me.navOutlookR.Text = a.eo.꾹꿀()
        '
        'buttonSpecExpandCollapseR
        '
        Me.buttonSpecExpandCollapseR.Type = Krypton.Toolkit.PaletteButtonSpecStyle.ArrowLeft
        Me.buttonSpecExpandCollapseR.TypeRestricted = Krypton.Navigator.PaletteNavButtonSpecStyle.ArrowLeft
        Me.buttonSpecExpandCollapseR.UniqueName = a.eo.꽥꾳()
        '
        'pageService
        '
        Me.pageService.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pageService.Controls.Add(Me.FlowLayoutPanel2)
        Me.pageService.Flags = 65534
        Me.pageService.ImageLarge = My.Resources.Resources.settings32
        Me.pageService.ImageMedium = My.Resources.Resources.settings32
        Me.pageService.ImageSmall = My.Resources.Resources.settings16
        Me.pageService.LastVisibleSet = True
        Me.pageService.MinimumSize = New System.Drawing.Size(210, 400)
        Me.pageService.Name = a.eo.꽥꽣()
        Me.pageService.Size = New System.Drawing.Size(210, 485)
        Me.pageService.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageService.Text = a.eo.꽥꾃()
        Me.pageService.TextTitle = a.eo.꽥꾃()
        Me.pageService.ToolTipTitle = a.eo.꾢꿓()
        Me.pageService.UniqueName = a.eo.꽥꾸()
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel2.Controls.Add(Me.TableLayoutPanel5)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel2.Name = a.eo.꽥꾛()
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(210, 485)
        Me.FlowLayoutPanel2.TabIndex = 0
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.btnConfigTransac, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.btnConfigCAE, 0, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.btnConfigNovedad, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.btnConfigImport, 0, 4)
        Me.TableLayoutPanel5.Controls.Add(Me.btnConfigExport, 0, 5)
        Me.TableLayoutPanel5.Controls.Add(Me.btnConfigBackup, 0, 6)
        Me.TableLayoutPanel5.Controls.Add(Me.btnConfigMails, 0, 7)
        Me.TableLayoutPanel5.Controls.Add(Me.KryptonLabel1, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.KryptonLabel3, 0, 8)
        Me.TableLayoutPanel5.Controls.Add(Me.btnPrender, 0, 9)
        Me.TableLayoutPanel5.Controls.Add(Me.btnVerTransac, 0, 10)
        Me.TableLayoutPanel5.Controls.Add(Me.btnVerCAE, 0, 11)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = a.eo.꿌꾌()
        Me.TableLayoutPanel5.RowCount = 12
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(194, 367)
        Me.TableLayoutPanel5.TabIndex = 21
        '
        'btnConfigTransac
        '
        Me.btnConfigTransac.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnConfigTransac.Location = New System.Drawing.Point(17, 63)
        Me.btnConfigTransac.Name = a.eo.꽥꾰()
        Me.btnConfigTransac.Size = New System.Drawing.Size(160, 24)
        Me.btnConfigTransac.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigTransac.TabIndex = 10
        Me.btnConfigTransac.Values.Text = a.eo.꽱꾊()
        '
        'btnConfigCAE
        '
        Me.btnConfigCAE.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnConfigCAE.Location = New System.Drawing.Point(17, 93)
        Me.btnConfigCAE.Name = a.eo.꽥꾞()
        Me.btnConfigCAE.Size = New System.Drawing.Size(160, 24)
        Me.btnConfigCAE.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigCAE.TabIndex = 13
        Me.btnConfigCAE.Values.Text = a.eo.꽿꿌()
        '
        'btnConfigNovedad
        '
        Me.btnConfigNovedad.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnConfigNovedad.Location = New System.Drawing.Point(17, 33)
        Me.btnConfigNovedad.Name = a.eo.꽥꽾()
        Me.btnConfigNovedad.Size = New System.Drawing.Size(160, 24)
        Me.btnConfigNovedad.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigNovedad.TabIndex = 12
        Me.btnConfigNovedad.Values.Text = a.eo.꽥꾼()
        '
        'btnConfigImport
        '
        Me.btnConfigImport.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnConfigImport.Location = New System.Drawing.Point(17, 123)
        Me.btnConfigImport.Name = a.eo.꽥꾡()
        Me.btnConfigImport.Size = New System.Drawing.Size(160, 24)
        Me.btnConfigImport.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigImport.TabIndex = 15
        Me.btnConfigImport.Values.Text = a.eo.꽳꾌()
        '
        'btnConfigExport
        '
        Me.btnConfigExport.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnConfigExport.Location = New System.Drawing.Point(17, 153)
        Me.btnConfigExport.Name = a.eo.꽥꾇()
        Me.btnConfigExport.Size = New System.Drawing.Size(160, 24)
        Me.btnConfigExport.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigExport.TabIndex = 16
        Me.btnConfigExport.Values.Text = a.eo.꿃꿗()
        '
        'btnConfigBackup
        '
        Me.btnConfigBackup.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnConfigBackup.Location = New System.Drawing.Point(17, 183)
        Me.btnConfigBackup.Name = a.eo.꽥꽷()
        Me.btnConfigBackup.Size = New System.Drawing.Size(160, 24)
        Me.btnConfigBackup.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigBackup.TabIndex = 18
        Me.btnConfigBackup.Values.Text = a.eo.꽥꽨()
        '
        'btnConfigMails
        '
        Me.btnConfigMails.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnConfigMails.Location = New System.Drawing.Point(17, 213)
        Me.btnConfigMails.Name = a.eo.꽥꾲()
        Me.btnConfigMails.Size = New System.Drawing.Size(160, 24)
        Me.btnConfigMails.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigMails.TabIndex = 17
        Me.btnConfigMails.Values.Text = a.eo.꾂꽶()
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.KryptonLabel1.Location = New System.Drawing.Point(52, 3)
        Me.KryptonLabel1.Name = a.eo.꿀꾫()
        Me.KryptonLabel1.Size = New System.Drawing.Size(90, 18)
        Me.KryptonLabel1.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel1.TabIndex = 21
        Me.KryptonLabel1.Values.Text = a.eo.꿗꿙()
        '
        'KryptonLabel3
        '
        Me.KryptonLabel3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.KryptonLabel3.Location = New System.Drawing.Point(71, 243)
        Me.KryptonLabel3.Name = a.eo.꿀꿉()
        Me.KryptonLabel3.Size = New System.Drawing.Size(51, 18)
        Me.KryptonLabel3.StateCommon.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel3.TabIndex = 22
        Me.KryptonLabel3.Values.Text = a.eo.꽧꾻()
        '
        'btnPrender
        '
        Me.btnPrender.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnPrender.Location = New System.Drawing.Point(17, 271)
        Me.btnPrender.Name = a.eo.꽥꾟()
        Me.btnPrender.Size = New System.Drawing.Size(160, 24)
        Me.btnPrender.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrender.TabIndex = 19
        Me.btnPrender.Values.Text = a.eo.꽥꾻()
        '
        'btnVerTransac
        '
        Me.btnVerTransac.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnVerTransac.Location = New System.Drawing.Point(17, 302)
        Me.btnVerTransac.Name = a.eo.꽥꽢()
        Me.btnVerTransac.Size = New System.Drawing.Size(160, 24)
        Me.btnVerTransac.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVerTransac.TabIndex = 11
        Me.btnVerTransac.Values.Text = a.eo.꽱꾊()
        '
        'btnVerCAE
        '
        Me.btnVerCAE.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnVerCAE.Location = New System.Drawing.Point(17, 334)
        Me.btnVerCAE.Name = a.eo.꽥꿞()
        Me.btnVerCAE.Size = New System.Drawing.Size(160, 24)
        Me.btnVerCAE.StateCommon.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVerCAE.TabIndex = 14
        Me.btnVerCAE.Values.Text = a.eo.꽿꿌()
        '
        'KryptonPage1
        '
        Me.KryptonPage1.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage1.Flags = 65534
        Me.KryptonPage1.LastVisibleSet = True
        Me.KryptonPage1.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage1.Name = a.eo.꿙꿂()
        Me.KryptonPage1.Size = New System.Drawing.Size(100, 100)
        Me.KryptonPage1.Text = a.eo.꿙꿂()
        Me.KryptonPage1.ToolTipTitle = a.eo.꾢꿓()
        Me.KryptonPage1.UniqueName = a.eo.꽥꽬()
        '
        'KryptonPage2
        '
        Me.KryptonPage2.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage2.Flags = 65534
        Me.KryptonPage2.LastVisibleSet = True
        Me.KryptonPage2.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage2.Name = a.eo.꿙꾢()
        Me.KryptonPage2.Size = New System.Drawing.Size(100, 100)
        Me.KryptonPage2.Text = a.eo.꿙꾢()
        Me.KryptonPage2.ToolTipTitle = a.eo.꾢꿓()
        Me.KryptonPage2.UniqueName = a.eo.꽥꾩()
        '
        'SerCtrl
        '
        Me.SerCtrl.ServiceName = a.eo.꽥꽽()
        '
        'seq2
        '
        Me.seq2.UniqueName = a.eo.꽥꾜()
        Me.seq2.WorkspaceControl = Nothing
        '
        'KryptonPage3
        '
        Me.KryptonPage3.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage3.Flags = 65534
        Me.KryptonPage3.LastVisibleSet = True
        Me.KryptonPage3.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage3.Name = a.eo.꽥꾬()
        Me.KryptonPage3.Size = New System.Drawing.Size(100, 100)
        Me.KryptonPage3.Text = a.eo.꽥꾬()
        Me.KryptonPage3.ToolTipTitle = a.eo.꾢꿓()
        Me.KryptonPage3.UniqueName = a.eo.꽥꿉()
        '
        'KryptonPage4
        '
        Me.KryptonPage4.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage4.Flags = 65534
        Me.KryptonPage4.LastVisibleSet = True
        Me.KryptonPage4.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage4.Name = a.eo.꽥꽤()
        Me.KryptonPage4.Size = New System.Drawing.Size(248, 122)
        Me.KryptonPage4.Text = a.eo.꽥꽤()
        Me.KryptonPage4.ToolTipTitle = a.eo.꾢꿓()
        Me.KryptonPage4.UniqueName = a.eo.꽥꽸()
        '
        'KryptonPage5
        '
        Me.KryptonPage5.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage5.Flags = 65534
        Me.KryptonPage5.LastVisibleSet = True
        Me.KryptonPage5.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage5.Name = a.eo.꽥꾑()
        Me.KryptonPage5.Size = New System.Drawing.Size(100, 100)
        Me.KryptonPage5.Text = a.eo.꽥꾑()
        Me.KryptonPage5.ToolTipTitle = a.eo.꾢꿓()
        Me.KryptonPage5.UniqueName = a.eo.꽥꾮()
        '
        'KryptonPage6
        '
        Me.KryptonPage6.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage6.Flags = 65534
        Me.KryptonPage6.LastVisibleSet = True
        Me.KryptonPage6.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage6.Name = a.eo.꽥꾯()
        Me.KryptonPage6.Size = New System.Drawing.Size(100, 100)
        Me.KryptonPage6.Text = a.eo.꽥꾯()
        Me.KryptonPage6.ToolTipTitle = a.eo.꾢꿓()
        Me.KryptonPage6.UniqueName = a.eo.꽥꾎()
        '
        'KryptonPage7
        '
        Me.KryptonPage7.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage7.Flags = 65534
        Me.KryptonPage7.LastVisibleSet = True
        Me.KryptonPage7.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage7.Name = a.eo.꽥꽮()
        Me.KryptonPage7.Size = New System.Drawing.Size(100, 100)
        Me.KryptonPage7.Text = a.eo.꽥꽮()
        Me.KryptonPage7.ToolTipTitle = a.eo.꾢꿓()
        Me.KryptonPage7.UniqueName = a.eo.꽥꿐()
        '
        'KryptonPage8
        '
        Me.KryptonPage8.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage8.Flags = 65534
        Me.KryptonPage8.LastVisibleSet = True
        Me.KryptonPage8.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage8.Name = a.eo.꽥꾄()
        Me.KryptonPage8.Size = New System.Drawing.Size(100, 100)
        Me.KryptonPage8.Text = a.eo.꽥꾄()
        Me.KryptonPage8.ToolTipTitle = a.eo.꾢꿓()
        Me.KryptonPage8.UniqueName = a.eo.꽥꿅()
        '
        'cell1
        '
        Me.cell1.AllowPageDrag = True
        Me.cell1.AllowTabFocus = False
        Me.cell1.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.cell1.Name = a.eo.꽥꽹()
        Me.cell1.StarSize = a.eo.꽥꾾()
        Me.cell1.UniqueName = a.eo.꽥꿆()
        '
        'FrmMainSabio
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Ribbon)
        Me.Estado_Info = a.eo.꾢꾧()
        Me.Name = a.eo.꽥꽪()
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font(a.eo.꽭꽦(), 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = a.eo.꽥꽦()
        Me.Controls.SetChildIndex(Me.Ribbon, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ribbon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.navigatorOutlook, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pagEmpresas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagEmpresas.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.pagUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagUser.ResumeLayout(False)
        CType(Me.pagLicencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagLicencia.ResumeLayout(False)
        CType(Me.pageEstilos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageEstilos.ResumeLayout(False)
        Me.flowEstilos.ResumeLayout(False)
        Me.flowEstilos.PerformLayout()
        CType(Me.workMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.workMain.ResumeLayout(False)
        CType(Me.cellEmpresas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cellEmpresas.ResumeLayout(False)
        CType(Me.pageAbout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageAbout.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.celWorkMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.celWorkMain.ResumeLayout(False)
        CType(Me.pageAccesos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageAccesos.ResumeLayout(False)
        CType(Me.KryptonGroupBox1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroupBox1.Panel.ResumeLayout(False)
        CType(Me.KryptonGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroupBox1.ResumeLayout(False)
        CType(Me.splitReglas.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitReglas.Panel1.ResumeLayout(False)
        CType(Me.splitReglas.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitReglas.Panel2.ResumeLayout(False)
        CType(Me.splitReglas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitReglas.ResumeLayout(False)
        CType(Me.navOutlookR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navOutlookR.ResumeLayout(False)
        CType(Me.pageService, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageService.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPage2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPage3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPage4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPage5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPage6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPage7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPage8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cell1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cell1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
