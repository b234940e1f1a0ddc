' Declares the designer-side half of a point-of-sale form class that inherits FrmBase. It holds
' the Dispose override, the controls whose events the class can handle, and the state the form
' keeps between events: helper objects, lookup text boxes, status flags, selected data rows and
' code-format settings. Dispose frees the designer's component container only when disposing is
' true, and it always passes control to the base class afterwards.
Imports System.Data.Common
Imports System.Threading
Imports AutoUpdaterDotNET
Imports BaseForms
Imports BE_Comprobantes
Imports BE_Cuentas
Imports BE_Cuentas.ModelObjects
Imports SylaVel
Imports SylaVel.ModelObjects
Imports BE_Stock.ModelObjects
Imports BE_Tesoreria
Imports BE_Tesoreria.Entidades
Imports BE_Tesoreria.ModelObjects
Imports BE_Ventas.Interfaces
Imports BE_Ventas.Logicas
Imports BE_Ventas.ModelObjects
Imports BE_Ws_Afip
Imports Comunes
Imports FirebirdSql.Data.FirebirdClient
Imports Newtonsoft.Json
Imports RadarSoft
Imports Serilog
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.ConversationalUI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPtoVtaSuper
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class still releases the form even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, and managed objects must
            ' not be touched. components stays Nothing when the designer added no non-visual
            ' components, so this check avoids a null dereference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base class runs last, so FrmBase tears down the window only after this class has
            ' released its own components.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblClienteTelefono As Label
    Friend WithEvents lblClienteCUIT As Label
    Friend WithEvents dialog As BaseForms.Dialogos
    Friend WithEvents lblArticuloSubTotal As Label
    Friend WithEvents txtCodigoArt As TextBox
    Friend WithEvents lblBtn7 As Label
    Friend WithEvents btn10 As Button
    Friend WithEvents btn11 As Button
    Friend WithEvents btn12 As Button
    Friend WithEvents lblBtn5 As Label
    Friend WithEvents lblTalonario As Label
    Friend WithEvents lblNombreTalonario As Label
    Friend WithEvents lblBtn4 As Label
    ''' <summary>
    ''' The article grid; the columns CODIGO, DESCRI, PREUNI, CANTID and SUBTOT below are declared
    ''' as its text columns.
    ''' </summary>
    Friend WithEvents dgvArticulos As DataGridView
    Friend WithEvents lblClienteLimite As Label
    Friend WithEvents lblClienteSaldo As Label
    Friend WithEvents lblClienteNombre As Label
    Friend WithEvents lblLimite As Label
    Friend WithEvents lblSaldo As Label
    Friend WithEvents lblNombre As Label
    Friend WithEvents lblDomicilio As Label
    Friend WithEvents lblTelefono As Label
    Friend WithEvents LblCuit As Label
    Friend WithEvents CODIGO As DataGridViewTextBoxColumn
    Friend WithEvents DESCRI As DataGridViewTextBoxColumn
    Friend WithEvents PREUNI As DataGridViewTextBoxColumn
    Friend WithEvents CANTID As DataGridViewTextBoxColumn
    Friend WithEvents SUBTOT As DataGridViewTextBoxColumn
    Friend WithEvents pInfoConsultandoArticulo As Panel
    Friend WithEvents lblInfoConsultandoArticulo As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblFormaPago As Label
    Friend WithEvents lblFormaPagoValor As Label
    Friend WithEvents lblSubtotal As Label
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers can update controls
    ''' directly without marshalling.
    ''' </summary>
    Friend WithEvents timerMercadoPago As System.Windows.Forms.Timer
    Friend WithEvents btn5 As System.Windows.Forms.Button

    Public CapPerIva As String

    Public CapPerIBr As String

    Public CapPerGan As String

    Public CtaCteInicial As Int32

    Public RepCaj As Integer

    ''' <summary>
    ''' A ReadOnly field can be assigned only in its declaration or in a constructor. It keeps that
    ''' reference for the life of the form.
    ''' </summary>
    Private ReadOnly sis As SylaVel.Sistema
    Private ReadOnly tesoreriaHelper As BE_Tesoreria.BETesoreria
    Private comproConHelper As BE_Comprobantes.BEComproCon
    Private comproCierreCaja As BE_Comprobantes.BEComproCon
    Private CAEHelper As BE_Comprobantes.ICAE
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this helper's events. If a new instance is assigned,
    ''' the handlers move to the new object and stop receiving events from the old one.
    ''' </summary>
    Private WithEvents PosNetHelper As BaseForms.BEPosNet
    Private lsComproCierreLote As List(Of BE_Comprobantes.BEComproCon)
    Private cuentasHelper As BE_Cuentas.BECuentas
    Private busPlanCuentas As BaseForms.BuscadorTextBox
    Private busCuentas As BaseForms.BuscadorTextBox
    Private busArticulos As BaseForms.BuscadorTextBox
    Private busListas As BaseForms.BuscadorTextBox
    Private busTalonarios As BaseForms.BuscadorTextBox
    Private ReadOnly busTarjetas As BaseForms.BuscadorTextBox
    Private frmProgresPosNet As BaseForms.FrmMsgBox
    Private mercadoPagoHelper As SylaVel.BEServicioMP
    ''' <summary>
    ''' Declared WithEvents, like PosNetHelper, so events raised by this message box reach the
    ''' form's handlers while it is assigned.
    ''' </summary>
    Private WithEvents FrmProgresMercadoPago As BaseForms.FrmMsgBox
    Private WithEvents DialogCierreTurno As BaseForms.Dialogos

    ''' <summary>
    ''' Numeric and Boolean state starts at 0 or False when the form is created, and there is no
    ''' initializer here.
    ''' </summary>
    Private nroAsi As Integer
    Private nroAsiCierreLote As Integer
    Private stockArt As Decimal
    Private ingresandoCantidad As Boolean
    Private controlCajaAbierta As Boolean
    Private articuloInexistente As Boolean
    Private comproNoConfigurado As Boolean
    Private consultandoArticulo As Boolean
    ''' <summary>
    ''' A ReadOnly Boolean with no initializer stays False unless a constructor sets it.
    ''' </summary>
    Private ReadOnly aceptadoPagoConTarjeta As Boolean
    Private inicializando As Boolean
    Private fCache As String
    Private strErr As String
    Private cajasParaControl() As String
    Private respuestaVtaTarjeta As SylaVel.ModelObjects.RespuestaTransaccionPosNet
    Private resulCierre As Boolean
    Private conCierreZ As Boolean
    Private nroCajaTrasp As Integer
    Private salIni As Decimal
    Private cMone1 As Decimal
    Private cDispMone1 As Decimal
    Private ReadOnly textoInfo As String
    Private ReadOnly colorInfo As Color
    Private ReadOnly fontInfo As Font
    Private stopWatch As Stopwatch

    Private kcBt1 As Integer
    Private kcBt2 As Integer
    Private kcBt3 As Integer
    Private kcBt4 As Integer
    Private kcBt5 As Integer
    Private kcBt6 As Integer
    Private kcBt7 As Integer
    Private kcBt8 As Integer
    Private kcBt9 As Integer
    Private kcBt10 As Integer
    Private kcBt11 As Integer
    Private kcBt12 As Integer


    Private yaSalioLimCred As Boolean

    ''' <summary>
    ''' These ReadOnly DataSet references start as Nothing and cannot be reassigned outside a
    ''' constructor.
    ''' </summary>
    Private ReadOnly datosImpresionTraspReales As DataSet
    Private ReadOnly datosImpresionTraspPresup As DataSet
    Private dtCajas As DataTable
    Private dtStockArt As DataTable
    Private dtTalonariosCierreZ As DataTable
    ''' <summary>
    ''' The DataRow fields start as Nothing, so code that reads them must check for Nothing when no
    ''' row has been chosen yet.
    ''' </summary>
    Private drArticuloSeleccionado As DataRow
    Private drArticuloPickeado As DataRow
    Private drTurnoCaja As DataRow
    Private drTarjetaSel As DataRow
    Private drPlanSel As DataRow
    Private CB_EmpiezaCon As String
    ''' <summary>
    ''' The Integer settings in this group default to 0 and the String ones to Nothing until they
    ''' are assigned.
    ''' </summary>
    Private CB_LargoTotal As Integer
    Private CB_LargoCodigo As Integer
    Private CB_LargoDigitoVerificador As Integer
    Private CB_TipeadoNOPara As Boolean
    Private CB_XCantidad_EmpiezaCon As String
    Private QR_ConCabecera As Boolean
    Private QR_FormatoCabecera As String
    Private QR_Separador As String

    Private uCase As USECASE
    Private sucursal As SUCURSALES
    Private deposito As DEPOSITOS
    Private ForPag As FORPAGOS
    Private Tar As TARJETAS
    Private Equi As EQUIPOS_POSNET

    ''' <summary>
    ''' The dictionary is only declared, so it is Nothing until it is created with New, and adding
    ''' entries before then fails.
    ''' </summary>
    Private plog As Dictionary(Of String, String)
    Private HayTarjetasPosnet As Boolean
    Private OriUseCase As String

    ''' <summary>
    ''' Starts False; being a plain field, it is shared by every handler of this form instance.
    ''' </summary>
    Private Grabando As Boolean

End Class
