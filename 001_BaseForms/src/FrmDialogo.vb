' Hosts a general dialog with a Grilla, a DataPanel and a FilterPanel, and buttons in BTOpciones.
' Each button click is passed to the owner through Bt_ClickEvent, and "Cancelar" or "No" then
' close the form. On Shown, DP's default values are applied first, unless DPNOTomarValPorDefecto
' is set. The entries in DPParams then override them by item key, and focus is placed last.
' ProcessCmdKey maps Enter and Escape to the Aceptar and Cancelar/No buttons when AceptarOnEnter
' or CancelarOnEscape is set.
Imports System.Data
Imports System.Windows.Forms

Namespace BaseForms
Public Class FrmDialogo

    Public DG As Grilla
    Public DP As DataPanel
    Public FP As FilterPanel
    Public Tex As Krypton.Toolkit.KryptonTextBox
    Public ItemFocus As String
    ''' <summary>
    ''' Both are off by default, so Enter and Escape reach ProcessCmdKey's base handling unless a
    ''' caller opts in.
    ''' </summary>
    Public AceptarOnEnter As Boolean = False, CancelarOnEscape As Boolean = False

    Public Event Bt_ClickEvent(d As DataItem)

    ''' <summary>
    ''' Tex is created up front so the Shown handler has a text box to place the caret in even when
    ''' no ItemFocus is given. DG, DP and FP are created only if InitializeComponent left them
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

        Me.Tex = New Krypton.Toolkit.KryptonTextBox()
        If DG Is Nothing Then DG = New Grilla
        If DP Is Nothing Then DP = New DataPanel
        If FP Is Nothing Then FP = New FilterPanel
        St1.Visible = False
    End Sub

    Public Sub Mostrar(Modo As ModoDialog)
        Me.SinBotonEmpresa = True
        ' ShowDialog blocks until the form closes, while Show returns at once.
        If Modo = ModoDialog.Dialogo Then
            Me.ShowDialog()
        Else
            Me.Show()
        End If
    End Sub

    Public Sub Cerrar()
        Me.Close()
        Me.Hide()
    End Sub

    Private DPParams_ As Dictionary(Of String, Object)
    ''' <summary>
    ''' The getter creates the dictionary on first read, so callers can add to DPParams directly.
    ''' Shown reads the backing field instead, so it never creates an empty one.
    ''' </summary>
    Public Property DPParams() As Dictionary(Of String, Object)
        Get
            If DPParams_ Is Nothing Then
                DPParams_ = New Dictionary(Of String, Object)
            End If
            Return DPParams_
        End Get
        Set(ByVal value As Dictionary(Of String, Object))
            DPParams_ = value
        End Set
    End Property

    Private NOtomarValPorDefecto_ As Boolean = False
    Public Property DPNOTomarValPorDefecto() As Boolean
        Get
            Return NOtomarValPorDefecto_
        End Get
        Set(ByVal value As Boolean)
            NOtomarValPorDefecto_ = value
        End Set
    End Property

    Private Sub Bt_HizoClick(ByVal d As DataItem) Handles BTOpciones.HizoClick

        ' Handlers run before the close below, while the form and its values are still available.
        ' Buttons other than "Cancelar" and "No" leave closing to those handlers.
        RaiseEvent Bt_ClickEvent(d)

        Select Case d.Nombre
            Case "Cancelar", "No"
                Me.Close()
        End Select
    End Sub

    Private Sub FrmDialogo_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Defaults are applied before DPParams, so a value passed in DPParams wins over the item's
        ' default.
        If Me.DP IsNot Nothing AndAlso Me.DP.items IsNot Nothing AndAlso Not Me.DPNOTomarValPorDefecto Then
            Me.DP.SetearValoresPorDefecto()
        End If

        If DPParams_ IsNot Nothing AndAlso DPParams_.Keys.Count > 0 Then
            For Each cl In DPParams_.Keys
                ' Keys with no matching item in DP.items are skipped.
                If Me.DP IsNot Nothing AndAlso Me.DP.items IsNot Nothing AndAlso Me.DP.items(cl) IsNot Nothing Then
                    Me.DP.items(cl).Valor(True) = DPParams_(cl)
                End If
            Next
        End If

        ' A text item gets all its text selected and becomes the new Tex. A numeric item selects
        ' the text of its inner tex and takes focus. Any other control is simply selected.
        If Not String.IsNullOrEmpty(ItemFocus) AndAlso Me.DP.items(ItemFocus) IsNot Nothing AndAlso Me.DP.items(ItemFocus).Control IsNot Nothing Then
            If Me.DP.items(ItemFocus).TipoControl = TiposDeControl.eTextBox Then
                Tex = CType(Me.DP.items(ItemFocus).Control, Krypton.Toolkit.KryptonTextBox)
                Tex.Select(0, Tex.Text.Length)
            ElseIf Me.DP.items(ItemFocus).TipoControl = TiposDeControl.eNumerico Then
                Dim num As NumericTextBox = CType(Me.DP.items(ItemFocus).Control, NumericTextBox)
                num.tex.Select(0, num.tex.Text.Length)
                If Not num.Focused Then num.Focus()
            Else
                Me.DP.items(ItemFocus).Control.Select()
            End If
        Else
            ' With no usable ItemFocus, the caret goes to the end of Tex's text and no text is
            ' selected.
            Tex.Select(Tex.Text.Length, 0)
        End If

    End Sub

    Private Sub Dialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' This closes directly, without raising Bt_ClickEvent.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                ' The Aceptar button is skipped when it is already the active control, so Enter
                ' there is left to the button's own handling. Return True marks the key as
                ' handled.
                If Me.AceptarOnEnter _
                AndAlso Me.BTOpciones.Items("Aceptar") IsNot Nothing _
                AndAlso Not Me.BTOpciones.Items("Aceptar").Control.Equals(Me.ActiveControl) Then
                    Me.Bt_HizoClick(Me.BTOpciones.Items("Aceptar"))
                    Return True
                Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
                End If

            ' Cancelar is preferred over No. There is no Return in this case, so after the click
            ' Escape still passes to the base processing below.
            Case Keys.Escape
                If Me.CancelarOnEscape Then
                    If Me.BTOpciones.Items("Cancelar") IsNot Nothing Then
                        Me.Bt_HizoClick(Me.BTOpciones.Items("Cancelar"))
                    ElseIf Me.BTOpciones.Items("No") IsNot Nothing Then
                        Me.Bt_HizoClick(Me.BTOpciones.Items("No"))
                    End If
                End If

        End Select

        ' Any other key goes to the base command key processing, so normal key processing
        ' continues.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
End Namespace
