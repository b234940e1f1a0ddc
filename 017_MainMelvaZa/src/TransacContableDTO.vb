''' <summary>
''' Carries a dataset string and a Short tipoctadestino, with no behavior of its own.
''' </summary>
Public Class TransacContableDTO
    Public Property dataset As String
    Public Property tipoctadestino As Short
End Class
