Namespace BaseForms

    Partial Public Class DataItems

        ''' <summary>
        ''' The item that keeps, as they were written, the behaviours of a voucher type that no
        ''' option of Comportamientos names.
        ''' </summary>
        Public Const COMPOR_ As String = "COMPOR_"

    End Class

End Namespace
