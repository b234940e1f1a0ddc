Namespace Global.Comunes

    ''' <summary>The shared definitions that forms name through Comunes.Publicos.</summary>
    Public NotInheritable Class Publicos

        ''' <summary>The kinds of control of the panels and grids, as BaseForms numbers them.</summary>
        Public Enum TiposDeControl
            Texto = BaseForms.TiposDeControl.eTextBox
            Numerico = BaseForms.TiposDeControl.eNumerico
            Boton = BaseForms.TiposDeControl.eBoton
        End Enum

    End Class

End Namespace
