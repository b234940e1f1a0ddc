' Lists a window of years around the current year and exposes the selected one as an Integer.
Imports Comunes

Namespace BaseForms
Public Class CboAno
    Inherits System.Windows.Forms.UserControl
    Event PresionoEnter(ByVal sender As Object, ByVal e As System.EventArgs)
    Property Desde() As Integer
        Get
            Return Desde_
        End Get

        Set(ByVal Value As Integer)
            Desde_ = Value
            ' Changing either bound refills the list and reselects the current year, which
            ' discards any earlier choice.
            Llenar()
        End Set
    End Property
    Private Desde_ As Integer = 20

    Property Hasta() As Integer
        Get
            Return Hasta_
        End Get

        Set(ByVal Value As Integer)
            Hasta_ = Value
            Llenar()
        End Set
    End Property
    Private Hasta_ As Integer = 20
    Property Valor() As Integer
        Get
            Return NNInt32(cbo.SelectedItem)
        End Get

        Set(ByVal Value As Integer)
            cbo.SelectedItem = Value
        End Set
    End Property
    Overrides Property Font As Font
        Set(ByVal Value As Font)
            MyBase.Font = Value
            cbo.Font = Font
            cbo.StateCommon.ComboBox.Content.Font = Font
        End Set
        Get
            Return MyBase.Font
        End Get
    End Property
    Public Sub New()
        InitializeComponent()

        Llenar()

    End Sub
    Private Sub Llenar()
        cbo.Items.Clear()
        ' With the default Desde and Hasta of 20, the list holds 41 years: twenty before the
        ' current year, the current year, and twenty after it.
        For n As Integer = Now.Year - Desde To Now.Year + Hasta
            cbo.Items.Add(n)
        Next
        Valor = Now.Year
    End Sub
End Class
End Namespace
