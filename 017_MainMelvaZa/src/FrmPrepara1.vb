' Declares a Windows form's controls, the public settings that tune its behaviour, and the private
' working state its code shares. Because the class is Partial, every field here is visible to each
' other part of the class. Dispose releases the designer component container before the base form.
' The constructor only calls InitializeComponent to build the controls.
Imports BaseForms
Imports Comunes
Imports Serilog

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Threading
Imports SylaVel
Imports BE_Ventas
Imports BE_Comprobantes
Imports JaldaVan
Imports UtilData


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPrepara1
    Inherits FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container can be Nothing when no designer component was added, so the
        ' check avoids a null dereference. When disposing is False (finalizer path), managed
        ' components are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of the class attach to these controls'
    ''' events.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents DGPedidos As BaseForms.Grilla
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
    Friend WithEvents DGDetallePedidos As BaseForms.Grilla
    Friend WithEvents Dialog As BaseForms.Dialogos
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents TxtDescripcion As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonSplitContainer1 As Krypton.Toolkit.KryptonSplitContainer
    Friend WithEvents DGSeriales As BaseForms.Grilla
    Friend WithEvents SplitGrande As Krypton.Toolkit.KryptonSplitContainer
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel

    ''' <summary>
    ''' None of the state codes below has an initializer, so each stays zero until assigned.
    ''' </summary>
    Public FiltroCom As String
    Public EstadoPedidoConfirmado As Short
    Public EstadoEnPreparacion As Short
    Public EstadoYaPreparado As Short
    Public EstadoYaControlado As Short
    Public EstadoYaFacturado As Short
    Public EstadoCancelado As Short

    Public Sucursal As Integer

    Public Depositos As String
    'Lista de Depósitos asignados al Usuario.

    Public Compro As String
    Public Boca As Integer
    '2021-11-01 Punto de Venta para la generación de comprobante.

    Public NumTal As Short
    Public Modo As Integer
    Public MuestraBotonesTiempo As Integer = 0 '0-No muestra los botones de tiempo ni el orden 1-Muestra los botones y el order sobrescribiendo el CumPro original
    Public MuestraBotonesReglas As Integer = 0 '0-No muestra los botones que usan las reglas existentes 1-Muestra los botones y permite generar una nueva regla
    Public ConTransporte As Integer = 0
    Public AltoGrillaPedidos As Integer = 0
    Public ConValidacion As Integer = 0
    Public ConPicAlternativo As Integer = 0
    Public OrdenXTrans As Integer = 0
    Public PVReal As Short = 0
    Public PVPresu As Short = 0
    Public PVNoCon As Short = 0
    Public Puerto As Integer = 0
    Public SetCOM As String = fn.Stl
    Public PidePeso As Integer = 7 '0-Después verificación 1-Antes Contador 2-No Pide Peso
    Public TomaDesde As Integer = 1
    Public LargoValor As Integer = 6
    Public Divide As Integer = 10
    Public EditarPeso As Integer = 0
    Public SegundosRefresh As Integer = 0
    ''' <summary>
    ''' Created by its initializer, so the timer already exists when the constructor body runs. A
    ''' Windows Forms timer raises Tick on the UI thread, so a handler can touch the grids directly.
    ''' </summary>
    Private WithEvents refreshTimer As New System.Windows.Forms.Timer()
    Public Automatico As Integer = 0
    Public NoGenerarComprobante As Integer = 0
    Public PreparaSinStk As Integer = 0
    Public AceptaModificacion As Integer = 0
    Public DiasDesde As Integer = 0
    Public UnificaBultos As Integer = 0

    Private ListaPedidosUnificados As List(Of PedidoAControlar)
    Private idCabecera As Integer = 0
    Private anterior As Integer = 0
    Private diccionarioFP As Dictionary(Of String, Object)

    Private header As DataGridViewRow = New DataGridViewRow()
    Private dtMovNoCon As DataTable

    '#### 2026-02-06: AJUSTES PARA LA UTILIZACIÓN DE HELPERS.-
    Private Sis As Sistema
    Private ComproStockHelper As BEComproStock
    Private StockHelper As BE_Stock.BEStock
    Private ComproHelper As BEComprobantes
    Private auxCom As BEComprobantes
    Private ComproConHelper As BEComproCon
    Private ComproNoConHelper As BEComproNoCon
    Private CCte As Integer
    Private AnmatHelper As AnmatService
    ''' <summary>
    ''' Shared across all instances. The lambda runs only on the first read of Value. The default
    ''' Lazy mode is ExecutionAndPublication, so concurrent first reads still produce a single
    ''' evaluation.
    ''' </summary>
    Private Shared ReadOnly registroGraylog As Lazy(Of Serilog.Core.Logger) = New Lazy(Of Serilog.Core.Logger)(Function()
                                                                                                             Return Comunes.MyLogger.logger
                                                                                                         End Function)

#Region "Control de Pasos Demorados - Graylog - Monitoreo Executor"
    '#### 2026-02-12: FALLAS EN LA IMPRESIÓN DEL GRAYLOG.-
    Private ReadOnly candadoPasos As New Object()
    Private pasoActual As String = fn.Stl()
    Private pasoDesde As Date
    Private pasoRegistrado As Boolean
    Private pasoAvisado As Date
    ''' <summary>
    ''' A System.Threading.Timer runs its callback on a thread-pool thread, not the UI thread. Any
    ''' code sharing the paso fields with it must coordinate access itself.
    ''' </summary>
    Private vigiaPasos As Threading.Timer
    Private controlGrabado As Boolean
#End Region

    Private nDep1 As Short
    Private nDep2 As Short
    Private nDep3 As Short
    Private cambiando_ As Boolean
    Private result As Boolean
    Private resultado As String
    Private CodArt As String
    Private CanArt As Integer
    Private Reglon As Integer
    Private dtSeriales As DataTable

    Private EsLineaSerial As Boolean
    Private EsLineaConLote As Boolean
    Private SerialAnterior As String
    Private ReadOnly fontNormal As Font

    Private ConSeriales As Boolean = False
    Private PickeaSeriales As Boolean = False
    ''' <summary>
    ''' Dim at class level declares Private fields, with the same access as the Private declarations
    ''' above.
    ''' </summary>
    Dim RowaConection As Entorno
    Dim NeoConnection As Entorno
    Dim GrabaAnmatOk As String
    Dim EstadoLinea As Integer = 0
    Dim TextoPedido As String = fn.Stl
    Dim Asi As Integer = 0
    Dim strErr As String = fn.Stl()

    ''' <summary>
    ''' VB runs field initializers after the implicit base constructor call and before this body, so
    ''' fields such as refreshTimer and the Sis-helpers' defaults are set before InitializeComponent
    ''' creates the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
