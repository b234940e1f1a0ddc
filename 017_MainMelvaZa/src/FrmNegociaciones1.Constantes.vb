Partial Public Class FrmNegociaciones1

    ''' <summary>Names of the filters, grid columns, buttons and permissions.</summary>
    Private NotInheritable Class Enumerados
        ''' <summary>
        ''' Each value spells its member name exactly.
        ''' </summary>
        Public NotInheritable Class FilterPanels
            Public Const Negociaciones_Articulos As String = "Negociaciones_Articulos"
            Public Const Negociaciones_Vendedores As String = "Negociaciones_Vendedores"
            Public Const Negociaciones_General As String = "Negociaciones_General"
            Public Const Negociaciones_Todas As String = "Negociaciones_Todas"
            Public Const Clientes_Numero_de_Negociacion_Desde As String = "Clientes_Numero_de_Negociacion_Desde"
            Public Const Articulos_Sin_Negociacion As String = "Articulos_Sin_Negociacion"
            Public Const Clientes_No_Negociados As String = "Clientes_No_Negociados"
        End Class
        ''' <summary>
        ''' grd and KUC_FR_Items name the same ten columns, in a different order. A column renamed
        ''' in one must be renamed in the other, or the grid and the report stop naming the same
        ''' field.
        ''' </summary>
        Public NotInheritable Class grd
            Public Const Numero As String = "NUMERO_"
            Public Const CodigoArticulo As String = "CODART_"
            Public Const NombreArticulo As String = "NOMART_"
            Public Const CantidadEntrada As String = "CANENT_"
            Public Const FechaEntrada As String = "FECENT_"
            Public Const FechaInicio As String = "FECINI_"
            Public Const FechaVencimiento As String = "FECVEN_"
            Public Const NombreVendedor As String = "NOMVEN_"
            Public Const CantidadRestante As String = "CANRES_"
            Public Const NroLoteImportacion As String = "NROLOT_"
        End Class
        ''' <summary>
        ''' Each value equals its member name. All three share the Negoc_ prefix.
        ''' </summary>
        Public NotInheritable Class botopc
            Public Const Negoc_Nuevo As String = "Negoc_Nuevo"
            Public Const Negoc_Eliminar As String = "Negoc_Eliminar"
            Public Const Negoc_Exportar As String = "Negoc_Exportar"
        End Class
        Public NotInheritable Class botgen
            Public Const Salir As String = "Salir"
        End Class
        Public NotInheritable Class CasosUsos
            Public Const NegociacionBorrar As String = "NegociacionBorrar"
        End Class
    End Class

    ''' <summary>Columns of the negotiations' detail report.</summary>
    Private NotInheritable Class KUC_FR_Items
        ''' <summary>
        ''' This order runs from number and seller to dates, article, entry, quantities and lot. grd
        ''' instead starts with the article.
        ''' </summary>
        Public Const Numero As String = "NUMERO_"
        Public Const Nombre_Vendedor As String = "NOMVEN_"
        Public Const Fecha_Inicio As String = "FECINI_"
        Public Const Fecha_Vencimiento As String = "FECVEN_"
        Public Const Codigo_Articulo As String = "CODART_"
        Public Const Nombre_Articulo As String = "NOMART_"
        Public Const Fecha_Entrada As String = "FECENT_"
        Public Const Cantidad_de_Entrada As String = "CANENT_"
        Public Const Cantidad_Restante As String = "CANRES_"
        Public Const Nro_Lote_Importacion As String = "NROLOT_"
    End Class

    Private NotInheritable Class GFriendlyName
        ''' <summary>
        ''' FechaEntrada and FechaDeEntrada are a short and a long label for the same date.
        ''' NombreVendedor and Vendedor both read "Vendedor".
        ''' </summary>
        Public Const Numero As String = "Número"
        Public Const NombreVendedor As String = "Vendedor"
        Public Const FechaInicio As String = "Inicio"
        Public Const FechaVencimiento As String = "Vencimiento"
        Public Const CodigoArticulo As String = "Artículo"
        Public Const NombreArticulo As String = "Descripción"
        Public Const FechaEntrada As String = "Entrada"
        Public Const FechaDeEntrada As String = "Fecha de entrada"
        Public Const CantidadEntrada As String = "Cant. entrada"
        Public Const CantidadRestante As String = "Cant. restante"
        Public Const NroLoteImportacion As String = "Lote de importación"
        Public Const Negociaciones As String = "Negociaciones"
        Public Const NegSinNumNegPorVen As String = "Negociaciones generales"
        Public Const ArticulosSinNegociacion2 As String = "Artículos sin negociación desde"
        Public Const ClientesSinNegociacion As String = "Clientes sin negociación"
        Public Const Vendedor As String = "Vendedor"
        Public Const Nuevo As String = "Nuevo"
    End Class

    Private NotInheritable Class GNames_
        Public Const nd As String = ""
        ''' <summary>
        ''' A separator with a space on each side, for joining two texts.
        ''' </summary>
        Public Const sep As String = " - "
    End Class

    ''' <summary>Formats of the date and quantity columns.</summary>
    Private NotInheritable Class GNames_pr
        ''' <summary>
        ''' fdtm is a .NET custom date format: two-digit day, two-digit month and four-digit year.
        ''' Each slash is replaced by the current culture's date separator.
        ''' </summary>
        Public Const fdtm As String = "dd/MM/yyyy"
        ''' <summary>
        ''' f4 always shows four decimals, at least one integer digit and group separators. Under an
        ''' invariant culture, 1234.5 formats as 1,234.5000 and 0.25 as 0.2500.
        ''' </summary>
        Public Const f4 As String = "###,##0.0000"
    End Class

    Private NotInheritable Class GProcess_
        Public Const ExportToexcel As String = "Exportar"
        Public Const QueryWithParams As String = "Consultar"
    End Class

    Private NotInheritable Class Mensajes
        ''' <summary>
        ''' These pieces carry their own leading and trailing spaces so values can be concatenated
        ''' between them: Tabla, then a name, then conNumeroEs, then a number. FechaDeConsulta and
        ''' CantidadDeRegistros end in ": " for the value that follows.
        ''' </summary>
        Public Const Tabla As String = "Tabla "
        Public Const conNumeroEs As String = " con número "
        Public Const confDeAut As String = " fecha de autorización "
        Public Const yconPrEs As String = " y precio "
        Public Const FechaDeConsulta As String = "Fecha de consulta: "
        Public Const CantidadDeRegistros As String = "Cantidad de registros: "
        Public Const FP_NDN_DS As String = "Negociación desde"
    End Class

End Class
