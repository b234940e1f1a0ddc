' Stand-in for the entries of the program's resource file that the stock and logistics forms read: texts whose
' name spells them (a name that does not tell its text holds String.Empty) and one drawn picture.
Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property ACTUALIZAR_PRECIOS() As String
            Get
                Return "Actualizar precios"
            End Get
        End Property

        Friend ReadOnly Property EDITAR() As String
            Get
                Return "Editar"
            End Get
        End Property

        ''' <summary>
        ''' ESTADO_EDICION and ESTADO_EDICION_COMPLETA are upper-case state codes, not captions.
        ''' "EDICION_COMPLETA" begins with "EDICION", so a StartsWith or Contains test against
        ''' ESTADO_EDICION matches both; compare the whole string to tell them apart.
        ''' </summary>
        Friend ReadOnly Property ESTADO_EDICION() As String
            Get
                Return "EDICION"
            End Get
        End Property

        Friend ReadOnly Property ESTADO_EDICION_COMPLETA() As String
            Get
                Return "EDICION_COMPLETA"
            End Get
        End Property

        ''' <summary>
        ''' These texts return String.Empty rather than Nothing, so concatenating them, reading
        ''' Length or passing them to a message box works without a null check and shows nothing.
        ''' </summary>
        Friend ReadOnly Property Mensaje3600() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property MsgConsultandoDatos() As String
            Get
                Return "Consultando datos..."
            End Get
        End Property

        Friend ReadOnly Property MsgNoHayArticulos() As String
            Get
                Return "No hay artículos."
            End Get
        End Property

        Friend ReadOnly Property MsgS59() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property MsgS60() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property MsgS62() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property MsgS63() As String
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' This label ends with a colon and a space, ready for a count: R_CANTARTICULOS &amp; 25
        ''' gives "Cantidad de artículos: 25".
        ''' </summary>
        Friend ReadOnly Property R_CANTARTICULOS() As String
            Get
                Return "Cantidad de artículos: "
            End Get
        End Property

        Friend ReadOnly Property R_FECHA() As String
            Get
                Return "Fecha: "
            End Get
        End Property

        ''' <summary>
        ''' This is a bare separator with spaces on both sides. Joining two numbers with it, 2 &amp;
        ''' R_PAGINADE &amp; 5, gives "2 - 5".
        ''' </summary>
        Friend ReadOnly Property R_PAGINADE() As String
            Get
                Return " - "
            End Get
        End Property

        ''' <summary>
        ''' The percent sign leads this text, while STRACTPOR puts it last ("Actualizar %"), so the
        ''' two are not interchangeable.
        ''' </summary>
        Friend ReadOnly Property R_PORUTI() As String
            Get
                Return "% Utilidad"
            End Get
        End Property

        ''' <summary>
        ''' R_PRECIOFINAL reads "Precio final", but R_PREFINAL reads "Precio de lista". The names
        ''' look alike but the texts differ, so swapping them changes what the report shows.
        ''' </summary>
        Friend ReadOnly Property R_PRECIOFINAL() As String
            Get
                Return "Precio final"
            End Get
        End Property

        Friend ReadOnly Property R_PRECIOS() As String
            Get
                Return "Precios"
            End Get
        End Property

        Friend ReadOnly Property R_PREFINAL() As String
            Get
                Return "Precio de lista"
            End Get
        End Property

        ''' <summary>
        ''' S1961 and S3098 through S3103 all return String.Empty, so any caption or message built
        ''' from them shows nothing.
        ''' </summary>
        Friend ReadOnly Property S1961() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property S3098() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property S3099() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property S3100() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property S3101() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property S3102() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property S3103() As String
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' The trailing space lets a destination follow directly: STR74ENVIAR &amp; "Excel" reads
        ''' "Enviar a Excel".
        ''' </summary>
        Friend ReadOnly Property STR74ENVIAR() As String
            Get
                Return "Enviar a "
            End Get
        End Property

        Friend ReadOnly Property STR75ACTUALIZAR() As String
            Get
                Return "Actualizar"
            End Get
        End Property

        Friend ReadOnly Property STR76ACTUALIZARPORUTI() As String
            Get
                Return "Actualizar por utilidad"
            End Get
        End Property

        Friend ReadOnly Property STR82PROCESAR() As String
            Get
                Return "Procesar"
            End Get
        End Property

        Friend ReadOnly Property STR89VOLVER() As String
            Get
                Return "Volver"
            End Get
        End Property

        Friend ReadOnly Property STRACTPOR() As String
            Get
                Return "Actualizar %"
            End Get
        End Property

        Friend ReadOnly Property STRACTUALIZARCOSTO() As String
            Get
                Return "Actualizar costo"
            End Get
        End Property

        ''' <summary>
        ''' STRACTUTI ("Actualizar % utilidad") and STR76ACTUALIZARPORUTI ("Actualizar por
        ''' utilidad") are separate texts, and a change to one leaves the other as it is.
        ''' </summary>
        Friend ReadOnly Property STRACTUTI() As String
            Get
                Return "Actualizar % utilidad"
            End Get
        End Property

        Friend ReadOnly Property STRCANTMUEST() As String
            Get
                Return "Cantidad mostrada"
            End Get
        End Property

        Friend ReadOnly Property STRCODIGO() As String
            Get
                Return "Código"
            End Get
        End Property

        Friend ReadOnly Property STRCODIGOLINEA() As String
            Get
                Return "Código de línea"
            End Get
        End Property

        Friend ReadOnly Property STRDETALLE() As String
            Get
                Return "Detalle"
            End Get
        End Property

        Friend ReadOnly Property STRDIFERENCIAL() As String
            Get
                Return "Diferencial"
            End Get
        End Property

        Friend ReadOnly Property STRFABRICANTE() As String
            Get
                Return "Fabricante"
            End Get
        End Property

        Friend ReadOnly Property STRIMPRIMIR() As String
            Get
                Return "Imprimir"
            End Get
        End Property

        Friend ReadOnly Property STRMONEDA() As String
            Get
                Return "Moneda"
            End Get
        End Property

        Friend ReadOnly Property STRPROVEEDOR() As String
            Get
                Return "Proveedor"
            End Get
        End Property

        Friend ReadOnly Property STRRUBRO() As String
            Get
                Return "Rubro"
            End Get
        End Property

        Friend ReadOnly Property STRSELECCIONAR() As String
            Get
                Return "Seleccionar"
            End Get
        End Property

        Friend ReadOnly Property STRSUBRUBRO() As String
            Get
                Return "Subrubro"
            End Get
        End Property

        Friend ReadOnly Property STRVALACTUAL() As String
            Get
                Return "Valor actual"
            End Get
        End Property

        Friend ReadOnly Property STRVALRESULT() As String
            Get
                Return "Valor resultante"
            End Get
        End Property

        Friend ReadOnly Property STRVIGENCIA() As String
            Get
                Return "Vigencia"
            End Get
        End Property

        ''' <summary>
        ''' Titulo3467 is empty, so a message box titled with it shows a blank caption bar.
        ''' </summary>
        Friend ReadOnly Property Titulo3467() As String
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' These two captions carry no trailing punctuation, so they can be used as message box
        ''' titles exactly as returned.
        ''' </summary>
        Friend ReadOnly Property TituloAdvertencia() As String
            Get
                Return "Advertencia"
            End Get
        End Property

        Friend ReadOnly Property TituloInformacion() As String
            Get
                Return "Información"
            End Get
        End Property

        ''' <summary>A 16 pixel picture of a green sheet with an X, for the Excel import button.</summary>
        Friend ReadOnly Property excel16() As Bitmap
            Get
                ' A new 16×16 bitmap is drawn on every read, starting fully transparent. The
                ' 14-pixel square leaves a one-pixel transparent border, and the caller owns and
                ' disposes each bitmap.
                Dim bmp As New Bitmap(16, 16)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.FillRectangle(Brushes.SeaGreen, 1, 1, 14, 14)
                    ' The two diagonals run from (4,4) to (11,11) and from (11,4) to (4,11),
                    ' crossing at the centre. No antialiasing is set, so the lines stay
                    ' pixel-exact.
                    g.DrawLine(Pens.White, 4, 4, 11, 11)
                    g.DrawLine(Pens.White, 11, 4, 4, 11)
                End Using
                Return bmp
            End Get
        End Property

    End Module

End Namespace
