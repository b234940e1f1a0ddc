Namespace BaseForms

    Partial Public Class DataItems

        ''' <summary>
        ''' An item whose value the user cannot change (lock).
        ''' </summary>
        Public Overloads Function Add(aNombre As String, aEtiqueta As String, aTipoControl As TiposDeControl, lock As Boolean) As DataItem
            Return Add(aNombre, aEtiqueta, aTipoControl, 0, True, Nothing, Nothing, Nothing, Nothing, lock)
        End Function

        ''' <summary>
        ''' An item that must hold at least the given number of characters; with zero it may stay
        ''' empty.
        ''' </summary>
        Public Overloads Function Add(aNombre As String, aEtiqueta As String, aTipoControl As TiposDeControl, caracteresLongitudMinimaRequerida As Short) As DataItem
            Return Add(aNombre, aEtiqueta, aTipoControl, 0, caracteresLongitudMinimaRequerida = 0)
        End Function

        ''' <summary>
        ''' A column of the given width holding values of the given type.
        ''' </summary>
        Public Overloads Function Add(aNombre As String, aEtiqueta As String, aAncho As Integer, tipoDeDato As System.Type) As DataItem
            Return Add(aNombre, aEtiqueta, aAncho, "", tipoDeDato)
        End Function

    End Class

End Namespace
