''' <summary>
''' Holds a single token string as a settable property, with no validation.
''' </summary>
Public Class LoginResponse

    Public Property token As String

End Class
