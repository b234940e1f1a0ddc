''' <summary>
''' Carries NOMBRE, CLAVE, [ALIAS] and TIPOUSUARIO as plain properties; ALIAS is bracketed because
''' Alias is a reserved word in VB.
''' </summary>
Public Class LoginDTO

    Public Property NOMBRE As String
    Public Property CLAVE As String
    Public Property [ALIAS] As String
    Public Property TIPOUSUARIO As Integer

End Class
