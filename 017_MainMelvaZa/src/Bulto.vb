''' <summary>
''' Plain data holder for a numbered, named item and its decimal weight.
''' </summary>
Class Bulto
    Public Property NUMERO As Integer
    Public Property NOMBRE As String
    Public Property PESO As Decimal
End Class
