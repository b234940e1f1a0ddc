Namespace BaseForms
Partial Public Class DataItem

    ' Keys of a column's ExtendedProperties that ImportFromColumns reads: a lookup table (a prefix of four
    ' characters followed by the table name), its field, the visible width and the format.
    Public Const kEtiquetaTabla As String = "TBL_"
    Public Const kEtiquetaCampo As String = "CAMPO"
    Public Const kEtiquetaLargoVisible As String = "LARGOVISIBLE"
    Public Const kEtiquetaFormato As String = "FORMATO"

    ''' <summary>
    ''' The field's value as callers read it by index, Item(pk): the same as Valor(pk).
    ''' </summary>
    Default Public Property Item(ByVal pk As Boolean) As Object
        Get
            Return Valor(pk)
        End Get
        Set(ByVal value As Object)
            Valor(pk) = value
        End Set
    End Property

    ''' <summary>
    ''' The field's value under the other names callers use: the same as Valor.
    ''' </summary>
    Public Property Val() As Object
        Get
            Return Valor
        End Get
        Set(ByVal value As Object)
            Valor = value
        End Set
    End Property

    Public Property Value() As Object
        Get
            Return Valor
        End Get
        Set(ByVal value As Object)
            Valor = value
        End Set
    End Property

End Class
End Namespace
