' Declares the controls and shared state of a form derived from BaseForms.FrmBase: a table layout,
' data panels, grids, a button bar and a Krypton navigator with its pages, plus public and private
' fields. Dispose is the only code with a body; everything else is a declaration. None of the
' fields has an initializer, so each starts at its type's default (Nothing, 0 or False) until
' other code of the class assigns it.
Imports BaseForms
Imports BE_Tesoreria.BETesoreria
Imports BE_Comprobantes
Imports SylaVel.Sistema
Imports Krypton.Toolkit
Imports Krypton.Navigator
Imports System.IO
Imports System.IO.Compression
Imports Comunes
Imports System.Collections.Generic
Imports Serilog
Imports BE_Stock
Imports BE_Ventas
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVenCom
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing is False when called from the finalizer, so managed components are released
        ' only on explicit disposal; the null check covers a form whose designer added no
        ' components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form always releases its own resources, even when
        ' components was Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TLP As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DPCta As BaseForms.DataPanel
    Friend WithEvents DPCom As BaseForms.DataPanel
    Friend WithEvents DGArt As BaseForms.Grilla
    Friend WithEvents DPTot As BaseForms.DataPanel
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DataPanel3 As BaseForms.DataPanel
    Friend WithEvents Grilla2 As BaseForms.Grilla
    Friend WithEvents Grilla3 As BaseForms.Grilla
    Friend WithEvents navDatos As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagGeneral As Krypton.Navigator.KryptonPage
    Friend WithEvents DPDatos As BaseForms.DataPanel
    Friend WithEvents pagValores As Krypton.Navigator.KryptonPage
    Friend WithEvents pagEfectivo As Krypton.Navigator.KryptonPage
    Friend WithEvents pagTarjetas As Krypton.Navigator.KryptonPage
    Friend WithEvents DPVal As BaseForms.DataPanel
    Friend WithEvents DGEfe As BaseForms.Grilla
    Friend WithEvents DGTar As BaseForms.Grilla
    Friend WithEvents pagLogs As Krypton.Navigator.KryptonPage
    Friend WithEvents lisLog As Krypton.Toolkit.KryptonListBox
    Friend WithEvents pagPercep As Krypton.Navigator.KryptonPage
    Friend WithEvents DGPercep As BaseForms.Grilla
    Friend WithEvents SplitArt As Krypton.Toolkit.KryptonSplitContainer
    Friend WithEvents DGComp As BaseForms.Grilla
    Friend WithEvents pagTranfe As Krypton.Navigator.KryptonPage
    Friend WithEvents DGTranfe As Grilla

    ''' <summary>
    ''' These public members can be set or read from outside the form, so their values are not
    ''' guarded by any code here.
    ''' </summary>
    Public CapPerIva As String
    Public CapPerIBr As String
    Public CapPerGan As String
    Public ComproConHelper As BE_Comprobantes.BEComproCon
    Public CtaCteInicial As Integer
    Public IDComproRegla As Integer

    ''' <summary>
    ''' ReadOnly with no initializer means only a constructor of the class can assign Sis; elsewhere
    ''' it stays fixed.
    ''' </summary>
    Private ReadOnly Sis As SylaVel.Sistema
    Private TesoreriaHelper As BE_Tesoreria.BETesoreria
    Private CuentasHelper As BE_Cuentas.BECuentas
    Private CAEHelper As BE_Comprobantes.ICAE
    Private AnmatHelper As JaldaVan.AnmatService

    Private NORecalcAbriendo As Boolean
    Private NroCom As BaseForms.NroCompro
    Private busPla As BaseForms.BuscadorTextBox

    Private CB_EmpiezaCon As String
    Private CB_LargoTotal As Integer
    Private CB_LargoCodigo As Integer
    Private CB_LargoDigitoVerificador As Integer
    Private CB_TipeadoNOPara As Boolean


    ''' <summary>
    ''' Remains Nothing until a dictionary is created, so any lookup before that throws.
    ''' </summary>
    Dim plog As Dictionary(Of String, String)

    Dim HayReglas As Boolean
    ''' <summary>
    ''' DataRow does not override Equals, so both dictionaries match keys by row reference; an
    ''' equal-looking copy of a row is a different key.
    ''' </summary>
    Dim cantidadesPorRegla As Dictionary(Of DataRow, Decimal)
    Dim articulosPorRegla As Dictionary(Of DataRow, String)
    ''' <summary>
    ''' Uses the default string comparer, so keys differing only in letter case are separate
    ''' entries.
    ''' </summary>
    Dim cacheUniVta As Dictionary(Of String, Integer)

    Dim PagoOk As Boolean
    Private ReadOnly dtMetodosPayU As DataTable
    Dim dtCajas As DataTable
    Dim dtForPag As DataTable
    Dim dtTalona As DataTable

    ' CONTROL PARA NO REPETIR EN CARGA
    Dim cambiando As Boolean
    Dim flagAMano As Boolean 'cuando ingresa una CAE a Mano y la acepta el usuairo no preguntar mas,en el mismo comprobante.
    Dim yaSalioLimCred As Boolean

    Dim controlCajasAbiertas As Boolean
    ''' <summary>
    ''' The array is Nothing until assigned, so its length cannot be read before then.
    ''' </summary>
    Dim cajasParaControl() As String

    Private ReadOnly mnuUtilidades As KryptonContextMenu
    ''' <summary>
    ''' Constant text shown as a message, kept in one place so every use shows the same wording.
    ''' </summary>
    Private Const MensajeNoCargaManualPorRegla As String = "Este comprobante no permite carga a mano. Debe aplicarse desde un comprobante origen por regla."
    Private cacheNroCli As Integer
End Class
