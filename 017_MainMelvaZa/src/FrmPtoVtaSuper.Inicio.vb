Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices
Imports System.ServiceProcess
Imports System.Text.Json
Imports BaseForms
Imports BE_Comprobantes

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq



Partial Public Class FrmPtoVtaSuper
    Inherits BaseForms.FrmBase

#Region "Declaraciones"

    'Controles de estados
    Public MODOPTOVTA As String = "BUSQUEDA"

    'Declaro TARJETAS para levantar luego de este modulo.
    Dim Datostar As Dictionary(Of Integer, TARJETAS)

    'Declaro EQUIPOS_POSNET para levantar luego de este modulo.

    'Vamos a buscar las formas de pago que permitan PtoVta


#Region "MERCADO PAGO QR, PAGOS"
    Private pagoQROk As Boolean = False
    Private montoMercadoPagoQR As Decimal = 0
    ''' <summary>
    ''' Empty means the QR address has not been obtained yet; ConMercadoPagoQR fills it.
    ''' </summary>
    Private urlCodigoQRCaja As String = ""

    'Vamos a usar los MONTOS SELECCIONADOS para Efectivo y Tarjetas a la hora de verificar si hay pagos con TARJETAS va POSNET
#End Region

#Region "CONEXIONES POSNET y MERCADO PAGO"

    ' Definir el Dialog para cada consulta

#End Region

#Region "VARIABLES PARA CONFIGURAR EL FORM"
    Private ReadOnly Property ConCambio As Boolean
        Get
            ' AndAlso makes BOOLE1_ and MEMO1_ be read only after Setear has loaded the _Mod1
            ' parameter; change needs both the flag on and a non-empty MEMO1_.
            Return Ent.PH.Setear(_Mod1) AndAlso Ent.PH.BOOLE1_ AndAlso Ent.PH.MEMO1_ <> ""
        End Get
    End Property

    Private ReadOnly Property ConPosNet As Boolean
        Get
            ' The parameter key depends on the point of sale, padded to two digits: PtoVta 3 reads
            ' "POSNET03".
            Return Ent.PH.Setear("POSNET" & comproConHelper.PtoVta.ToString("00")) AndAlso Ent.PH.BOOLE1_
        End Get
    End Property

    ''' <summary>
    ''' Reading this property has side effects: it may create the service helper and call it for the
    ''' box's QR address. Any exception yields False, so a failing call turns QR payment off instead
    ''' of stopping the form.
    ''' </summary>
    Private ReadOnly Property ConMercadoPagoQR As Boolean
        Get
            Try

                ' primero levanto el parámetro
                If Ent.PH.Setear(_Mod10) = False Then
                    Return False
                End If

                ' luego declaro el helper
                If mercadoPagoHelper Is Nothing Then
                    mercadoPagoHelper = New SylaVel.BEServicioMP(Ent)
                End If

                ' Valudia que exista un Codigo QR Activo en la caja
                If String.IsNullOrEmpty(sucursal.IDMEPA_) OrElse String.IsNullOrEmpty(comproConHelper.Caja.IDMEPA_) Then
                    Return False
                End If

                ' The address is fetched only while the cached value is empty, so later reads
                ' reuse it; an empty answer is asked for again on the next read.
                If String.IsNullOrEmpty(urlCodigoQRCaja) Then
                    'luego si declaro la Url una vez activos los dos puntos anteirores (not nothing y empty)
                    urlCodigoQRCaja = mercadoPagoHelper.ObtenerUrlQRCaja(comproConHelper.Caja.IDMEPA_)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Private montoEnCaja As Decimal

#End Region

#End Region

