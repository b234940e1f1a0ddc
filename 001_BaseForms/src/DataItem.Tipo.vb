Namespace BaseForms
Partial Public Class DataItem

    ''' <summary>
    ''' The kind of data the field holds, as forms tag it (a search helper's columns carry it in their
    ''' ExtendedProperties under this property's name).
    ''' </summary>
    Public Property Tipo As Object

End Class
End Namespace
