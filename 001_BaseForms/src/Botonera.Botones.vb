Namespace BaseForms
' The buttons that forms name through the bar itself (NameOf(bar.Editar) is the button's key):
' each one is the item of that name, Nothing while the bar does not hold it.
Partial Class Botonera

    Public ReadOnly Property Aceptar As DataItem
        Get
            Return Items("Aceptar")
        End Get
    End Property

    Public ReadOnly Property Cancelar As DataItem
        Get
            Return Items("Cancelar")
        End Get
    End Property

    Public ReadOnly Property Cambiar As DataItem
        Get
            Return Items("Cambiar")
        End Get
    End Property

    Public ReadOnly Property Editar As DataItem
        Get
            Return Items("Editar")
        End Get
    End Property

    Public ReadOnly Property Borrar As DataItem
        Get
            Return Items("Borrar")
        End Get
    End Property

    Public ReadOnly Property Eliminar As DataItem
        Get
            Return Items("Eliminar")
        End Get
    End Property

    Public ReadOnly Property Preview As DataItem
        Get
            Return Items("Preview")
        End Get
    End Property

End Class
End Namespace
