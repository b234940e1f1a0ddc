' Wraps a text control that holds a number, and reads it back as a Double by normalising the
' current culture's separators and negative sign before parsing. The culture's decimal separator
' and negative sign are captured once in the constructor, while the group separator is read on
' each get. Presentacion applies bold or highlighted styling, and the integer properties derive
' from Valor.
Namespace BaseForms
Public Class NumericTextBox2

    Public PH As Comunes.IParametrosHelper
    Public ConNegativos As Boolean

    Private ReadOnly Sep As String
    Private ReadOnly Neg As String
    Private Decimales_ As Integer
    Private presen_ As TiposDePresentacion

    Public Event Validar(sender As Object, e As EventArgs)

    Public Property Presentacion() As TiposDePresentacion
        Get
            Return presen_
        End Get
        Set(ByVal value As TiposDePresentacion)
            presen_ = value
            ' eNormal and unlisted values change nothing, so they do not undo styling applied by
            ' an earlier value.
            Select Case Presentacion
                Case TiposDePresentacion.eNormal
                Case TiposDePresentacion.eBold
                    ' Assigning Me.Font also pushes the new font to the inner text control through
                    ' the Font override.
                    Me.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Bold)
                    tex.Font = Font
                Case TiposDePresentacion.eResaltado
                    Me.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Bold)
                    tex.Font = New System.Drawing.Font(tex.Font.Name, tex.Font.Size, FontStyle.Bold)
                    tex.BackColor = Color.DarkOrange
                    tex.ElementTree.Control.ForeColor = Color.White
                    tex.ElementTree.Control.BackColor = Color.DarkOrange
                Case Else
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
            Dim nf = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
            ' Group separators are removed first so they cannot swallow a decimal point: with "."
            ' grouping and "," decimals, "1.234,56" becomes "1234,56" and then "1234.56".
            Dim d = tex.Text.Replace(nf.NumberGroupSeparator, "").Replace(Neg, "-").Replace(Sep, ".")
            Return Comunes.FuncionesComunes.Val(d)
        End Get
        Set(ByVal value As Double)
            ' The value is written with the current culture's formatting, which the getter's
            ' replacements undo.
            tex.Text = value.ToString
        End Set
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

    Public Sub New()
        InitializeComponent()
        ' Sep and Neg are ReadOnly, so the constructor is the only place they can be set.
        Sep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Neg = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NegativeSign
        Decimales = 2
        ConNegativos = True
    End Sub

End Class
End Namespace
