Namespace BaseForms
''' <summary>
''' Date entry of DataPanel and FilterPanel. With AceptaNulos it shows a check box, and a cleared box
''' reads as an empty date (Nothing); an empty or out-of-range date clears it.
''' </summary>
Public Class FastDatePicker
    Inherits Krypton.Toolkit.KryptonDateTimePicker

    Private AceptaNulos_ As Boolean

    Public Sub New()
        MyBase.New()
        Me.Format = DateTimePickerFormat.Short
    End Sub

    Public Property AceptaNulos As Boolean
        Get
            Return AceptaNulos_
        End Get
        Set(value As Boolean)
            AceptaNulos_ = value
            Me.ShowCheckBox = value
        End Set
    End Property

    Public Shadows Property Value As Date
        Get
            If AceptaNulos AndAlso Not Me.Checked Then Return Nothing
            Return MyBase.Value
        End Get
        Set(value As Date)
            If value < Me.MinDate OrElse value > Me.MaxDate Then
                If AceptaNulos Then Me.Checked = False
            Else
                MyBase.Value = value
                If AceptaNulos Then Me.Checked = True
            End If
        End Set
    End Property

End Class
End Namespace
