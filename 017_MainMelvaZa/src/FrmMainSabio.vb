' Declares the designer-held controls of the main form, a FrmBase subclass, along with the plain
' fields its logic shares. The controls are Krypton ribbon groups and buttons, context-menu items
' and separators, two navigators with expand/collapse button specs, a workspace cell, a split
' container holding a tree view, buttons and a picture box. The other fields are two data tables,
' several strings, two Boolean flags, an XML document and a SylaVel.Sistema reference, all kept
' per instance except one shared form reference.
Imports System.Speech
Imports System.Xml
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes
Imports Krypton.Ribbon
Imports Krypton.Toolkit
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMainSabio
    Inherits FrmBase

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any Handles clause naming them follows the
    ''' field. Assigning a new control here detaches the handlers from the old one and attaches them
    ''' to the new one, so replacing a control keeps its event wiring.
    ''' </summary>
    Friend WithEvents btnConfigBackup As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnConfigMails As Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonLabel3 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel1 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents sep4 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents btnEpson As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents btnMail As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents sep5 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonRibbonGroup3 As Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple4 As Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnAyuda As Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents mnuConfig As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents splitReglas As Krypton.Toolkit.KryptonSplitContainer
    Friend WithEvents treeReglas As Krypton.Toolkit.KryptonTreeView
    Friend WithEvents mnuUtilidades As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItems8 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItems6 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItems7 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItems9 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents navigatorOutlook As Krypton.Navigator.KryptonNavigator
    Friend WithEvents buttonSpecExpandCollapse As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents cell1 As Krypton.Workspace.KryptonWorkspaceCell
    Friend WithEvents navOutlookR As Krypton.Navigator.KryptonNavigator
    Friend WithEvents buttonSpecExpandCollapseR As Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnCentroAyuda As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAnydesk As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnVideos As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTeamviewer As Krypton.Toolkit.KryptonButton
    Friend WithEvents picEmpresa As PictureBox
    Friend WithEvents KryptonLabel4 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonRibbonGroup4 As Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple5 As Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnAsistente As Krypton.Ribbon.KryptonRibbonGroupButton

    ''' <summary>
    ''' Fields declared with Dim at class level are Private, so only code of this class can reach
    ''' these tables and the strings after them.
    ''' </summary>
    Dim dtArbol As DataTable
    Dim dtNodos As DataTable
    Dim BaseDef As String
    Dim UserDef As String
    Dim PassDef As String
    Dim NodoDef As String

    Private ReadOnly ListOfOpenForms As List(Of FrmBase)
    ''' <summary>
    ''' Being Shared, this one slot serves every FrmMainSabio instance, and whichever instance
    ''' assigns it last is the one all readers get.
    ''' </summary>
    Public Shared frmMain_ As FrmMainSabio

    ''' <summary>
    ''' Starts as False for each new form until code sets it.
    ''' </summary>
    Dim YaBusqueVersion As Boolean

    Dim doc As XmlDocument
    Dim Result As String
    Private ReadOnly Prender As Boolean

    Dim urlUpdateStable As String
    Dim urlUpdateTesting As String
    Dim urlExeStable As String
    Dim urlExeTesting As String

    Dim Sis As SylaVel.Sistema

End Class
