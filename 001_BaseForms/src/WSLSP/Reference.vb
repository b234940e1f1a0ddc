' Classes below describe the XML shapes exchanged with a SOAP web service through XmlSerializer: a
' request tree rooted at GenerarAjusteAvicolaSolicitud, and two reply shapes, DummyResponse (with
' DummyRespuesta) and ResultadoProductivoAvicolaRespuesta. A caller fills the request graph
' top-down. The root holds an EmisorAjusteSolicitud that nests a ComprobanteAAjustar, an array of
' ItemDetalleAjusteAvicolaSolicitud items that each carry optional physical and monetary parts
' plus LiquidacionCompraAsociada entries, an array of BonificacionPenalizacionAvicola, and an
' AjusteFinancieroSolicitud holding GastoSolicitud and TributoSolicitud lists. No member holds
' logic: each property reads or writes one private field, so every wire rule comes from the
' attributes, namely the type namespace, unqualified child elements, repeated elements for arrays,
' and XxxSpecified flags that decide whether optional value-type elements are written or were
' received.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSLSP
    
    ''' <summary>
    ''' DummyResponse only wraps one respuesta element. The XmlType namespace applies to the type,
    ''' while Unqualified on each property writes child elements with no namespace, so both settings
    ''' must match what the service expects or the reader finds nothing. Serializable also lets
    ''' runtime formatters copy the object. DebuggerStepThrough makes the debugger step over these
    ''' accessors. DesignerCategory("code") keeps the class opening as code rather than in a design
    ''' surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class DummyResponse
        
        ''' <summary>
        ''' Stays Nothing until it is set or until a reply carries a respuesta element. While it is
        ''' Nothing the serializer writes no element for it, and a reader that gets no such element
        ''' leaves it Nothing, so callers must check it before reading its members.
        ''' </summary>
        Private respuestaField As DummyRespuesta
        
        ''' <summary>
        ''' No ElementName is given, so the element name is the property name itself. Renaming
        ''' respuesta changes the tag, and a deserializer meeting the old tag skips it as unknown
        ''' and leaves the property Nothing without raising an error.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property respuesta() As DummyRespuesta
            Get
                Return Me.respuestaField
            End Get
            Set
                ' Stores the reference as given, without copying, so later changes made to that
                ' DummyRespuesta show up in this response.
                Me.respuestaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' DummyRespuesta carries three strings. Because they are reference types they need no
    ''' Specified flags: an absent element leaves the string Nothing, and a Nothing string is
    ''' omitted when written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class DummyRespuesta
        
        ''' <summary>
        ''' Holds the text of the appserver element exactly as received; the class does no parsing
        ''' or checking on it, nor on authserver and dbserver below.
        ''' </summary>
        Private appserverField As String
        
        Private authserverField As String
        
        Private dbserverField As String
        
        ''' <summary>
        ''' The element tag is the property name, and its case matters because XML names are
        ''' case-sensitive, so appserver and Appserver would be different elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property appserver() As String
            Get
                Return Me.appserverField
            End Get
            Set
                Me.appserverField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property authserver() As String
            Get
                Return Me.authserverField
            End Get
            Set
                Me.authserverField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dbserver() As String
            Get
                Return Me.dbserverField
            End Get
            Set
                Me.dbserverField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' AjusteAvicolaMonetarioSolicitud holds only a unit price and is referenced from
    ''' ItemDetalleAjusteAvicolaSolicitud.ajusteMonetario. When that reference is Nothing the whole
    ''' monetary part is left out of the item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class AjusteAvicolaMonetarioSolicitud
        
        ''' <summary>
        ''' A Decimal without a Specified companion is written every time the object is serialized,
        ''' and goes out as 0 if it was never assigned. A monetary part therefore cannot leave the
        ''' price empty; it can only be omitted as a whole.
        ''' </summary>
        Private precioUnitarioField As Decimal
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property precioUnitario() As Decimal
            Get
                Return Me.precioUnitarioField
            End Get
            Set
                Me.precioUnitarioField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' AjusteAvicolaFisicoSolicitud mixes one mandatory quantity with two optional ones. cantidad
    ''' is written on every serialization, while cantidadCabezas and cantidadKgVivo appear only when
    ''' their Specified flags are True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class AjusteAvicolaFisicoSolicitud
        
        ''' <summary>
        ''' No Specified flag exists for this field, so an unset cantidad is still sent as 0.
        ''' </summary>
        Private cantidadField As Integer
        
        Private cantidadCabezasField As Integer
        
        ''' <summary>
        ''' XmlSerializer pairs a Boolean member named XxxSpecified with the Xxx member. False, the
        ''' default, omits the element on write, and on read the flag is set True only when the
        ''' element was present. Example: setting cantidadCabezas to 500 while leaving this flag
        ''' False sends no cantidadCabezas element at all.
        ''' </summary>
        Private cantidadCabezasFieldSpecified As Boolean
        
        Private cantidadKgVivoField As Integer
        
        ''' <summary>
        ''' The same pairing applies to cantidadKgVivo. A value of 0 with the flag True is sent as
        ''' an explicit 0, which is distinct from leaving the element out.
        ''' </summary>
        Private cantidadKgVivoFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidad() As Integer
            Get
                Return Me.cantidadField
            End Get
            Set
                Me.cantidadField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadCabezas() As Integer
            Get
                Return Me.cantidadCabezasField
            End Get
            Set
                Me.cantidadCabezasField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer finds it purely by the
        ''' name cantidadCabezas plus Specified, so renaming either property breaks the pairing, and
        ''' cantidadCabezas is then written every time.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadCabezasSpecified() As Boolean
            Get
                Return Me.cantidadCabezasFieldSpecified
            End Get
            Set
                Me.cantidadCabezasFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadKgVivo() As Integer
            Get
                Return Me.cantidadKgVivoField
            End Get
            Set
                Me.cantidadKgVivoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadKgVivoSpecified() As Boolean
            Get
                Return Me.cantidadKgVivoFieldSpecified
            End Get
            Set
                Me.cantidadKgVivoFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' ItemDetalleAjusteAvicolaSolicitud describes one adjusted line. nroItemAjustar is always
    ''' written, while ajusteFisico and ajusteMonetario are each omitted when Nothing, so an item
    ''' may carry either part, both, or neither. ajusteCompraAsociada contributes zero or more
    ''' repeated elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ItemDetalleAjusteAvicolaSolicitud
        
        ''' <summary>
        ''' Short holds -32768 to 32767. With Option Strict Off an Integer can be assigned here
        ''' without a cast, but with integer overflow checks on (the Visual Basic default) the
        ''' implicit conversion checks range at run time, so assigning 40000 raises
        ''' OverflowException.
        ''' </summary>
        Private nroItemAjustarField As Short
        
        ''' <summary>
        ''' A Nothing value omits the ajusteFisico element. A set instance is written with at least
        ''' its cantidad element, because that member has no Specified flag.
        ''' </summary>
        Private ajusteFisicoField As AjusteAvicolaFisicoSolicitud
        
        ''' <summary>
        ''' A Nothing value omits the ajusteMonetario element; a set instance always carries
        ''' precioUnitario.
        ''' </summary>
        Private ajusteMonetarioField As AjusteAvicolaMonetarioSolicitud
        
        ''' <summary>
        ''' Nothing and a zero-length array both produce no ajusteCompraAsociada elements.
        ''' </summary>
        Private ajusteCompraAsociadaField() As LiquidacionCompraAsociada
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroItemAjustar() As Short
            Get
                Return Me.nroItemAjustarField
            End Get
            Set
                Me.nroItemAjustarField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ajusteFisico() As AjusteAvicolaFisicoSolicitud
            Get
                Return Me.ajusteFisicoField
            End Get
            Set
                Me.ajusteFisicoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ajusteMonetario() As AjusteAvicolaMonetarioSolicitud
            Get
                Return Me.ajusteMonetarioField
            End Get
            Set
                Me.ajusteMonetarioField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Naming the element on an array property makes each entry a sibling ajusteCompraAsociada
        ''' element directly inside the item, with no wrapping list element. On read, every such
        ''' element found is gathered back into this array in document order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ajusteCompraAsociada", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ajusteCompraAsociada() As LiquidacionCompraAsociada()
            Get
                Return Me.ajusteCompraAsociadaField
            End Get
            Set
                ' Assigning stores the caller's array itself, so changing its entries afterwards
                ' changes what is serialized.
                Me.ajusteCompraAsociadaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' LiquidacionCompraAsociada points at one line of a document by tipoComprobante, puntoVenta,
    ''' nroComprobante and nroItem, and states cantidadAsociada for it. None of its five members has
    ''' a Specified flag, so each is written every time, as 0 when unset.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class LiquidacionCompraAsociada
        
        ''' <summary>
        ''' tipoComprobante is Short here, as in ComprobanteAAjustar, while puntoVenta and
        ''' nroComprobante are Integer in both classes, so the three key values copy between them
        ''' without conversion.
        ''' </summary>
        Private tipoComprobanteField As Short
        
        Private puntoVentaField As Integer
        
        Private nroComprobanteField As Integer
        
        ''' <summary>
        ''' The Short range applies to nroItem too, matching nroItemAjustar in
        ''' ItemDetalleAjusteAvicolaSolicitud.
        ''' </summary>
        Private nroItemField As Short
        
        ''' <summary>
        ''' This is Integer, not Decimal, so fractional quantities cannot be held. Assigning 2.5
        ''' under Option Strict Off rounds to 2 by round-half-to-even.
        ''' </summary>
        Private cantidadAsociadaField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoComprobante() As Short
            Get
                Return Me.tipoComprobanteField
            End Get
            Set
                Me.tipoComprobanteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property puntoVenta() As Integer
            Get
                Return Me.puntoVentaField
            End Get
            Set
                Me.puntoVentaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroComprobante() As Integer
            Get
                Return Me.nroComprobanteField
            End Get
            Set
                Me.nroComprobanteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroItem() As Short
            Get
                Return Me.nroItemField
            End Get
            Set
                Me.nroItemField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadAsociada() As Integer
            Get
                Return Me.cantidadAsociadaField
            End Get
            Set
                Me.cantidadAsociadaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' GenerarAjusteAvicolaSolicitud is the root of the request graph. The serializer writes its
    ''' elements in member order as reflected, in practice declaration order, so reordering these
    ''' properties can change the element sequence sent. Only tipoAjuste and fechaComprobante lack
    ''' Specified flags while not being reference types, so they are written every time; the other
    ''' members drop out when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class GenerarAjusteAvicolaSolicitud
        
        ''' <summary>
        ''' tipoAjuste has no Specified companion, so it is written on every serialization even if
        ''' the caller never assigned it.
        ''' </summary>
        Private tipoAjusteField As TipoAjuste
        
        ''' <summary>
        ''' When unassigned this holds the minimum Date value, and that value is still sent because
        ''' no Specified flag exists for it.
        ''' </summary>
        Private fechaComprobanteField As Date
        
        Private emisorField As EmisorAjusteSolicitud
        
        ''' <summary>
        ''' Each entry goes out as an itemDetalleAjusteLiquidacion element, the name set on the
        ''' property rather than the class name. Nothing or an empty array sends no items.
        ''' </summary>
        Private itemDetalleAjusteLiquidacionField() As ItemDetalleAjusteAvicolaSolicitud
        
        ''' <summary>
        ''' Repeated bonificacionesPenalizaciones elements come from this array in index order;
        ''' Nothing sends none.
        ''' </summary>
        Private bonificacionesPenalizacionesField() As BonificacionPenalizacionAvicola
        
        ''' <summary>
        ''' When this is Nothing, no ajusteFinanciero element is written. When it is set but both of
        ''' its lists are Nothing, an empty ajusteFinanciero element is still written.
        ''' </summary>
        Private ajusteFinancieroField As AjusteFinancieroSolicitud
        
        ''' <summary>
        ''' A Nothing string omits datosAdicionales, and the class sets no length limit on it.
        ''' </summary>
        Private datosAdicionalesField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoAjuste() As TipoAjuste
            Get
                Return Me.tipoAjusteField
            End Get
            Set
                Me.tipoAjusteField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataType date writes only the calendar day in xs:date form, so any time of day on the
        ''' value is dropped. A value at 15:30 is sent as its day alone, and on read the time part
        ''' comes back as midnight.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaComprobante() As Date
            Get
                Return Me.fechaComprobanteField
            End Get
            Set
                Me.fechaComprobanteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property emisor() As EmisorAjusteSolicitud
            Get
                Return Me.emisorField
            End Get
            Set
                Me.emisorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("itemDetalleAjusteLiquidacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemDetalleAjusteLiquidacion() As ItemDetalleAjusteAvicolaSolicitud()
            Get
                Return Me.itemDetalleAjusteLiquidacionField
            End Get
            Set
                ' Stores the array reference itself, so entries the caller changes later also
                ' change the serialized request.
                Me.itemDetalleAjusteLiquidacionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("bonificacionesPenalizaciones", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property bonificacionesPenalizaciones() As BonificacionPenalizacionAvicola()
            Get
                Return Me.bonificacionesPenalizacionesField
            End Get
            Set
                Me.bonificacionesPenalizacionesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ajusteFinanciero() As AjusteFinancieroSolicitud
            Get
                Return Me.ajusteFinancieroField
            End Get
            Set
                Me.ajusteFinancieroField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property datosAdicionales() As String
            Get
                Return Me.datosAdicionalesField
            End Get
            Set
                Me.datosAdicionalesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' EmisorAjusteSolicitud gives the issuer's own puntoVenta and nroComprobante, both always
    ''' written. It nests the reference to the document being adjusted in comprobanteAAjustar, which
    ''' is omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class EmisorAjusteSolicitud
        
        Private puntoVentaField As Integer
        
        Private nroComprobanteField As Integer
        
        ''' <summary>
        ''' A Nothing value here leaves comprobanteAAjustar out of the emisor element.
        ''' </summary>
        Private comprobanteAAjustarField As ComprobanteAAjustar
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property puntoVenta() As Integer
            Get
                Return Me.puntoVentaField
            End Get
            Set
                Me.puntoVentaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroComprobante() As Integer
            Get
                Return Me.nroComprobanteField
            End Get
            Set
                Me.nroComprobanteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property comprobanteAAjustar() As ComprobanteAAjustar
            Get
                Return Me.comprobanteAAjustarField
            End Get
            Set
                Me.comprobanteAAjustarField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' ComprobanteAAjustar carries the same three-part key used by LiquidacionCompraAsociada. It
    ''' has no Specified flags, so an unset member is sent as 0 rather than left out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ComprobanteAAjustar
        
        Private tipoComprobanteField As Short
        
        Private puntoVentaField As Integer
        
        Private nroComprobanteField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoComprobante() As Short
            Get
                Return Me.tipoComprobanteField
            End Get
            Set
                Me.tipoComprobanteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property puntoVenta() As Integer
            Get
                Return Me.puntoVentaField
            End Get
            Set
                Me.puntoVentaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroComprobante() As Integer
            Get
                Return Me.nroComprobanteField
            End Get
            Set
                Me.nroComprobanteField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' BonificacionPenalizacionAvicola holds one code, its text and an amount. codigo is Integer
    ''' here whereas codGasto and codTributo are Short, so the accepted ranges differ between these
    ''' code fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class BonificacionPenalizacionAvicola
        
        Private codigoField As Integer
        
        ''' <summary>
        ''' A Nothing detalle omits its element, while codigo and importe are written regardless.
        ''' </summary>
        Private detalleField As String
        
        ''' <summary>
        ''' The code places no sign or range rule on importe. Whatever Decimal is set is written,
        ''' and 0 is written when it is unset.
        ''' </summary>
        Private importeField As Decimal
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codigo() As Integer
            Get
                Return Me.codigoField
            End Get
            Set
                Me.codigoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property detalle() As String
            Get
                Return Me.detalleField
            End Get
            Set
                Me.detalleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property importe() As Decimal
            Get
                Return Me.importeField
            End Get
            Set
                Me.importeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' AjusteFinancieroSolicitud groups two repeated lists, gasto and tributo, written as sibling
    ''' elements with no wrapper of their own. Either list may be Nothing or empty to send none.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class AjusteFinancieroSolicitud
        
        Private gastoField() As GastoSolicitud
        
        Private tributoField() As TributoSolicitud
        
        ''' <summary>
        ''' Each GastoSolicitud becomes one gasto element. On read, all gasto elements are collected
        ''' here in document order, and this stays Nothing when none arrive.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("gasto", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property gasto() As GastoSolicitud()
            Get
                Return Me.gastoField
            End Get
            Set
                Me.gastoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("tributo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tributo() As TributoSolicitud()
            Get
                Return Me.tributoField
            End Get
            Set
                Me.tributoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' GastoSolicitud has two plain members: codGasto, always written, and descripcion, omitted
    ''' when Nothing. Its five optional value members are each paired with a Specified flag that
    ''' must be set True for the value to reach the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class GastoSolicitud
        
        Private codGastoField As Short
        
        Private descripcionField As String
        
        Private baseImponibleField As Decimal
        
        ''' <summary>
        ''' Example of the pairing: baseImponible 1000 and alicuota 21, with only alicuotaSpecified
        ''' set True, produce an alicuota element and no baseImponible element. The class never sets
        ''' a flag when its value is assigned.
        ''' </summary>
        Private baseImponibleFieldSpecified As Boolean
        
        Private alicuotaField As Decimal
        
        Private alicuotaFieldSpecified As Boolean
        
        Private importeField As Decimal
        
        Private importeFieldSpecified As Boolean
        
        Private alicuotaIVAField As Decimal
        
        Private alicuotaIVAFieldSpecified As Boolean
        
        ''' <summary>
        ''' tipoIVANulo follows the same optional pattern: until tipoIVANuloSpecified is True
        ''' nothing is sent for it, whatever value is stored.
        ''' </summary>
        Private tipoIVANuloField As TipoIVANulo
        
        Private tipoIVANuloFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codGasto() As Short
            Get
                Return Me.codGastoField
            End Get
            Set
                Me.codGastoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property baseImponible() As Decimal
            Get
                Return Me.baseImponibleField
            End Get
            Set
                Me.baseImponibleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' After deserialization a False flag means the element was absent, which tells it apart
        ''' from an element that carried an explicit 0.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property baseImponibleSpecified() As Boolean
            Get
                Return Me.baseImponibleFieldSpecified
            End Get
            Set
                Me.baseImponibleFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property alicuota() As Decimal
            Get
                Return Me.alicuotaField
            End Get
            Set
                Me.alicuotaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property alicuotaSpecified() As Boolean
            Get
                Return Me.alicuotaFieldSpecified
            End Get
            Set
                Me.alicuotaFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' importe is optional too. The class does not compute it from baseImponible and alicuota,
        ''' so any relation among them is left to the caller.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property importe() As Decimal
            Get
                Return Me.importeField
            End Get
            Set
                Me.importeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property importeSpecified() As Boolean
            Get
                Return Me.importeFieldSpecified
            End Get
            Set
                Me.importeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property alicuotaIVA() As Decimal
            Get
                Return Me.alicuotaIVAField
            End Get
            Set
                Me.alicuotaIVAField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property alicuotaIVASpecified() As Boolean
            Get
                Return Me.alicuotaIVAFieldSpecified
            End Get
            Set
                Me.alicuotaIVAFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoIVANulo() As TipoIVANulo
            Get
                Return Me.tipoIVANuloField
            End Get
            Set
                Me.tipoIVANuloField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tipoIVANuloSpecified() As Boolean
            Get
                Return Me.tipoIVANuloFieldSpecified
            End Get
            Set
                Me.tipoIVANuloFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' TributoSolicitud mirrors GastoSolicitud without the IVA members: codTributo and descripcion
    ''' as plain elements, then baseImponible, alicuota and importe, each gated by its Specified
    ''' flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class TributoSolicitud
        
        ''' <summary>
        ''' codTributo is Short, so assignments outside -32768 to 32767 fail at conversion in the
        ''' same way as nroItemAjustar.
        ''' </summary>
        Private codTributoField As Short
        
        Private descripcionField As String
        
        Private baseImponibleField As Decimal
        
        Private baseImponibleFieldSpecified As Boolean
        
        Private alicuotaField As Decimal
        
        Private alicuotaFieldSpecified As Boolean
        
        Private importeField As Decimal
        
        Private importeFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codTributo() As Short
            Get
                Return Me.codTributoField
            End Get
            Set
                Me.codTributoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property baseImponible() As Decimal
            Get
                Return Me.baseImponibleField
            End Get
            Set
                Me.baseImponibleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property baseImponibleSpecified() As Boolean
            Get
                Return Me.baseImponibleFieldSpecified
            End Get
            Set
                Me.baseImponibleFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property alicuota() As Decimal
            Get
                Return Me.alicuotaField
            End Get
            Set
                Me.alicuotaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property alicuotaSpecified() As Boolean
            Get
                Return Me.alicuotaFieldSpecified
            End Get
            Set
                Me.alicuotaFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' As in GastoSolicitud, importe is stored as given and not derived from the other two
        ''' amounts.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property importe() As Decimal
            Get
                Return Me.importeField
            End Get
            Set
                Me.importeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property importeSpecified() As Boolean
            Get
                Return Me.importeFieldSpecified
            End Get
            Set
                Me.importeFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' ResultadoProductivoAvicolaRespuesta holds fourteen result figures, each with a Specified
    ''' flag that the serializer sets True when the element arrives. A member whose flag is False
    ''' still reads 0, so code using these results should test the flag before treating 0 as a
    ''' reported figure.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ResultadoProductivoAvicolaRespuesta
        
        ''' <summary>
        ''' bbIngresados is Integer, so a value beyond Integer range in the XML makes
        ''' deserialization fail rather than clamp.
        ''' </summary>
        Private bbIngresadosField As Integer
        
        Private bbIngresadosFieldSpecified As Boolean
        
        Private cantidadCabezasAvesVivasSalidasField As Integer
        
        Private cantidadCabezasAvesVivasSalidasFieldSpecified As Boolean
        
        Private cantidadKilosAvesVivasSalidasField As Integer
        
        Private cantidadKilosAvesVivasSalidasFieldSpecified As Boolean
        
        ''' <summary>
        ''' pesoPromedio is read as sent. The class does not derive it from
        ''' cantidadKilosAvesVivasSalidas and cantidadCabezasAvesVivasSalidas, and no check here
        ''' relates the three.
        ''' </summary>
        Private pesoPromedioField As Decimal
        
        Private pesoPromedioFieldSpecified As Boolean
        
        Private cantidadCabezasAvesFaenadasField As Integer
        
        Private cantidadCabezasAvesFaenadasFieldSpecified As Boolean
        
        Private cantidadKilosAvesFaenadasField As Integer
        
        Private cantidadKilosAvesFaenadasFieldSpecified As Boolean
        
        Private cantidadCabezasMortandadField As Integer
        
        Private cantidadCabezasMortandadFieldSpecified As Boolean
        
        ''' <summary>
        ''' porcentajeMortandad is likewise stored as received and not computed from
        ''' cantidadCabezasMortandad or bbIngresados.
        ''' </summary>
        Private porcentajeMortandadField As Decimal
        
        Private porcentajeMortandadFieldSpecified As Boolean
        
        Private edadField As Integer
        
        Private edadFieldSpecified As Boolean
        
        Private diferenciaAvesField As Integer
        
        Private diferenciaAvesFieldSpecified As Boolean
        
        Private porcentajeDiferenciaAvesField As Decimal
        
        Private porcentajeDiferenciaAvesFieldSpecified As Boolean
        
        Private kilosConsumoAlimentoBalanceadoField As Integer
        
        Private kilosConsumoAlimentoBalanceadoFieldSpecified As Boolean
        
        ''' <summary>
        ''' conversion and fep below are Decimal values taken as sent, with no calculation in this
        ''' class.
        ''' </summary>
        Private conversionField As Decimal
        
        Private conversionFieldSpecified As Boolean
        
        Private fepField As Decimal
        
        Private fepFieldSpecified As Boolean
        
        ''' <summary>
        ''' The tag name is the property name, and its exact case must match the element in the
        ''' reply; otherwise the value stays 0 and its flag stays False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property bbIngresados() As Integer
            Get
                Return Me.bbIngresadosField
            End Get
            Set
                Me.bbIngresadosField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer sets this True only when bbIngresados was present. A caller building this
        ''' object by hand must set it for bbIngresados to appear when serializing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property bbIngresadosSpecified() As Boolean
            Get
                Return Me.bbIngresadosFieldSpecified
            End Get
            Set
                Me.bbIngresadosFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadCabezasAvesVivasSalidas() As Integer
            Get
                Return Me.cantidadCabezasAvesVivasSalidasField
            End Get
            Set
                Me.cantidadCabezasAvesVivasSalidasField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadCabezasAvesVivasSalidasSpecified() As Boolean
            Get
                Return Me.cantidadCabezasAvesVivasSalidasFieldSpecified
            End Get
            Set
                Me.cantidadCabezasAvesVivasSalidasFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadKilosAvesVivasSalidas() As Integer
            Get
                Return Me.cantidadKilosAvesVivasSalidasField
            End Get
            Set
                Me.cantidadKilosAvesVivasSalidasField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadKilosAvesVivasSalidasSpecified() As Boolean
            Get
                Return Me.cantidadKilosAvesVivasSalidasFieldSpecified
            End Get
            Set
                Me.cantidadKilosAvesVivasSalidasFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property pesoPromedio() As Decimal
            Get
                Return Me.pesoPromedioField
            End Get
            Set
                Me.pesoPromedioField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pesoPromedioSpecified() As Boolean
            Get
                Return Me.pesoPromedioFieldSpecified
            End Get
            Set
                Me.pesoPromedioFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadCabezasAvesFaenadas() As Integer
            Get
                Return Me.cantidadCabezasAvesFaenadasField
            End Get
            Set
                Me.cantidadCabezasAvesFaenadasField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadCabezasAvesFaenadasSpecified() As Boolean
            Get
                Return Me.cantidadCabezasAvesFaenadasFieldSpecified
            End Get
            Set
                Me.cantidadCabezasAvesFaenadasFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadKilosAvesFaenadas() As Integer
            Get
                Return Me.cantidadKilosAvesFaenadasField
            End Get
            Set
                Me.cantidadKilosAvesFaenadasField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadKilosAvesFaenadasSpecified() As Boolean
            Get
                Return Me.cantidadKilosAvesFaenadasFieldSpecified
            End Get
            Set
                Me.cantidadKilosAvesFaenadasFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadCabezasMortandad() As Integer
            Get
                Return Me.cantidadCabezasMortandadField
            End Get
            Set
                Me.cantidadCabezasMortandadField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadCabezasMortandadSpecified() As Boolean
            Get
                Return Me.cantidadCabezasMortandadFieldSpecified
            End Get
            Set
                Me.cantidadCabezasMortandadFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property porcentajeMortandad() As Decimal
            Get
                Return Me.porcentajeMortandadField
            End Get
            Set
                Me.porcentajeMortandadField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property porcentajeMortandadSpecified() As Boolean
            Get
                Return Me.porcentajeMortandadFieldSpecified
            End Get
            Set
                Me.porcentajeMortandadFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' edad is an Integer with no unit fixed by this class; it is kept as the number received.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property edad() As Integer
            Get
                Return Me.edadField
            End Get
            Set
                Me.edadField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property edadSpecified() As Boolean
            Get
                Return Me.edadFieldSpecified
            End Get
            Set
                Me.edadFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' diferenciaAves is a signed Integer, so negative values pass through as received.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property diferenciaAves() As Integer
            Get
                Return Me.diferenciaAvesField
            End Get
            Set
                Me.diferenciaAvesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property diferenciaAvesSpecified() As Boolean
            Get
                Return Me.diferenciaAvesFieldSpecified
            End Get
            Set
                Me.diferenciaAvesFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property porcentajeDiferenciaAves() As Decimal
            Get
                Return Me.porcentajeDiferenciaAvesField
            End Get
            Set
                Me.porcentajeDiferenciaAvesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property porcentajeDiferenciaAvesSpecified() As Boolean
            Get
                Return Me.porcentajeDiferenciaAvesFieldSpecified
            End Get
            Set
                Me.porcentajeDiferenciaAvesFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is held as an Integer, so a fractional value in the XML fails to parse instead of
        ''' being rounded.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property kilosConsumoAlimentoBalanceado() As Integer
            Get
                Return Me.kilosConsumoAlimentoBalanceadoField
            End Get
            Set
                Me.kilosConsumoAlimentoBalanceadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property kilosConsumoAlimentoBalanceadoSpecified() As Boolean
            Get
                Return Me.kilosConsumoAlimentoBalanceadoFieldSpecified
            End Get
            Set
                Me.kilosConsumoAlimentoBalanceadoFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property conversion() As Decimal
            Get
                Return Me.conversionField
            End Get
            Set
                Me.conversionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property conversionSpecified() As Boolean
            Get
                Return Me.conversionFieldSpecified
            End Get
            Set
                Me.conversionFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is the last optional figure; like the others, its value and fepSpecified are set
        ''' together when the element arrives.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property fep() As Decimal
            Get
                Return Me.fepField
            End Get
            Set
                Me.fepField = value
            End Set
        End Property
        
        ''' <summary>
        ''' As with every flag here, XmlIgnore keeps fepSpecified off the wire, and its name alone
        ''' binds it to fep.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fepSpecified() As Boolean
            Get
                Return Me.fepFieldSpecified
            End Get
            Set
                Me.fepFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
