' Types of the WSLSP web service that CAE uses, as the service's schema defines them.
Namespace BaseForms.WSLSP
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class CodigoDescripcion
        ''' <summary>
        ''' codigo and descripcion are plain strings with no Specified flag. XmlSerializer leaves a
        ''' Nothing value out of the XML when writing, and an absent element stays Nothing after
        ''' reading. Unqualified form means these child elements are written without a namespace,
        ''' even though the type itself is bound to the service namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codigo As String
        ''' <summary>
        ''' This same code and text pair is the item type of the errores lists in both detail
        ''' responses below, so changing it changes how errors are read from both.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property descripcion As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class Metadata
        ''' <summary>
        ''' servidor is plain text with no flag, so it is Nothing whenever the response carries no
        ''' servidor element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property servidor As String
        ''' <summary>
        ''' fechaHora has no DataType, so XmlSerializer treats it as xs:dateTime and keeps the time
        ''' of day. The date-only members elsewhere in this file drop the time instead.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property fechaHora As Date
        ''' <summary>
        ''' XmlSerializer pairs a Boolean named after a member plus "Specified" with that member. On
        ''' read, the flag becomes True only when the fechaHora element was present. On write,
        ''' fechaHora is emitted only when the flag is True. XmlIgnore keeps the flag itself out of
        ''' the XML. When the flag is False, fechaHora holds Date.MinValue rather than a real
        ''' timestamp, so check the flag first.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property fechaHoraSpecified As Boolean
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class LiquidacionDetalleRespuesta
        ''' <summary>
        ''' Nested objects such as cabecera are read into new instances only when their element is
        ''' present. Otherwise the property stays Nothing, so callers must test each one before
        ''' reaching into it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cabecera As CabeceraLiquidacionRespuesta
        ''' <summary>
        ''' ajuste appears only in this response and not in the avícola variant below, so code
        ''' shared between the two cannot rely on it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ajuste As AjusteRespuesta
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property emisor As EmisorRespuesta
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property receptor As ReceptorRespuesta
        ''' <summary>
        ''' datosLiquidacion is typed by DatosLiquidacionRespuesta, a different class from the
        ''' DatosLiquidacionSolicitud used when sending.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property datosLiquidacion As DatosLiquidacionRespuesta
        ''' <summary>
        ''' A named XmlElement on an array writes each item as a repeated sibling element with no
        ''' wrapper. An array of two GuiaRespuesta entries becomes two guia elements in a row, and a
        ''' Nothing array writes none. After a read, the array can be Nothing when no guia elements
        ''' arrived, so do not assume it is non-empty before looping.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("guia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property guia As GuiaRespuesta()
        ''' <summary>
        ''' dte follows the same flat repeated-element rule as guia: one dte element per array
        ''' entry, with no enclosing list element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("dte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property dte As DTERespuesta()
        ''' <summary>
        ''' Each itemDetalleLiquidacion element becomes one array entry. Their order in the array
        ''' follows their order in the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("itemDetalleLiquidacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemDetalleLiquidacion As ItemDetalleLiquidacionRespuesta()
        ''' <summary>
        ''' gasto and tributo are flat repeated elements, like guia. Each entry carries its own
        ''' optional amounts, guarded by Specified flags.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("gasto", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property gasto As GastoRespuesta()
        <System.Xml.Serialization.XmlElementAttribute("tributo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tributo As TributoRespuesta()
        ''' <summary>
        ''' datosAdicionales is kept as a single free text string. Nothing is parsed out of it here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property datosAdicionales As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property resumenTotales As ResumenTotalesRespuesta
        ''' <summary>
        ''' DataType base64Binary makes the serializer decode the element's base64 text into raw
        ''' bytes on read and encode them on write. pdf therefore holds the file bytes directly,
        ''' ready to be written out, and is Nothing when no pdf element came back.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
        Public Property pdf As Byte()
        ''' <summary>
        ''' XmlArray plus XmlArrayItem produces a wrapper element with children: two entries give
        ''' one errores element holding two error elements. IsNullable False means a Nothing entry
        ''' is skipped instead of being written as a nil error. When the response has no errores
        ''' element, the property stays Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property errores As CodigoDescripcion()
        ''' <summary>
        ''' metadata reuses the Metadata class, so its fechaHora must still be checked through
        ''' fechaHoraSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property metadata As Metadata
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class LiquidacionAvicolaDetalleRespuesta
        ''' <summary>
        ''' Reuses the header, issuer, receiver, expense and totals classes of
        ''' LiquidacionDetalleRespuesta, so editing those classes affects both responses. This
        ''' variant has no ajuste, datosLiquidacion, guia, dte or tributo members, and its items use
        ''' the smaller avícola item class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cabecera As CabeceraLiquidacionRespuesta
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property emisor As EmisorRespuesta
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property receptor As ReceptorRespuesta
        ''' <summary>
        ''' Items here are ItemDetalleLiquidacionAvicolaRespuesta, not
        ''' ItemDetalleLiquidacionRespuesta. Code that handles items from both responses cannot
        ''' share one item type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("itemDetalleLiquidacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemDetalleLiquidacion As ItemDetalleLiquidacionAvicolaRespuesta()
        <System.Xml.Serialization.XmlElementAttribute("gasto", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property gasto As GastoRespuesta()
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property datosAdicionales As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property resumenTotales As ResumenTotalesRespuesta
        ''' <summary>
        ''' pdf is decoded from base64 exactly as in LiquidacionDetalleRespuesta.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
        Public Property pdf As Byte()
        ''' <summary>
        ''' errores uses the same errores wrapper with error children as the other detail response,
        ''' and the same skipping of Nothing entries.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property errores As CodigoDescripcion()
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property metadata As Metadata
    End Class

    ''' <summary>
    ''' XmlSerializer writes enum members by their names, so a TipoAjuste value travels as the
    ''' member's name as text. The numbers 0 and 1 exist only inside .NET, and renaming a member
    ''' changes the XML it produces and accepts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Public Enum TipoAjuste
        C = 0
        D = 1
    End Enum

    ''' <summary>
    ''' Used by ItemDetalleLiquidacionSolicitud.tipoIVANulo. The member name is the wire text: the
    ''' value 2 serializes as NA, not as 2. Reading text that matches no member into this enum makes
    ''' deserialization throw.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Public Enum TipoIVANulo
        NG = 0
        EX = 1
        NA = 2
        TF = 3
    End Enum

    ''' <summary>
    ''' Like the other enums, TipoDTEAvicola serializes by member name, so only the two names below
    ''' are valid text for it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Public Enum TipoDTEAvicola
        I = 0
        E = 1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class ResultadoProductivoAvicolaSolicitud
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class ReceptorSolicitud
        ''' <summary>
        ''' codCaracter is a Short with no Specified flag, so it is always written. An unset
        ''' receiver sends 0 rather than omitting the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codCaracter As Short
        ''' <summary>
        ''' operador is written only when it is not Nothing. Its cuit is always sent, while its
        ''' nroRUCA depends on a flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property operador As ReceptorOperadorSolicitud
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class ItemDetalleLiquidacionSolicitud
        ''' <summary>
        ''' cuitCliente is sent only when cuitClienteSpecified is True. Assigning a number without
        ''' setting the flag sends nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cuitCliente As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cuitClienteSpecified As Boolean
        ''' <summary>
        ''' codCategoria, tipoLiquidacion, cantidad and precioUnitario have no flags. They are
        ''' always written, so an item left unset sends zeros instead of leaving the elements out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codCategoria As Long
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tipoLiquidacion As Short
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cantidad As Integer
        ''' <summary>
        ''' precioUnitario is a Decimal, so prices keep exact decimal digits. For example, 12.35
        ''' stays exactly 12.35 on the wire.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property precioUnitario As Decimal
        ''' <summary>
        ''' alicuotaIVA is a Decimal here, while the response classes hold rates as Single. Moving a
        ''' rate between request and response types needs an explicit conversion.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property alicuotaIVA As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property alicuotaIVASpecified As Boolean
        ''' <summary>
        ''' tipoIVANulo and alicuotaIVA each have their own flag. Each is sent only when its flag is
        ''' True, and setting both flags sends both elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tipoIVANulo As TipoIVANulo
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property tipoIVANuloSpecified As Boolean
        ''' <summary>
        ''' cantidadCabezas is emitted only with cantidadCabezasSpecified set, unlike cantidad
        ''' above, which is always present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cantidadCabezas As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cantidadCabezasSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property raza As Raza
        ''' <summary>
        ''' nroTropa is a Long guarded by nroTropaSpecified. Leaving the flag False omits the
        ''' element even when nroTropa is non-zero.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroTropa As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property nroTropaSpecified As Boolean
        ''' <summary>
        ''' codCorte, cantidadKgVivo and precioRecupero follow the same pattern: each value travels
        ''' only when its paired flag is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codCorte As Short
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codCorteSpecified As Boolean
        ''' <summary>
        ''' cantidadKgVivo is an Integer, so it carries whole units only. A fractional quantity has
        ''' to be rounded before it is assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cantidadKgVivo As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cantidadKgVivoSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property precioRecupero As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property precioRecuperoSpecified As Boolean
        ''' <summary>
        ''' Each entry of liquidacionCompraAsociada becomes one repeated sibling element, and a
        ''' Nothing array sends none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("liquidacionCompraAsociada", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property liquidacionCompraAsociada As LiquidacionCompraAsociada()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class GuiaSolicitud
        ''' <summary>
        ''' nroGuia is text rather than a number, so any leading zeros are kept exactly as set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroGuia As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class DatosLiquidacionSolicitud
        ''' <summary>
        ''' codMotivo has no flag, so it is always sent, as 0 if unset.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codMotivo As Short
        ''' <summary>
        ''' DataType date writes only year, month and day, discarding time of day. fechaComprobante
        ''' and fechaOperacion have no flag, so an unset one is still sent as the date part of
        ''' Date.MinValue instead of being left out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaComprobante As Date
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaOperacion As Date
        ''' <summary>
        ''' fechaRecepcion and fechaFaena are optional. Each is written only when its Specified flag
        ''' is True, and only its date part is written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaRecepcion As Date
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property fechaRecepcionSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaFaena As Date
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property fechaFaenaSpecified As Boolean
        ''' <summary>
        ''' frigorifico is omitted when Nothing. When it is set, its cuit and nroPlanta are both
        ''' always written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property frigorifico As FrigorificoSolicitud
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class DatosGranjaAvicola
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class DTESolicitud
        ''' <summary>
        ''' nroDTE and nroRenspa are held as text, so whatever characters are assigned, leading
        ''' zeros included, go out unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroDTE As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroRenspa As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class EmisorRespuesta
        ''' <summary>
        ''' Every numeric and date member of EmisorRespuesta has a Specified flag. After a read, a
        ''' False flag means the element was absent and the value is just the type default, such as
        ''' 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property puntoVenta As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property puntoVentaSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tipoComprobante As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property tipoComprobanteSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroComprobante As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property nroComprobanteSpecified As Boolean
        ''' <summary>
        ''' codCaracter is an Integer here but a Short in ReceptorSolicitud. Copying between them
        ''' narrows the value and can overflow above 32767.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codCaracter As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codCaracterSpecified As Boolean
        ''' <summary>
        ''' fechaInicioActividades is read as date-only, and only when
        ''' fechaInicioActividadesSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaInicioActividades As Date
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property fechaInicioActividadesSpecified As Boolean
        ''' <summary>
        ''' The text members razonSocial, iibb, domicilioPuntoVenta and situacionIVA have no flags.
        ''' They are simply Nothing when their element is missing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property razonSocial As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property iibb As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property domicilioPuntoVenta As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property situacionIVA As String
        ''' <summary>
        ''' nroRUCA is an Integer in this class, while ReceptorOperadorSolicitud holds it as a Long.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroRUCA As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property nroRUCASpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroRenspa As String
        ''' <summary>
        ''' cuitAutorizado is a Long guarded by cuitAutorizadoSpecified, so 0 with a False flag
        ''' means no authorized CUIT was returned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cuitAutorizado As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cuitAutorizadoSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nombreAutorizado As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class CabeceraLiquidacionRespuesta
        ''' <summary>
        ''' codOperacion is meaningful only when codOperacionSpecified is True. Otherwise it reads
        ''' as 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codOperacion As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codOperacionSpecified As Boolean
        ''' <summary>
        ''' cae is kept as a Long, which holds up to 19 digits. If the cae element is absent,
        ''' caeSpecified is False and cae is 0, so test the flag rather than comparing against 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cae As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property caeSpecified As Boolean
        ''' <summary>
        ''' fechaVencimientoCae is date-only: any time part in the XML text is not expected, and the
        ''' Date holds midnight.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaVencimientoCae As Date
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property fechaVencimientoCaeSpecified As Boolean
        ''' <summary>
        ''' nroCodigoBarras is kept as text, so its digits are not altered by numeric conversion.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroCodigoBarras As String
        ''' <summary>
        ''' fechaProcesoAFIP is guarded by fechaProcesoAFIPSpecified, like the other optional dates
        ''' in the header.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaProcesoAFIP As Date
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property fechaProcesoAFIPSpecified As Boolean
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class TributoRespuesta
        ''' <summary>
        ''' Each TributoRespuesta member except descripcion has its own flag. A tax line may arrive
        ''' with only some amounts present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codTributo As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codTributoSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property descripcion As String
        ''' <summary>
        ''' baseImponible and importe are Decimal, so money amounts keep exact decimal digits
        ''' through the read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property baseImponible As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property baseImponibleSpecified As Boolean
        ''' <summary>
        ''' alicuota is a Single, a binary float. A rate like 10.5 is exact, but one like 0.1 is
        ''' stored only approximately. Convert it to Decimal deliberately before multiplying with
        ''' the Decimal amounts.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property alicuota As Single
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property alicuotaSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importe As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeSpecified As Boolean
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class ResumenTotalesRespuesta
        ''' <summary>
        ''' Every total in ResumenTotalesRespuesta has its own flag. A total whose flag is False was
        ''' not sent and is not the same as a reported zero.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importeBruto As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeBrutoSpecified As Boolean
        ''' <summary>
        ''' importeIVASobreBruto and importeIVASobreGastos are read as sent. Nothing in this class
        ''' derives them from the bruto or gastos totals.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importeIVASobreBruto As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeIVASobreBrutoSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importeTotalGastos As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeTotalGastosSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importeIVASobreGastos As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeIVASobreGastosSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importeTotalTributos As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeTotalTributosSpecified As Boolean
        ''' <summary>
        ''' importeTotalNeto is taken from the XML as is. This class computes no relation between it
        ''' and the other totals.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importeTotalNeto As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeTotalNetoSpecified As Boolean
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class GastoRespuesta
        ''' <summary>
        ''' codGasto is meaningful only when codGastoSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codGasto As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codGastoSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property descripcion As String
        ''' <summary>
        ''' As in TributoRespuesta, baseImponible, alicuota and importe are each optional and
        ''' flagged separately.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property baseImponible As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property baseImponibleSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property alicuota As Single
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property alicuotaSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importe As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeSpecified As Boolean
        ''' <summary>
        ''' alicuotaIVA is a Single like alicuota, so the same float rounding applies when it is
        ''' combined with Decimal amounts.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property alicuotaIVA As Single
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property alicuotaIVASpecified As Boolean
        ''' <summary>
        ''' importeIVA comes from the service. This class does not compute it from importe and
        ''' alicuotaIVA.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importeIVA As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property importeIVASpecified As Boolean
        ''' <summary>
        ''' tipoIVANulo is a String in the response, unlike the TipoIVANulo enum used in requests.
        ''' Any text the service sends is accepted without a deserialization error, and comparing it
        ''' with the enum means matching against the member names.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tipoIVANulo As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class AjusteRespuesta
        ''' <summary>
        ''' tipoAjuste and modoAjuste are plain strings, not the TipoAjuste enum, so their text is
        ''' not checked against that enum's members on read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tipoAjuste As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property modoAjuste As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property comprobanteAjustado As ComprobanteAAjustar
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class ItemDetalleLiquidacionAvicolaRespuesta
        ''' <summary>
        ''' None of the avícola item members have flags. A missing element leaves its value at 0
        ''' instead of marking it absent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroItem As Integer
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cantidad As Integer
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property precioUnitario As Decimal
        ''' <summary>
        ''' importeTotal is read as sent. Nothing here ties it to cantidad times precioUnitario, so
        ''' a caller that compares them, for example 100 units at 2.50 against 250.00, does that
        ''' arithmetic itself.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property importeTotal As Decimal
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class ReceptorOperadorSolicitud
        ''' <summary>
        ''' cuit has no flag, so it is always written, as 0 when unset.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cuit As Long
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroRenspa As String
        ''' <summary>
        ''' nroRUCA is a Long here and is sent only when nroRUCASpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroRUCA As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property nroRUCASpecified As Boolean
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")> _
    <System.SerializableAttribute()> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")> _
    Partial Public Class FrigorificoSolicitud
        ''' <summary>
        ''' cuit and nroPlanta have no flags, so both are always written whenever frigorifico itself
        ''' is present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cuit As Long
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroPlanta As Integer
    End Class

    Partial Public Class ItemDetalleLiquidacionSolicitud
        ''' <summary>
        ''' This second Partial block adds members to the same ItemDetalleLiquidacionSolicitud type
        ''' declared above. The serializer treats cantidadPorCorte as one more member of that type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cantidadPorCorte As Integer
        ''' <summary>
        ''' cantidadPorCorte is sent only when this flag is True, following the same Specified rule
        ''' as the other optional item quantities.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cantidadPorCorteSpecified As Boolean
    End Class

End Namespace
