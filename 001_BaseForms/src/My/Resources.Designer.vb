Namespace My.Resources

    ''' <summary>
    ''' Strings and images of this project (My\Resources.resx), read through its resource manager. The images are blank placeholders.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Aceptar() As String
            Get
                Return ResourceManager.GetString("Aceptar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cancelar() As String
            Get
                Return ResourceManager.GetString("Cancelar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Salir() As String
            Get
                Return ResourceManager.GetString("Salir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuevo() As String
            Get
                Return ResourceManager.GetString("Nuevo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Editar() As String
            Get
                Return ResourceManager.GetString("Editar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Borrar() As String
            Get
                Return ResourceManager.GetString("Borrar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Imprimir() As String
            Get
                Return ResourceManager.GetString("Imprimir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copiar() As String
            Get
                Return ResourceManager.GetString("Copiar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ayuda() As String
            Get
                Return ResourceManager.GetString("Ayuda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Buscar() As String
            Get
                Return ResourceManager.GetString("Buscar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filtros() As String
            Get
                Return ResourceManager.GetString("Filtros", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Procesos() As String
            Get
                Return ResourceManager.GetString("Procesos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Certificados() As String
            Get
                Return ResourceManager.GetString("Certificados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ElementoSinNombre() As String
            Get
                Return ResourceManager.GetString("ElementoSinNombre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatoD() As String
            Get
                Return ResourceManager.GetString("FormatoD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatoCUIT() As String
            Get
                Return ResourceManager.GetString("FormatoCUIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BorrarTexto() As String
            Get
                Return ResourceManager.GetString("BorrarTexto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CUIT() As String
            Get
                Return ResourceManager.GetString("CUIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mt() As String
            Get
                Return ResourceManager.GetString("mt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guion() As String
            Get
                Return ResourceManager.GetString("Guion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property alerta16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("alerta16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property anota32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("anota32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property app_stop16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("app_stop16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banco16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banco16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property barras32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("barras32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("check16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("check32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copiar32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copiar32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("database16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property filtro() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("filtro", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property filtro32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("filtro32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property foco16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("foco16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property foco32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("foco32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hand16_orange() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hand16_orange", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lupa() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lupa", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lupa16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lupa16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lupa16_orange() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lupa16_orange", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lupa32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lupa32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lupaBusca() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lupaBusca", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mas12() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mas12", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property megusta16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("megusta16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property megustamas16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("megustamas16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property multiple16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("multiple16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property multiple32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("multiple32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pageAdd32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pageAdd32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pageEdit32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pageEdit32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pageMinus32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pageMinus32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property power32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("power32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property printer32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("printer32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property settings32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("settings32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property subebaja16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("subebaja16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property syncro16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("syncro16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property timer16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("timer16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property torta32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("torta32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property information64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("information64", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property warning64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("warning64", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property error64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("error64", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property checked64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("checked64", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
