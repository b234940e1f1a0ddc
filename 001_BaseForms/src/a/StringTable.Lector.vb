Namespace a
    Partial Friend Class StringTable

        ' The hidden-string table's reader that the part does not hold. It returns String.Empty: no text takes the place of the hidden one.
        Private Shared Function ev(ByVal n As Integer, ByVal inicio As Integer, ByVal largo As Integer) As String
            Return String.Empty
        End Function

    End Class
End Namespace
