Partial Public Class FrmMainSabio
    Inherits BaseForms.FrmBase

    Friend WithEvents btnElimCon As Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents SerCtrl As System.ServiceProcess.ServiceController

    Friend WithEvents mnuEmpresa As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents mnuSalir As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItems3 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem3 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents btnPruebas As Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnGenerarClases As Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents mnuQuickTeam As Krypton.Toolkit.KryptonContextMenuItem

    Friend WithEvents mnuHostTeam As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents pageService As Krypton.Navigator.KryptonPage
    Friend WithEvents pageEstilos As Krypton.Navigator.KryptonPage
    Friend WithEvents pagEmpresas As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents btnUp As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDown As Krypton.Toolkit.KryptonButton
    Friend WithEvents txtBase As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents flowEstilos As FlowLayoutPanel
    Friend WithEvents seq3 As Krypton.Workspace.KryptonWorkspaceSequence
    Friend WithEvents cellEmpresas As Krypton.Workspace.KryptonWorkspaceCell
    Friend WithEvents seq2 As Krypton.Workspace.KryptonWorkspaceSequence
    Friend WithEvents KryptonPage3 As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonPage4 As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonPage5 As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonPage6 As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonPage7 As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonPage8 As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonGroupBox1 As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents flowMasUsados As FlowLayoutPanel
    Friend WithEvents listEmp As BaseForms.Grilla
    Friend WithEvents pageAccesos As Krypton.Navigator.KryptonPage
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents sep1 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents sep2 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents btnUpdate As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents sep3 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents pagUser As Krypton.Navigator.KryptonPage
    Friend WithEvents DPUser As BaseForms.DataPanel
    Friend WithEvents KryptonRibbonGroupSeparator1 As Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents KryptonRibbonGroupTriple1 As Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnImport As Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnExport As Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents mnuEnviarInfo As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents pagLicencia As Krypton.Navigator.KryptonPage
    Friend WithEvents DPLicencia As BaseForms.DataPanel
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents btnVerCAE As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnVerTransac As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnPrender As Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnConfigTransac As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnConfigCAE As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnConfigNovedad As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnConfigImport As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnConfigExport As Krypton.Toolkit.KryptonButton
End Class
