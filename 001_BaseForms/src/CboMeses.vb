' Shows month names from NombreMes for a range of month numbers. It converts the selected item to
' a number through NumeroMes, or returns it as plain text.
Imports Comunes

Namespace BaseForms
Public Class CboMeses
    Inherits System.Windows.Forms.UserControl
    Private Desde_ As Integer = 1
    Property Desde() As Integer
        Get
            Return Desde_
        End Get

        Set(ByVal Value As Integer)
            ' A bound outside 1 to 12 is ignored without error. If Desde ends up above Hasta, the
            ' loop adds nothing and the list is empty.
            If (Value > 0 And Value < 13) Then
                Desde_ = Value
                Llenar()
            End If
        End Set
    End Property
    Private Hasta_ As Integer = 12
    Property Hasta() As Integer
        Get
            Return Hasta_
        End Get

        Set(ByVal Value As Integer)
            If (Value > 0 And Value < 13) Then
                Hasta_ = Value
                Llenar()
            End If
        End Set
    End Property
    Property Valor() As Integer
        Get
            Return NumeroMes(NNString(cbo.SelectedItem))
        End Get

        Set(ByVal Value As Integer)
            ' Selects by the name NombreMes gives, so a month outside Desde to Hasta has no
            ' matching item.
            cbo.SelectedItem = NombreMes(Value)
        End Set
    End Property
    Property Texto() As String
        Get
            Return NNString(cbo.SelectedItem)
        End Get

        Set(ByVal Value As String)
            ' The text is trimmed and passed through Proper before matching, so only the result
            ' has to equal a listed name.
            cbo.SelectedItem = Proper(Value.Trim)
        End Set
    End Property
    Overrides Property Font As Font
        Set(ByVal Value As Font)

            MyBase.Font = Value
            cbo.Font = Value
            cbo.StateCommon.ComboBox.Content.Font = Value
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
        For n As Integer = Desde To Hasta
            cbo.Items.Add(NombreMes(n))
        Next
        ' Preselects the current month, which has no item when it lies outside Desde to Hasta.
        Valor = Now.Month
    End Sub
End Class
End Namespace
