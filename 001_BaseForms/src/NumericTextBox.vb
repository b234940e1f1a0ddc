Namespace BaseForms
''' <summary>
''' Numeric entry: a text box that takes digits, the decimal separator and, with ConNegativos, a
''' minus sign. Valor reads the text as a number (0 when empty) and writes it with Decimales
''' decimals. Maximo limits the number of characters. Validar is raised when the box validates.
''' </summary>
Public Class NumericTextBox
    Inherits System.Windows.Forms.UserControl

    Public PH As Comunes.IParametrosHelper
    ''' <summary>
    ''' Lets a minus sign be typed (see Tex_KeyPress). The constructor turns it on.
    ''' </summary>
    Public ConNegativos As Boolean

    ''' <summary>
    ''' The box that holds the text, which the control only wraps. WithEvents lets Tex_KeyPress and
    ''' Tex_Validated handle its events.
    ''' </summary>
    Friend WithEvents tex As Krypton.Toolkit.KryptonTextBox

    ''' <summary>
    ''' Number of decimals written by the Valor setter. While it is 0, Tex_KeyPress refuses the
    ''' decimal separator.
    ''' </summary>
    Private Decimales_ As Integer
    Private presen_ As TiposDePresentacion

    Public Event Validar(sender As Object, e As EventArgs)

    Public Sub New()
        ' Starts as "0", so Valor reads 0 before any value is set.
        tex = New Krypton.Toolkit.KryptonTextBox With {.Dock = DockStyle.Fill, .TextAlign = HorizontalAlignment.Right, .Text = "0"}
        Me.Controls.Add(tex)
        Me.Size = New Size(120, 22)
        Decimales = 2
        ConNegativos = True
    End Sub

    Public Property Presentacion() As TiposDePresentacion
        Get
            Return presen_
        End Get
        Set(ByVal value As TiposDePresentacion)
            presen_ = value
            ' Only eBold and eResaltado change the look. Any other value is stored without undoing
            ' the look a previous value applied.
            Select Case value
                Case TiposDePresentacion.eBold
                    ' Setting the font through the Font override also passes the new font to the
                    ' inner box.
                    Me.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Bold)
                Case TiposDePresentacion.eResaltado
                    Me.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Bold)
                    tex.BackColor = Color.DarkOrange
                    tex.ForeColor = Color.White
            End Select
        End Set
    End Property

    Public Property Decimales() As Integer
        Get
            Return Decimales_
        End Get
        Set(ByVal value As Integer)
            Decimales_ = value
        End Set
    End Property

    Public Property Maximo() As Integer
        Get
            Return tex.MaxLength
        End Get
        Set(ByVal value As Integer)
            ' Zero or a negative number sets the limit to 32767 characters.
            tex.MaxLength = If(value > 0, value, 32767)
        End Set
    End Property

    Public Property SoloLectura() As Boolean
        Get
            Return tex.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            tex.ReadOnly = value
        End Set
    End Property

    Public Property Valor() As Double
        Get
            Dim d As Double
            ' NumberStyles.Number also accepts the current culture's thousands separators and a
            ' leading sign. If parsing fails, d stays 0, so empty or bad text reads as 0. With a
            ' comma as the decimal separator, "1.234,50" reads as 1234.5.
            Double.TryParse(tex.Text, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, d)
            Return d
        End Get
        Set(ByVal value As Double)
            ' The format is "N" or "F" followed by Decimales. For 1234.5 with two decimals in a
            ' culture with a comma, this gives "1.234,50" when SeparadorMiles is set and "1234,50"
            ' when it is not.
            tex.Text = value.ToString(If(SeparadorMiles, "N", "F") & Decimales.ToString, Globalization.CultureInfo.CurrentCulture)
        End Set
    End Property

    Public ReadOnly Property ValorInt16() As Int16
        Get
            Return Comunes.FuncionesComunes.NNInt16(Valor)
        End Get
    End Property

    Public ReadOnly Property ValorInt32() As Int32
        Get
            Return Comunes.FuncionesComunes.NNInt32(Valor)
        End Get
    End Property

    Public Property Color() As System.Drawing.Color
        Get
            Return tex.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            tex.BackColor = value
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            tex.Font = value
        End Set
    End Property

    ''' <summary>Shows the value with the thousands separator (1.234,00 instead of 1234,00).</summary>
    Public SeparadorMiles As Boolean

    ''' <summary>
    ''' Presents the box as the reading of a device (large bold figures on a light background) or as
    ''' an ordinary entry box again.
    ''' </summary>
    Public Sub PresentarComoLectura(lectura As Boolean)
        If lectura Then
            ' Only the inner box gets the reading font, at least 14 points, so the Else branch can
            ' restore it from the control's own Font.
            tex.Font = New Font(Font.FontFamily, Math.Max(Font.Size, 14.0F), FontStyle.Bold)
            tex.BackColor = System.Drawing.Color.Honeydew
        Else
            tex.Font = Font
            tex.BackColor = System.Drawing.SystemColors.Window
        End If
    End Sub

    Private Sub Tex_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tex.KeyPress
        ' The separator of the current culture, the same one that Valor parses and writes.
        Dim sep As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' Control keys such as Backspace, and every digit, always pass.
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub
        ' The separator passes only once, and only when decimals are allowed.
        If Decimales > 0 AndAlso e.KeyChar.ToString = sep AndAlso Not tex.Text.Contains(sep) Then Exit Sub
        ' The minus sign passes only with the caret at the start and no minus already in the text.
        If ConNegativos AndAlso e.KeyChar = "-"c AndAlso tex.SelectionStart = 0 AndAlso Not tex.Text.Contains("-") Then Exit Sub
        ' Any other key is swallowed.
        e.Handled = True
    End Sub

    Private Sub Tex_Validated(sender As Object, e As EventArgs) Handles tex.Validated
        ' Raised with this control as the sender, not the inner box.
        RaiseEvent Validar(Me, e)
    End Sub

End Class
End Namespace
