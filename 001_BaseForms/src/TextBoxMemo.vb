' A composite input control that pairs an inner text box (txt) with a button (btn) and forwards
' most of its properties straight to the text box. Clicking the button raises PresionoBoton and,
' unless EsPath is set, opens a FrmMemo dialog seeded with the current text, copying the edited
' text back only on OK. Enter and validation inside the box are re-raised as PresionoEnter and
' Validar. MultiLine reshapes the layout of both inner controls, and Scrolleable only adds
' vertical scrollbars.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Namespace BaseForms
Public Class TextBoxMemo
    Public PH As Comunes.IParametrosHelper
    Public BH As Comunes.IBuscadorHelper

    Public Event PresionoBoton(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event PresionoEnter(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised from two places: when the inner box validates, and after the memo dialog is accepted.
    ''' </summary>
    Public Event Validar(ByVal sender As Object, ByVal e As System.EventArgs)

    Private esPath_ As Boolean
    Private multiLine_ As Boolean
    Private scrolleable_ As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Valor a setear/obtener
    ''' </summary>
    Public Property Texto() As String
        Get
            Return Me.txt.Text
        End Get
        Set(ByVal value As String)
            Me.txt.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Color de fondo del textbox
    ''' </summary>
    Public Shadows Property ColorFondo() As Color
        Get
            Return txt.BackColor
        End Get
        Set(ByVal value As Color)
            txt.BackColor = value
        End Set
    End Property

    Public Property SoloLectura() As Boolean
        Get
            Return Me.txt.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me.txt.ReadOnly = value
        End Set
    End Property

    Public Property LargoMaximo() As Integer
        Get
            Return Me.txt.MaxLength
        End Get
        Set(ByVal value As Integer)
            Me.txt.MaxLength = value
        End Set
    End Property

    Public Property MuestraBoton() As Boolean
        Get
            Return Me.btn.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.btn.Visible = value
        End Set
    End Property

    Public Property EsPath() As Boolean
        Get
            Return esPath_
        End Get
        Set(ByVal value As Boolean)
            esPath_ = value
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            ' The font is also copied into the inner box's content style so the typed text uses
            ' it, not only the control itself.
            Me.txt.StateCommon.Content.Font = value
        End Set
    End Property

    Public Property MultiLine As Boolean
        Get
            Return multiLine_
        End Get
        Set(value As Boolean)
            multiLine_ = value
            txt.Multiline = multiLine_
            btn.Dock = DockStyle.Fill
            ' A MaximumSize of 0,0 means no limit, so in multi-line mode both controls can grow to
            ' fill the control.
            If multiLine_ Then
                txt.Dock = DockStyle.Fill
                txt.MaximumSize = New Size(0, 0)
                btn.MaximumSize = New Size(0, 0)
            Else
                ' In single-line mode both controls are capped at 24 pixels high, and the button
                ' keeps at least 32 by 24.
                txt.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                txt.MaximumSize = New Size(1500, 24)
                btn.MaximumSize = New Size(1500, 24)
                btn.MinimumSize = New Size(32, 24)
            End If
        End Set
    End Property

    Public Property Scrolleable As Boolean
        Get
            Return scrolleable_
        End Get
        Set(value As Boolean)
            scrolleable_ = value
            If scrolleable_ Then
                txt.ScrollBars = ScrollBars.Vertical
            End If
        End Set
    End Property

    Private Sub Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn.Click
        ' Raised on every click, before the EsPath check, so hosts are notified even when no
        ' dialog is shown.
        RaiseEvent PresionoBoton(Me, e)

        'Si es un archivo, no tiene sentido mostrar el formulario memo
        If Not Me.EsPath Then
            With New FrmMemo
                .Font = Font
                .SoloLectura = Me.SoloLectura
                .LargoMaximo = Me.LargoMaximo
                .Mostrar(txt.Text)
                ' Only an OK result writes the edited text back and raises Validar; any other
                ' result leaves the text unchanged.
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    txt.Text = .Texto
                    RaiseEvent Validar(Me, e)
                End If
                .Dispose()
            End With
        End If
    End Sub

    Private Sub Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt.KeyPress
        ' Enter is only intercepted when the box is editable; marking it handled stops the key
        ' reaching the text box.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) And Not Me.txt.ReadOnly Then
            RaiseEvent PresionoEnter(Me, New EventArgs)
            e.Handled = True
        End If
    End Sub

    Private Sub Txt_Validated(sender As Object, e As EventArgs) Handles txt.Validated
        RaiseEvent Validar(Me, e)
    End Sub

    Private Sub Txt_SizeChanged(sender As Object, e As EventArgs) Handles txt.SizeChanged
        ' Keeps the button the same height as the text box whenever the box resizes.
        btn.Height = txt.Height
    End Sub
End Class
End Namespace
