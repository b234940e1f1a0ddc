' Declares the designer-side part of a form derived from FrmBase, holding its grids, data panels,
' navigator pages and other controls, along with the DataTables, deleted-row lists and flags that
' the rest of the class works with. The constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before handing off to the base
' form. Field initializers such as the ARTICULOS instance and the empty strings run before the
' constructor body.
Imports BaseForms
Imports BE_Stock
Imports Serilog
Imports System.Speech.Synthesis
Imports System.ComponentModel
Imports SylaVel
Imports BE_Cuentas


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmArticulos : Inherits FrmBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these as Friend WithEvents lets handlers attach with Handles clauses. Each field
    ''' stays Nothing until it is assigned.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btABM As Botonera
    Friend WithEvents btAceptar As Botonera
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents DGArt As Grilla
    Friend WithEvents navDatos As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagDatos As Krypton.Navigator.KryptonPage
    Friend WithEvents pagPrecios As Krypton.Navigator.KryptonPage
    Friend WithEvents pagStock As Krypton.Navigator.KryptonPage
    Friend WithEvents pagListas As Krypton.Navigator.KryptonPage
    Friend WithEvents DPDatos As BaseForms.DataPanel
    Friend WithEvents pagComposicion As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents DPStock As BaseForms.DataPanel
    Friend WithEvents DGSub As BaseForms.Grilla
    Friend WithEvents PB As PictureBox
    Friend WithEvents Crud1 As BaseForms.CRUD
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents DPPrecios As DataPanel
    Friend WithEvents DGPrecios As Grilla
    Friend WithEvents DGStock As Grilla
    Friend WithEvents DGListas As Grilla
    Friend WithEvents Dialogos1 As BaseForms.Dialogos
    Friend WithEvents TLPComp As TableLayoutPanel
    Friend WithEvents DPComp As DataPanel
    Friend WithEvents DGComp As Grilla
    Friend WithEvents DGListComp As Grilla
    Friend WithEvents pagAtributos As Krypton.Navigator.KryptonPage
    Friend WithEvents pagAplicaciones As Krypton.Navigator.KryptonPage
    Friend WithEvents DPAtr As BaseForms.DataPanel
    Friend WithEvents DGAplicaciones As BaseForms.Grilla
    Friend WithEvents pagFamilias As Krypton.Navigator.KryptonPage
    Friend WithEvents navFamilias As Krypton.Navigator.KryptonNavigator

#Region "Declaraciones - Variables privadas "

    ''' <summary>
    ''' These helper objects have no initializer, so each is Nothing until code assigns it.
    ''' </summary>
    Private Sis As Sistema
    Private Log As LOGS
    Private StockHelper As BEStock
    Private Proces As PROCESOS_ART
#Region "DataTables"
    Dim dtArt As DataTable
    Dim dtPro As DataTable
    Dim dtStk As DataTable
    Dim dtStkPorDep As DataTable
    Dim dtLis As DataTable
    ''' <summary>
    ''' The deleted-row lists are declared without New, so they are Nothing until created. Any Add
    ''' before that would throw.
    ''' </summary>
    Private listaPreBorrados As List(Of DataRow)
    Dim dtComp As DataTable
    Dim dtLisComp As DataTable
    Private listaCompBorrados As List(Of DataRow)
    Dim dtAplicaciones As DataTable
    Private listaAplicacionesBorradas As List(Of DataRow)
    Dim dtFamilias As DataTable
    Dim dtFamiliasXArt As DataTable
    Dim dtFamiliasXArtCombinadas As DataTable
    Private listaFamiliasXArtBorradas As List(Of DataRow)
    Dim dtAtributosXRubYTipo As DataTable 'Atributos asociados al rubro y tipo de producto del artículo seleccionado
    Dim dtAtributosXArticulo As DataTable 'Atributos de la tabla generica asociados a un artículo
    Dim dtAtributosCombinados As DataTable 'Unión de dtAtributosXRubYTipo + dtAtributosXArticulo
#End Region

    ''' <summary>
    ''' The initializer reads Ent after the FrmBase constructor has finished but before
    ''' InitializeComponent runs, so Ent must already be usable at that point.
    ''' </summary>
    Private ReadOnly art As New ARTICULOS(Ent)

#End Region

    ''' <summary>
    ''' These public fields can be set by the caller before the form is shown. LosPrimeros defaults
    ''' to 1000, and the others default to Nothing, False or 0.
    ''' </summary>
    Public ModiArt As String

    Public LosPrimeros As Integer = 1000
    Public AmplioBusqueda As Boolean
    Public FijoRubro As Integer
    Public ConPreLis As Boolean
    Public MueTotgru As Boolean
    Public CambiaPrecio As Integer
    Public CantCeros As Integer

#Region "Declaraciones - Constantes"
    ''' <summary>
    ''' Despite the region name these are ordinary mutable fields, not constants. The strings start
    ''' as Nothing, the Booleans as False and the Longs as 0.
    ''' </summary>
    Private ucALTA As String
    Private ucMODI As String
    Private ucELIM As String
    Private ucIMPR As String
    Private CosHisUltCom As Boolean
    Private ConPermisoSolapaPrecios As Boolean
    Private ConProcesos As Boolean
    Private BLOQDESDE As Long
    Private BLOQHASTA As Long
    Private BLOQCLAVE As String
    Private BLOQTIPPRO As String
    Private BLOQMODI As Boolean

#End Region

#Region "Declaraciones - Variables para graba"
    ''' <summary>
    ''' These start as empty strings, False and 0 rather than Nothing, so string comparisons against
    ''' them work before any save has run.
    ''' </summary>
    Private OldCod As String = ""
    Private NewCod As String = ""
    Private EsComp As Boolean = False
    Private ConImg As Boolean = False
    Private TipCom As Short = 0
    Private FinOK As String = ""
#End Region
#Region "Declaraciones - Controles a publicar"
    Private foto As Image
    ''' <summary>
    ''' EstaCargado starts False, giving a load-state flag that code can test before the form's data
    ''' is ready.
    ''' </summary>
    Private EstaCargado As Boolean = False ' Hotfix 07/10/2025 Verificar si el formulario ha sido cargado
    Private GraboOK As String = ""

#End Region

    Private ResultadoPublicacion As String

    Private NumFilaSel As Integer
    Private SolapaActiva As String = ""

    ''' <summary>
    ''' CambiandoCampos starts False.
    ''' </summary>
    Private CambiandoCampos As Boolean = False

    'Variables de bloqueo de Alta/Modificación/Baja
    Private ClaveOK As Boolean = False

    'Declaraciones para filtros externos para la busqueda

    Private Filtros As Dictionary(Of String, Object)
    Private MarcaAplicacionFiltro As Integer ' Filtro por marca para aplicaciones
    Private lsArticulos As New List(Of ARTICULOS)

    Private Rubro As RUBROS_ART
    Private SubRub As SUBRUBROS_ART
    Private Marcas As MARCA
    Private Modelo As MODELO
    ''' <summary>
    ''' CantidadTotal starts at 0, and the catalogue objects above it start as Nothing.
    ''' </summary>
    Private CantidadTotal As Integer = 0
    Private CodigoBloqueado As Boolean

    ''' <summary>
    ''' Field initializers run before InitializeComponent, so controls are not yet available inside
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer added no container-held components. When
        ' disposing is False, which is the finalizer path, managed objects are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs in every case so FrmBase can release its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
