Imports System.IO
Imports System.Net.Mail
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Tesoreria
Imports BE_Ventas
Imports Comunes
Imports UtilData
Imports Utiles

Partial Public Class FrmVenCom : Inherits BaseForms.FrmBase
#Region "DECLARACIONES DE VARIABLES INTENSIVAS"
    ''' <summary>
    ''' Zero means a new document; any other value makes PreCargado true, and only a positive value
    ''' counts for EsApartirDeOtro.
    ''' </summary>
    Dim AsiConsulta As Int32 = 0
#End Region


#Region "CONTROLES"
#End Region

#Region "DECLARACIONES PROPIAS"
    Public DePechoTodo As Integer = 0 '1 al principio lo pone de un saque pero no lo hace si es modo Plazo
    Public MODOPTOVTA As String = "Mostrador cuenta corriente"
    ''' <summary>
    ''' An empty value keeps a preloaded form read-only.
    ''' </summary>
    Dim RehacerCOM As String = ""
    '
    Dim fCache As String = ""
    Dim fCacheModo As New MemoryStream
    '
    Dim contadorLog As Integer = 1
    Dim strErr As String = ""
    '
    Dim NroAsi As Integer = 0  'Nro de Asiento contable
    Private WithEvents Dialog As Dialogos
    '
    Dim yaCargoClave As Boolean = False
    Dim yaCargoCache As Boolean = False
    '
    Dim enCarga As Boolean = False
    Dim yoGrabe As Boolean = False
    Dim oriTotal As Decimal = 0 'guardo el total original para cuando cambio de cond. cta cte. porque tengo que grabar 2 formas de pago
    Dim estoyCalculando As Boolean = False
    '
#End Region

#Region "CONSTRUCTOR"
    Public Sub New()
        InitializeComponent()
        plog = New Dictionary(Of String, String)
        ' Without KeyPreview the form's KeyDown would not fire while a grid or panel control has
        ' focus, so F8 would stop switching the sale mode.
        Me.KeyPreview = True
        Sis = New Sistema(Me.Ent2)
        mnuUtilidades = New Krypton.Toolkit.KryptonContextMenu
        AnmatHelper = New JaldaVan.AnmatService(Me.Ent)
    End Sub
#End Region

#Region "PROPIEDADES"
    Public ReadOnly Property PreCargado As Boolean
        Get
            'NuevoAconsulta>x => Está basado en un precargo por lo tanto usa una consulta modificada
            'si es <0 es porque estoy en modo solo lectura de un pedido ya facturado
            Return AsiConsulta <> 0
        End Get
    End Property

    Public ReadOnly Property SoloLectura As Boolean
        Get
            ' Any nonzero AsiConsulta, positive or negative, makes the form read-only unless
            ' RehacerCOM holds a value. For example, AsiConsulta = 5 with RehacerCOM empty is
            ' read-only.
            Return AsiConsulta <> 0 And RehacerCOM = ""
        End Get
    End Property

    Public ReadOnly Property EsApartirDeOtro As Boolean
        Get
            'Si precargo un pedido
            'Si rehice un espedido
            Return AsiConsulta > 0 Or RehacerCOM = "ESPEDIDO"
        End Get
    End Property

#End Region

#Region "LOAD / UNLOAD"
    ''' <summary>
    ''' F8 is caught here at form level and switches the sale mode.
    ''' </summary>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F8 Then
            CambiarModoVta()
        End If
    End Sub
#End Region

End Class