#Region "Nuevas Vars"
    ''' <summary>
    ''' The terminal table is loaded lazily; while it has no rows, every read queries the database
    ''' again.
    ''' </summary>
    Public ReadOnly Property HayEquiposPosnet As Boolean
        Get
            If Equi.dt IsNot Nothing AndAlso Equi.dt.Rows.Count > 0 Then
                Return True
            Else
                'Vamos a buscar los equipos que permitan PtoVta
                Equi.dt = Ent.Query(_Qr10)
                Return Equi.dt.Rows.Count > 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Items are picked one unit at a time unless a quantity is set.
    ''' </summary>
    Private cantidadAPickear As Decimal = 1
    Private yaCargoCache As Boolean = False ' Variable para controlar si la caché ya está cargada
    Private enCarga As Boolean = False ' Variable para evitar múltiples invocaciones simultáneas
    Private yoGrabe As Boolean = False
    Private yaCargoClave As Boolean = False
    Private estoyCalculando As Boolean = False
    ''' <summary>
    ''' The default divisor of 1 leaves a scanned quantity unchanged.
    ''' </summary>
    Private CB_XCantidad_DividePor As Decimal = 1
    Private QR_Activo As Boolean = False
    Private PosNetHelperTurnoCierre As BEPosNet


    ' Cache para estados
    Dim stateCache As Dictionary(Of String, String)

    Dim c As Integer = 1
    Private TarjetaPosnetPorDefecto As String = _0
    Private IDTarjetaPosnetPorDefecto As Integer = 0

    Private IDTarjeta1PorDefecto As Integer = 1
    Private IDTarjeta2PorDefecto As Integer = 1

    ' Diccionario para rastrear las transacciones por PosNet
    Dim dict_SolicitaSPoint As Dictionary(Of String, String)
    ''' <summary>
    ''' Per key, whether the transaction was completed and the amount paid.
    ''' </summary>
    Dim transactionStatus As Dictionary(Of String, (Realizada As Boolean, Pago As Decimal))

    'INTEGRACION=MONO;QR=MERCADOPAGO
    Dim ModoQR As Boolean = False
    Dim QrCoUrl As String
    Dim codigoQR As String

    Dim GrabandoIntegrado As Boolean = False

    Dim TotalCuponesManuales As Decimal = 0
    Dim TotalCuponesIntegrados As Decimal = 0

    Dim TotalEnMercadoPago As Decimal = 0


    Dim montoPorEfectivo As Decimal
    Dim montoPorTarjeta As Decimal
    Dim faltaCobrar As Decimal
    Dim pagoExacto As Boolean

    Private helperMercadoPago As SylaVel.BEServicioMP

#End Region

#Region "Fuentes"
    ' Cargar la fuente
    Dim fontNormal As New Font(_Qr8, 14, FontStyle.Regular)
    Dim fontMediano As New Font(_Qr8, 30, FontStyle.Bold)
    Dim fontGrande As New Font(_Qr8, 45, FontStyle.Bold)
    Dim fontBotonesChica As New Font(_Qr8, 10.5, FontStyle.Bold)
    Dim fontBotonesNormal As New Font(_Qr8, 18, FontStyle.Bold)
#End Region

#Region "Textos y colores que cambian segun el estado del Punto de Venta"

#End Region

#Region "Configuraciones del formulario"

    ''' <summary>
    ''' comproConHelper must exist before CAEHelper, because the two are linked to each other right
    ''' after creation.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        sis = New SylaVel.Sistema(Ent)
        tesoreriaHelper = New BE_Tesoreria.BETesoreria(Ent)
        comproConHelper = New BE_Comprobantes.BEComproCon(Ent)
        CAEHelper = New BE_Comprobantes.Cae(Ent) With {.CCon = comproConHelper}
        comproConHelper.CAEHelper = CAEHelper
        ' These are taken after InitializeComponent so the designer's text, color and font of the
        ' info label are kept for restoring it later.
        textoInfo = lblInfoConsultandoArticulo.Text
        colorInfo = lblInfoConsultandoArticulo.ForeColor
        fontInfo = lblInfoConsultandoArticulo.Font
        plog = New Dictionary(Of String, String)
        Tar = New TARJETAS(Ent)
        Equi = New EQUIPOS_POSNET(Ent)
    End Sub

    Private Sub FrmPtoVtaSuper_Load(sender As Object, e As EventArgs) Handles Me.Load

        'Levanto las formas de pago
        ForPag = New FORPAGOS(Ent)

        'Configuramos el panel de consulta.
        ConfigurarPanelConsulta()

        AlternarModoConsulta(False)
    End Sub

    Private Sub FrmPtoVtaSuper_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Cursor.Current only lasts while this handler blocks the message loop; it is reset before
        ' ConfigurarResolucion.
        Cursor.Current = Cursors.WaitCursor
        ' Keeps the UseCase value as it was when the form was shown, before initialization runs.
        OriUseCase = UseCase
        InicializarForm(False)
        ConfigurarControles()
        CargarCache()
        BringToFront()
        Cursor.Current = Cursors.Default
        ConfigurarResolucion()
    End Sub

#End Region

End Class
