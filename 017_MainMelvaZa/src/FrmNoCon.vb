Imports BaseForms
Imports Krypton.Navigator
Imports Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmNoCon
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer assigns components only when some component needs it, so it can be Nothing
        ' here.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs on both paths so the form's own resources are released even when
        ' called from the finalizer.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents makes reassigning any of these controls move its Handles-bound event handlers to
    ''' the new instance.
    ''' </summary>
    Friend WithEvents TLP As TableLayoutPanel
    Friend WithEvents DPCta As DataPanel
    Friend WithEvents DPCom As DataPanel
    Friend WithEvents DGArt As Grilla
    Friend WithEvents DPTot As DataPanel
    Friend WithEvents bt As Botonera
    Friend WithEvents DataPanel3 As DataPanel
    Friend WithEvents Grilla2 As Grilla
    Friend WithEvents Grilla3 As Grilla
    Friend WithEvents navDatos As KryptonNavigator
    Friend WithEvents pagGeneral As Krypton.Navigator.KryptonPage
    Friend WithEvents DPDatos As DataPanel
    Friend WithEvents pagLogs As Krypton.Navigator.KryptonPage
    Friend WithEvents lisLog As Krypton.Toolkit.KryptonListBox
    Friend WithEvents SplitArt As Krypton.Toolkit.KryptonSplitContainer
    Friend WithEvents DGComp As Grilla
    Friend WithEvents pagRemCar As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DGRemCar As Grilla

    ''' <summary>
    ''' Defaults to 0 when the opener does not assign an account.
    ''' </summary>
    Public CtaCteInicial As Integer

    Private ReadOnly Sis As SylaVel.Sistema
    Dim TesoreriaHelper As BE_Tesoreria.BETesoreria
    Dim ComproNoConHelper As BE_Comprobantes.BEComproNoCon

    ''' <summary>
    ''' Stays 0 unless the caller sets it before the form loads.
    ''' </summary>
    Public IDComproRegla As Integer         'seteado por FrmRegla para identificar al comprobante que genera la regla

    Dim CAEHelper As BE_Comprobantes.ICAE
    Dim AnmatHelper As JaldaVan.AnmatService
    Dim NroConsulta As Integer
    Dim RehacerCOM As String        'para recalcular iva
    Dim excesoObraAutorizado As Boolean
    Dim textoExcesoObra, detalleExcesoObra As String

    Dim CB_EmpiezaCon As String
    Dim CB_LargoTotal As Integer
    Dim CB_LargoCodigo As Integer
    Dim CB_LargoDigitoVerificador As Integer
    Dim CB_TipeadoNOPara As Boolean      'controla si se tiparon articulos en el NO para
    Dim NroCom As NroCompro

    Dim yaSalioLimCred As Boolean   'es para controlar que solo se ejecute una vez en
    ' el caso de que el framework de telerik quiera volver a validar a pesar 
    ' ya salio del control y ya se respondio el SIGO
    Dim plog As Dictionary(Of String, String)
    Dim strErr As String
    Dim c As CamposNoCon
    Dim cambiando_ As Boolean

    Dim NroAsi As Integer
    '-->VARIABLES PARA CONTROLAR EL ESPERADO DE LA MODIFICACION DE LA ORDEN DE PAGO
    Dim ResultModif As Boolean
    '-->FIN VARIABLES PARA CONTROLAR EL ESPERADO DE LA MODIFICACION DE LA ORDEN DE PAGO
    Dim HayReglas As Boolean    'indicará si se cargó (de la grilla a la tabla tGrillaClientes) cantidad pendiente ya con la clausula WHERE de reglas
    ''' <summary>
    ''' DataRow keeps reference equality, so these entries match only the same row instance; a row
    ''' reloaded or copied into another table will not find its quantity or articles.
    ''' </summary>
    Dim cantidadesPorRegla As Dictionary(Of DataRow, Decimal)
    Dim articulosPorRegla As Dictionary(Of DataRow, String)  'Los artículos para aplicar la regla en 0 (0 significa todos o bien todas las reglas validas) 
    Dim cacheUniVta As Dictionary(Of String, Integer) 'en detrop ponemos la unidad y en history decimales
    'CUANDO ELIMINAMOS UNA NC DE UNA OV AFECTADA POR REGLAS METEMOS ACA ESE DETROP
    Dim lsDetEliminados As List(Of DataRow)


    '''bandera para saber si estoy abriendo el comprobante (porque hay clases OVGridFacturarTotalInterno sobre las cuales
    'no puedo hacer correr funciones en las WinProcess de InMov,InArt,OvInProc) 
    'Para manejar el recalculo de los detalles al recalcular pendientes de despacho y pendientes de facturacion
    Dim NORecalcAbriendo As Boolean
    ''' <summary>
    ''' ReadOnly fixes only the reference after construction; the list contents can still change.
    ''' </summary>
    Private ReadOnly pendientesCanHis As List(Of CanHisPendiente)
    Public OtroCUIT, ObservacionForzada As String
    Public GrillaSoloLectura As Boolean
    ''' <summary>
    ''' Defaults to 0 when no tare is passed in.
    ''' </summary>
    Public TaraRecibida As Decimal
    Private ReadOnly mnuUtilidades As KryptonContextMenu
    Private Const MensajeNoCargaManualPorRegla As String = "Este comprobante no permite carga a mano. Debe aplicarse desde un comprobante origen por regla."
End Class
