' Stand-in for the resource entries of the accounting, report and import forms, which the repository does not hold: plain drawn pictures, plain report layouts and the texts their callers need.
Imports System.Drawing.Drawing2D

Namespace My.Resources

    Partial Friend Module Resources

        ''' <summary>
        ''' A plain picture of the given size: a square of a colour taken from the name, with the
        ''' name's first letter.
        ''' </summary>
        Friend Function Dibujo(nombre As String, tam As Integer) As Bitmap
            ' h is a rolling hash: each character multiplies h by 31 and adds its code. Masking to
            ' 24 bits keeps h below 16,777,216, so h * 31 + 65535 never overflows Integer. For
            ' "doc": 'd' gives 100, 'o' gives 100*31+111 = 3211, 'c' gives 3211*31+99 = 99640.
            Dim h As Integer = 0
            For Each c As Char In nombre
                h = (h * 31 + AscW(c)) And &HFFFFFF
            Next
            Dim bmp As New Bitmap(tam, tam)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                ' Each channel takes 7 bits of h added to a base, so red stays in 40–167, green in
                ' 60–187 and blue in 90–217. All three are within FromArgb's 0–255 range. For
                ' "doc", h = 99640 = &H18538, giving red 40+56 = 96, green 60+5 = 65 and blue 90+1
                ' = 91.
                Using fondo As New SolidBrush(Color.FromArgb(255, 40 + (h And &H7F), 60 + ((h >> 8) And &H7F), 90 + ((h >> 16) And &H7F)))
                    ' The square is inset one pixel, and a new Bitmap starts fully transparent, so
                    ' a one-pixel transparent border stays around it. At tam 16 the square covers
                    ' pixels 1 to 14.
                    g.FillRectangle(fondo, 1, 1, tam - 2, tam - 2)
                End Using
                ' The letter is half the picture's height, but never below 6 pixels. At 16 it is 8
                ' pixels; at 10 it would be 5, so it is raised to 6.
                Using letra As New Font(FontFamily.GenericSansSerif, Math.Max(6, tam \ 2), FontStyle.Bold, GraphicsUnit.Pixel)
                    ' The letter is drawn from the top-left corner at (1,1), not centred. An empty
                    ' name makes Substring throw ArgumentOutOfRangeException.
                    g.DrawString(nombre.Substring(0, 1).ToUpper, letra, Brushes.White, 1, 1)
                End Using
            End Using
            ' Every call draws a fresh bitmap and keeps no reference to it, so the caller owns the
            ' result and is the one to dispose it.
            Return bmp
        End Function

        ''' <summary>
        ''' doc16 and cube16 redraw on every read, so two reads give two distinct Bitmap objects
        ''' with the same pixels.
        ''' </summary>
        Friend ReadOnly Property doc16() As Bitmap
            Get
                Return Dibujo("doc", 16)
            End Get
        End Property

        Friend ReadOnly Property cube16() As Bitmap
            Get
                Return Dibujo("cube", 16)
            End Get
        End Property

        ''' <summary>
        ''' Finds the pictures that the forms ask for by name ("exis", "novedad").
        ''' </summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Every read returns the one shared Recursos instance. Any name asked of it, known
                ' or not, yields a drawn picture rather than Nothing.
                Return Recursos.Instancia
            End Get
        End Property

        ''' <summary>Report layouts that the forms store as a report's first design.</summary>
        Friend ReadOnly Property OrdenDeCompraCostosP() As String
            Get
                ' Each layout is one page with one title band holding a single text object named
                ' Titulo. Only its Text differs between properties, and OrdenDeCompraCostosP,
                ' OrdenDeCompraComision and OrdenCP return identical strings.
                Return "<Report><ReportPage Name=""Page1""><ReportTitleBand Name=""ReportTitle1""><TextObject Name=""Titulo"" Text=""Orden de compra""/></ReportTitleBand></ReportPage></Report>"
            End Get
        End Property

        Friend ReadOnly Property OrdenDeCompraComision() As String
            Get
                Return "<Report><ReportPage Name=""Page1""><ReportTitleBand Name=""ReportTitle1""><TextObject Name=""Titulo"" Text=""Orden de compra""/></ReportTitleBand></ReportPage></Report>"
            End Get
        End Property

        Friend ReadOnly Property OrdenCP() As String
            Get
                Return "<Report><ReportPage Name=""Page1""><ReportTitleBand Name=""ReportTitle1""><TextObject Name=""Titulo"" Text=""Orden de compra""/></ReportTitleBand></ReportPage></Report>"
            End Get
        End Property

        ''' <summary>
        ''' Both invoice layouts return the same text, titled "Factura".
        ''' </summary>
        Friend ReadOnly Property facturasFCV_CPP() As String
            Get
                Return "<Report><ReportPage Name=""Page1""><ReportTitleBand Name=""ReportTitle1""><TextObject Name=""Titulo"" Text=""Factura""/></ReportTitleBand></ReportPage></Report>"
            End Get
        End Property

        Friend ReadOnly Property facturasFCV_CP() As String
            Get
                Return "<Report><ReportPage Name=""Page1""><ReportTitleBand Name=""ReportTitle1""><TextObject Name=""Titulo"" Text=""Factura""/></ReportTitleBand></ReportPage></Report>"
            End Get
        End Property

        Friend ReadOnly Property OrdenPAsientosP() As String
            Get
                Return "<Report><ReportPage Name=""Page1""><ReportTitleBand Name=""ReportTitle1""><TextObject Name=""Titulo"" Text=""Orden de pago""/></ReportTitleBand></ReportPage></Report>"
            End Get
        End Property

        Friend ReadOnly Property ReciboP() As String
            Get
                Return "<Report><ReportPage Name=""Page1""><ReportTitleBand Name=""ReportTitle1""><TextObject Name=""Titulo"" Text=""Recibo""/></ReportTitleBand></ReportPage></Report>"
            End Get
        End Property
        ''' <summary>
        ''' Only the two GetObject overloads are overridden, so only object lookups go through
        ''' Dibujo. Every other ResourceManager member keeps the base class behaviour.
        ''' </summary>
        Private NotInheritable Class Recursos
            Inherits Global.System.Resources.ResourceManager

            ''' <summary>
            ''' The instance is created once, on first use of the class, and the ResourceManager
            ''' property hands out only this instance.
            ''' </summary>
            Friend Shared ReadOnly Instancia As New Recursos

            Public Overrides Function GetObject(name As String) As Object
                ' Any name becomes a 16-pixel square with its first letter: "exis" shows an E and
                ' "novedad" an N, each in its own hashed colour. An empty name fails in Dibujo.
                Return Dibujo(name, 16)
            End Function

            Public Overrides Function GetObject(name As String, culture As Global.System.Globalization.CultureInfo) As Object
                ' The culture is ignored, so every culture gets the same picture as the
                ' single-argument overload.
                Return Dibujo(name, 16)
            End Function
        End Class

    End Module

    ''' <summary>
    ''' Texts of the XML export screen: item, process and column names, captions and messages.
    ''' </summary>
    Friend NotInheritable Class StringResources
        ''' <summary>
        ''' These are Const fields, so their values are fixed at compile time. That lets them serve
        ''' in Select Case labels and attribute arguments, and a change takes effect only after
        ''' recompiling the code that uses them.
        ''' </summary>
        Friend Const BT_Salir_Name As String = "Salir"
        Friend Const BTOpciones_Consultar_Name As String = "ENVIAR"
        Friend Const BTOpciones_Consultar_Texto As String = "Enviar al FTP"
        Friend Const BTOpciones_Exportar_BW_CurrentProcess As String = "Exportar"
        Friend Const BTOpciones_Exportar_Name As String = "EXPORTAR"
        Friend Const BTOpciones_Exportar_Texto As String = "Exportar a archivo"
        Friend Const BW1_Consultar_CurrentProcess As String = "Consultar"
        Friend Const BW1_Consultar_Progreso_msg As String = "Consultando datos..."
        Friend Const BW1_Exportar_ConsultarYExportar_ProcesoActual As String = "ExportarFTP"
        Friend Const BW1_Exportar_ConsultarYExportar_Progreso_msg As String = "Enviando el informe..."
        Friend Const BW1_Exportar_Progreso_msg As String = "Exportando el informe..."
        Friend Const DG_Alicuota_Impos_Ganancias As String = "Alícuota Impositiva Ganancias"
        Friend Const DG_Alicuota_Imposi_Interno As String = "Alícuota Impositiva Interno"
        Friend Const DG_Alicuota_Neta_Art_I_E As String = "Alícuota Neta Artículo I/E"
        Friend Const DG_Bonificacion As String = "Bonificación"
        Friend Const DG_Cant_Art_Por_I_E As String = "Cantidad Artículo Por I/E"
        Friend Const DG_Cant_Art_Und_Med As String = "Cantidad Artículo Unidad de medida"
        Friend Const DG_Cantidad_PS As String = "Cantidad PS"
        Friend Const DG_Cod_Art_Prov As String = "Código Artículo Prov"
        Friend Const DG_Codigo_Barra As String = "Código Barra"
        Friend Const DG_Codigo_Concepto As String = "Código Concepto"
        Friend Const DG_Codigo_Externo As String = "Código Externo"
        Friend Const DG_Codigo_Sistema As String = "Código Sistema"
        Friend Const DG_Coef_Monotributista As String = "Coeficiente Monotributista"
        Friend Const DG_Columna_Adicional_1 As String = "Columna Adicional 1"
        Friend Const DG_Columna_Adicional_2 As String = "Columna Adicional 2"
        Friend Const DG_Columna_Adicional_3 As String = "Columna Adicional 3"
        Friend Const DG_Columna_Adicional_4 As String = "Columna Adicional 4"
        Friend Const DG_Columna_Adicional_5 As String = "Columna Adicional 5"
        Friend Const DG_Columnas_Agrupadoras As String = "Columnas Agrupadoras"
        Friend Const DG_Descripcion_Articulo As String = "Descripción Articulo"
        Friend Const DG_Factor_Conversion As String = "Factor de conversión"
        Friend Const DG_Fec_Vig_Precio As String = "Fecha vigencia Precio"
        Friend Const DG_Id_Articulo As String = "Id Articulo"
        Friend Const DG_Id_Impuesto_Terceros As String = "Id Impuesto Terceros"
        Friend Const DG_Imp_Interno As String = "Impuesto Interno"
        Friend Const DG_Imp_IVA_Adicional As String = "Impuesto IVA Adicional"
        Friend Const DG_Impuesto_Ganancias As String = "Impuesto Ganancias"
        Friend Const DG_Impuesto_Terceros As String = "Impuesto Terceros"
        Friend Const DG_Iva_Articulo As String = "Iva Articulo"
        Friend Const DG_Monto_Cant_Art_I_E As String = "Monto Cantidad Artículo I/E"
        Friend Const DG_Monto_Neto_Gravado_PS As String = "Monto Neto Gravado PS"
        Friend Const DG_Otros_Conceptos As String = "Otros Conceptos"
        Friend Const DG_Percepcion_DGR As String = "Percepción DGR"
        Friend Const DG_Percepcion_Ing_Bruto As String = "Percepción Ing Bruto"
        Friend Const DG_Percepcion_IVA As String = "Percepción IVA"
        Friend Const DG_Percepcion_Saludable As String = "Percepción Saludable"
        Friend Const DG_Porc_IVA_Adicional As String = "Porcentaje IVA Adicional"
        Friend Const DG_Precio_Con_Impuestos As String = "Precio Con Impuestos"
        Friend Const DG_Precio_Neto As String = "Precio Neto"
        Friend Const DG_Precio_Neto_Incluyendo_IIBB As String = "Precio Neto Incluyendo IIBB"
        Friend Const DG_Precio_Neto_No_Gravado As String = "Precio Neto No Gravado"
        Friend Const DG_Precio_Neto_No_Gravado_I_E As String = "Precio Neto No Gravado I/E"
        Friend Const DG_Precio_Sin_Impuestos As String = "Precio Sin Impuestos"
        Friend Const DG_Tipo_Articulo As String = "Tipo Articulo"
        Friend Const DG_Tipo_Imp_Interno As String = "Tipo Impuesto Interno"
        Friend Const DG_Unidad_Medida As String = "Unidad Medida"
        Friend Const DG_Valor_Concepto As String = "Valor Concepto"
        Friend Const DG_Valor_Concepto_1 As String = "Valor Concepto 1"
        Friend Const DG_Valor_Concepto_2 As String = "Valor Concepto 2"
        Friend Const DG_Valor_Concepto_3 As String = "Valor Concepto 3"
        Friend Const DG_Valor_Concepto_4 As String = "Valor Concepto 4"
        Friend Const FP_FechaDesde_Name As String = "DESDE_"
        Friend Const FP_FechaDesde_Texto As String = "Desde"
        Friend Const FP_FechaHasta_Name As String = "HASTA_"
        Friend Const FP_FechaHasta_Texto As String = "Hasta"
        Friend Const FP_TipoInfAExportar_AFIP As String = "TIPOINF_"
        Friend Const FP_TipoInfAExportar_AFIP_Texto As String = "Informe AFIP"
        ''' <summary>
        ''' The key column name and key value name both end in an underscore, like "DESDE_",
        ''' "HASTA_" and "TIPOINF_". Code matching them must include that underscore.
        ''' </summary>
        Friend Const FP_TipoInfAExportar_Key_Column_Name As String = "DESCRI_"
        Friend Const FP_TipoInfAExportar_Key_Value_Name As String = "NUMERO_"
        Friend Const FP_TipoInfAExportar_TDTL_Texto As String = "TDTL"
        Friend Const FP_Titulo As String = "Filtros"
        Friend Const FP_Titulo_TipoInfAExportar As String = "Informe a exportar"
        Friend Const Grupo_General As String = "General"
        Friend Const Grupo_Principal As String = "Principal"
        Friend Const msgbox_Comprobantes_concepto_Sin_Fecha_Desde_Hasta_Completo_msg As String = "Indique las fechas desde y hasta."
        Friend Const msgBoxInfo_Comprobante_Title As String = "Exportaciones"
        Friend Const msgBoxInfo_Comprobante_Title_Facturar As String = "Aceptar"
        Friend Const msgBoxInfo_FPTipoInfAExportar_Invalido_msg As String = "Elija el informe a exportar."
        ''' <summary>
        ''' The error and success texts for generating a file end with a colon and a space. Text
        ''' appended to them reads as a label followed by its value, e.g. "Archivo generado: " &amp;
        ''' ruta.
        ''' </summary>
        Friend Const msgBoxInfo_Generar_XML_ErrorGeneralComprobante_msg As String = "No se pudo generar el archivo: "
        Friend Const msgBoxInfo_Generar_XML_Exito_msg As String = "Archivo generado: "
        Friend Const msgBoxInfo_GrillaBusqueda_SinRegistros_msg As String = "No hay datos para el período elegido."
        Friend Const msgBoxInfo_Imprimir_XML_ErrorGeneralComprobante_msg As String = "No se pudo enviar el informe: "
        Friend Const msgBoxInfo_Imprimir_XML_Exito_msg As String = "Informe enviado."
        Friend Const OFD1_File_Name As String = ""
        ''' <summary>
        ''' These are full type names in System.Int32 / System.DateTime form. Type.GetType resolves
        ''' them without an assembly name because both types live in the core library.
        ''' </summary>
        Friend Const Parametrica_Combo_Type As String = "System.Int32"
        Friend Const Parametrica_Fecha_Type As String = "System.DateTime"
        ''' <summary>
        ''' The default extension has no leading dot, which is the form SaveFileDialog.DefaultExt
        ''' expects.
        ''' </summary>
        Friend Const saveFileDialog_DefaultExt As String = "xml"
        ''' <summary>
        ''' The filter alternates a description and a pattern, separated by "|". This gives two
        ''' entries, XML first, so filter index 1 selects *.xml.
        ''' </summary>
        Friend Const saveFileDialog_Filter As String = "Archivos XML (*.xml)|*.xml|Todos los archivos (*.*)|*.*"
        Friend Const saveFileDialog_Title As String = "Guardar informe"
        Friend Const Titulo_DG_Busqueda As String = "Datos del informe"
    End Class

End Namespace
