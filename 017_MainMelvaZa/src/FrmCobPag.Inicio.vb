' Handles the form's startup and keyboard behaviour. On load it configures controls or disables
' the toolbar when the subscription check fails. When shown it hides the detail grid for records
' without detail. Key handling maps a configured hotkey to a toolbar button and Escape to closing.
' Query mode, a nonzero AsiConsulta, skips configuration, the hotkey and the exit confirmation.
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Tesoreria
Imports Serilog
Imports System.ComponentModel
Imports System.Data.Entity

Partial Public Class FrmCobPag : Inherits BaseForms.FrmBase

    Private AsiConsulta As Integer = 0
    Private AsiGrabacion As Integer = 0
    ''' <summary>
    ''' ModoConsulta and SoloLectura both read AsiConsulta, so any nonzero value turns both on.
    ''' </summary>
    Public ReadOnly Property ModoConsulta As Boolean
        Get
            Return AsiConsulta <> 0
        End Get
    End Property
    Public ReadOnly Property SoloLectura As Boolean
        Get
            Return AsiConsulta <> 0
        End Get
    End Property

    Private strErr As String = eo.TextoBase
    Private c As Integer = 1

    Private TarjetaPosnetPorDefecto As String = eo.TarjetaPosnetDefecto

    Private IDTarjetaPosnetPorDefecto As Int16 = 0

    Private WithEvents Dialog As BaseForms.Dialogos

    Private WithEvents PosNetHelper As BaseForms.BEPosNet

    Private ReadOnly Property ConPosNet As Boolean
        Get
            ' True only when the PH lookup, keyed by SinPosNet plus the formatted point of sale,
            ' succeeds and BOOLE1_ is set; AndAlso skips the flag when the lookup fails.
            Return Ent.PH.Setear(eo.SinPosNet & ComproConHelper.PtoVta.ToString(eo.FormatoNumeros)) AndAlso Ent.PH.BOOLE1_
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        plog = New Dictionary(Of String, String)
    End Sub

    Private Sub FrmCobPag_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Controls are configured only when editing and no Cuenta is already assigned.
        If Not ModoConsulta AndAlso Cuenta Is Nothing Then
            ConfigurarControles()
        End If
        If Not ModoConsulta AndAlso Not Ent.Suscri.EstaOK Then
            bt.Enabled = False
            MsgBox(Ent.Suscri.InformeSuscripcionNoValida(), MsgBoxStyle.Exclamation, eo.TituloSuscripcion, eo.TextoBoton, eo.TextoBase, 0, False)
        End If
    End Sub

    Private Sub FrmCobPag_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TomarFoco()
        If ComproConHelper.EsSinDetalle Then
            DGApli.Visible = False
            ' MinimumSize is lowered before Height so the shrink is not clamped; a 700-pixel form
            ' with a 300-pixel grid becomes 400.
            Me.MinimumSize = New Size(1024, Height - DGApli.Height)
            Height = Height - DGApli.Height
        End If
    End Sub

    Private Sub FrmCobPag_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If ComproConHelper.HotKey <> 0 AndAlso Not ModoConsulta Then
            ' An enum's hash is its integer value, so this compares the key code with HotKey.
            If e.KeyCode.GetHashCode() = ComproConHelper.HotKey Then
                e.SuppressKeyPress = True
                Bt_HizoClick(bt.Items(eo.BotonHotKey))
            End If
        End If
        If e.KeyCode = Keys.Escape Then
            Dim f As MsgBoxResult = MsgBoxResult.Yes
            ' Confirmation is asked only when editing with a nonzero total; otherwise f stays Yes
            ' and the form closes.
            If Not ModoConsulta And ComproConHelper.Cab.TOTAL_ <> 0D Then
                f = MsgBox(eo.PreguntaSalir, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, eo.TituloSalir, eo.TextoBoton, eo.TextoBase, 0, False)
            End If
            If f = MsgBoxResult.Yes Then
                Close()
            End If
        End If
    End Sub

End Class
