' Defines the XML request and response shapes for a liquidation web service, mapped onto the
' service's XML namespace by System.Xml.Serialization attributes. Callers fill request objects,
' and the serializer turns them into element trees: EmisorSolicitud nests inside
' GenerarLiquidacionSolicitud, and two small query requests sit alongside. Response objects are
' filled by the serializer from reply XML. Each response class carries an errores wrapper and a
' metadata element, and all but ConsultarUltNroComprobantePorPtoVtaRespuesta return their data as
' flattened CodigoDescripcion lists. No class holds logic: each property only reads or writes its
' private backing field, so no value is checked before it is sent.
Imports System.Xml.Serialization

Namespace BaseForms.WSLSP

''' <summary>
''' Issuer data for a liquidation request, written as the emisor child of
''' GenerarLiquidacionSolicitud. XmlType puts the type in the service namespace, while each element
''' below is Unqualified, so child elements carry no namespace of their own. XmlSerializer normally
''' writes members in declaration order, so reordering these properties can change the element
''' sequence the service receives. DebuggerStepThrough makes the debugger step over these accessors,
''' and DesignerCategory("code") keeps the class out of the visual designer.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")> _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class EmisorSolicitud
    
    ''' <summary>
    ''' Integer value type with no Specified companion, so the element is always emitted; an
    ''' instance nobody filled in sends 0.
    ''' </summary>
    Private puntoVentaField As Integer
    
    ''' <summary>
    ''' Short holds only -32768 to 32767; converting a larger Integer with CShort before assigning
    ''' here throws OverflowException.
    ''' </summary>
    Private tipoComprobanteField As Short
    
    ''' <summary>
    ''' Integer here, while ConsultarUltNroComprobantePorPtoVtaRespuesta returns a Long; a number
    ''' read from there must fit Int32 (at most 2147483647) before it is stored here, or CInt throws
    ''' OverflowException.
    ''' </summary>
    Private nroComprobanteField As Integer
    
    ''' <summary>
    ''' Always written like the other value fields; 0 is sent when it is left unset.
    ''' </summary>
    Private codCaracterField As Short
    
    ''' <summary>
    ''' Serialized through a property marked DataType "date"; an unset field still goes out as
    ''' Date.MinValue rather than being left out.
    ''' </summary>
    Private fechaInicioActividadesField As Date
    
    ''' <summary>
    ''' A String left as Nothing makes XmlSerializer omit the iibb element, while an empty string
    ''' writes an empty element; the two reach the service differently.
    ''' </summary>
    Private iibbField As String
    
    ''' <summary>
    ''' Written only when nroRUCAFieldSpecified is True; otherwise the element is left out whatever
    ''' number this field holds.
    ''' </summary>
    Private nroRUCAField As Long
    
    ''' <summary>
    ''' Read by XmlSerializer through the nroRUCASpecified property by the "&lt;member&gt;Specified"
    ''' naming convention; on deserialization the serializer sets it to True when the element is
    ''' present.
    ''' </summary>
    Private nroRUCAFieldSpecified As Boolean
    
    ''' <summary>
    ''' Same Nothing-versus-empty rule as iibbField: Nothing omits the element.
    ''' </summary>
    Private nroRenspaField As String
    
    ''' <summary>
    ''' Optional like nroRUCA: it reaches the XML only when cuitAutorizadoFieldSpecified is True.
    ''' </summary>
    Private cuitAutorizadoField As Long
    
    ''' <summary>
    ''' Defaults to False, so a fresh instance sends no cuitAutorizado element until this flag is
    ''' set.
    ''' </summary>
    Private cuitAutorizadoFieldSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property puntoVenta() As Integer
        Get
            ' Returns the stored value as is; no range check exists anywhere on this path.
            Return Me.puntoVentaField
        End Get
        Set
            ' Stored without validation; a zero or negative point-of-sale number is sent exactly
            ' as given.
            Me.puntoVentaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property tipoComprobante() As Short
        Get
            Return Me.tipoComprobanteField
        End Get
        Set
            Me.tipoComprobanteField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property nroComprobante() As Integer
        Get
            ' Integer result; see the backing field for the Long mismatch with the last-number
            ' response.
            Return Me.nroComprobanteField
        End Get
        Set
            Me.nroComprobanteField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property codCaracter() As Short
        Get
            Return Me.codCaracterField
        End Get
        Set
            Me.codCaracterField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
    Public Property fechaInicioActividades() As Date
        Get
            ' DataType "date" makes the serializer write only the calendar part in xs:date form,
            ' so a value carrying 15:30 as its time is sent as the bare date and the time is lost.
            Return Me.fechaInicioActividadesField
        End Get
        Set
            Me.fechaInicioActividadesField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property iibb() As String
        Get
            ' Nothing is returned until a caller sets it, and that leaves the element absent from
            ' the request.
            Return Me.iibbField
        End Get
        Set
            Me.iibbField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property nroRUCA() As Long
        Get
            ' Returns the number even when nroRUCASpecified is False, so reading this does not
            ' tell whether it will be sent.
            Return Me.nroRUCAField
        End Get
        Set
            ' Assigning a number does not raise the Specified flag; the caller must also set
            ' nroRUCASpecified to True or the value is left out.
            Me.nroRUCAField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property nroRUCASpecified() As Boolean
        Get
            ' XmlIgnore keeps this flag from becoming an element of its own; the serializer
            ' consults it only to decide whether nroRUCA is written.
            Return Me.nroRUCAFieldSpecified
        End Get
        Set
            ' Setting False after a number was assigned removes nroRUCA from the output without
            ' clearing the stored number.
            Me.nroRUCAFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property nroRenspa() As String
        Get
            Return Me.nroRenspaField
        End Get
        Set
            Me.nroRenspaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property cuitAutorizado() As Long
        Get
            ' As with nroRUCA, a non-zero value here does not by itself mean it will be
            ' serialized.
            Return Me.cuitAutorizadoField
        End Get
        Set
            ' Must be paired with cuitAutorizadoSpecified = True; on its own this assignment has
            ' no effect on the XML.
            Me.cuitAutorizadoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property cuitAutorizadoSpecified() As Boolean
        Get
            ' Not serialized itself because of XmlIgnore; it only gates the cuitAutorizado
            ' element.
            Return Me.cuitAutorizadoFieldSpecified
        End Get
        Set
            Me.cuitAutorizadoFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class GenerarLiquidacionSolicitud
    
    ''' <summary>
    ''' Root request of the liquidation operation; it is always written first because it is the
    ''' value-typed operation code, 0 when unset.
    ''' </summary>
    Private codOperacionField As Short
    
    ''' <summary>
    ''' Holds a reference to an EmisorSolicitud; Nothing omits the whole emisor element.
    ''' </summary>
    Private emisorField As EmisorSolicitud
    
    ''' <summary>
    ''' Receptor data as a ReceptorSolicitud reference; left Nothing, no receptor element is
    ''' written.
    ''' </summary>
    Private receptorField As ReceptorSolicitud
    
    ''' <summary>
    ''' Single DatosLiquidacionSolicitud reference, written as one datosLiquidacion element when
    ''' set.
    ''' </summary>
    Private datosLiquidacionField As DatosLiquidacionSolicitud
    
    ''' <summary>
    ''' XmlElement("guia") on an array flattens it: no wrapper is written, and each entry becomes a
    ''' sibling guia element, so three entries give three consecutive guia elements, while Nothing
    ''' or an empty array gives none.
    ''' </summary>
    Private guiaField() As GuiaSolicitud
    
    ''' <summary>
    ''' Flattened like guiaField, one dte element per entry.
    ''' </summary>
    Private dteField() As DTESolicitud
    
    ''' <summary>
    ''' Flattened; each RemitoSolicitud entry becomes its own remito element.
    ''' </summary>
    Private remitoField() As RemitoSolicitud
    
    ''' <summary>
    ''' Flattened list of detail lines, written in array order as repeated itemDetalleLiquidacion
    ''' elements.
    ''' </summary>
    Private itemDetalleLiquidacionField() As ItemDetalleLiquidacionSolicitud
    
    ''' <summary>
    ''' Flattened list written as repeated gasto elements; Nothing writes none.
    ''' </summary>
    Private gastoField() As GastoSolicitud
    
    ''' <summary>
    ''' Flattened list written as repeated tributo elements, in the same shape as the other arrays.
    ''' </summary>
    Private tributoField() As TributoSolicitud
    
    ''' <summary>
    ''' Free text; Nothing omits the element and an empty string writes an empty one.
    ''' </summary>
    Private datosAdicionalesField As String

    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property codOperacion() As Short
        Get
            Return Me.codOperacionField
        End Get
        Set
            Me.codOperacionField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property emisor() As EmisorSolicitud
        Get
            ' Returns the same EmisorSolicitud instance, not a copy, so changes made through it
            ' alter this request.
            Return Me.emisorField
        End Get
        Set
            ' Replaces the reference; the previous EmisorSolicitud is no longer part of the
            ' request.
            Me.emisorField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property receptor() As ReceptorSolicitud
        Get
            Return Me.receptorField
        End Get
        Set
            Me.receptorField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property datosLiquidacion() As DatosLiquidacionSolicitud
        Get
            Return Me.datosLiquidacionField
        End Get
        Set
            Me.datosLiquidacionField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("guia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property guia() As GuiaSolicitud()
        Get
            ' Returns the stored array itself, so editing its entries changes what will be
            ' serialized.
            Return Me.guiaField
        End Get
        Set
            ' Arrays have no append; adding a guia means building a larger array (for example with
            ' ReDim Preserve) and assigning it here.
            Me.guiaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property dte() As DTESolicitud()
        Get
            Return Me.dteField
        End Get
        Set
            Me.dteField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("remito", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property remito() As RemitoSolicitud()
        Get
            Return Me.remitoField
        End Get
        Set
            Me.remitoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("itemDetalleLiquidacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property itemDetalleLiquidacion() As ItemDetalleLiquidacionSolicitud()
        Get
            ' Order of the returned array is the order in which itemDetalleLiquidacion elements
            ' are written.
            Return Me.itemDetalleLiquidacionField
        End Get
        Set
            Me.itemDetalleLiquidacionField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("gasto", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property gasto() As GastoSolicitud()
        Get
            Return Me.gastoField
        End Get
        Set
            Me.gastoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tributo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property tributo() As TributoSolicitud()
        Get
            ' Returns Nothing if no array was ever assigned; callers must check that before
            ' reading Length.
            Return Me.tributoField
        End Get
        Set
            Me.tributoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property datosAdicionales() As String
        Get
            ' Returned unchanged; no trimming or length limit is applied.
            Return Me.datosAdicionalesField
        End Get
        Set
            Me.datosAdicionalesField = value
        End Set
    End Property
End Class


''' <summary>
''' Reply to the tribute query: three flattened CodigoDescripcion lists (general, porcino, avicola),
''' the errores wrapper and metadata, all filled in by the serializer from the reply XML.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarTributosRespuesta
    
    ''' <summary>
    ''' Filled from repeated tributo elements; if the reply has none, this stays Nothing rather than
    ''' becoming an empty array.
    ''' </summary>
    Private tributoField() As CodigoDescripcion
    
    ''' <summary>
    ''' Separate element name from tributo, so a reply can fill any subset of the three lists; each
    ''' needs its own Nothing check.
    ''' </summary>
    Private tributoPorcinoField() As CodigoDescripcion
    
    Private tributoAvicolaField() As CodigoDescripcion
    
    ''' <summary>
    ''' Unlike the flattened lists, errores is an XmlArray: a single errores element wraps the error
    ''' items.
    ''' </summary>
    Private erroresField() As CodigoDescripcion
    
    ''' <summary>
    ''' Metadata reference; Nothing when the reply carries no metadata element.
    ''' </summary>
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tributo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property tributo() As CodigoDescripcion()
        Get
            ' Nothing when the reply had no tributo elements, so loops over it need a guard.
            Return Me.tributoField
        End Get
        Set
            Me.tributoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tributoPorcino", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property tributoPorcino() As CodigoDescripcion()
        Get
            Return Me.tributoPorcinoField
        End Get
        Set
            Me.tributoPorcinoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tributoAvicola", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property tributoAvicola() As CodigoDescripcion()
        Get
            Return Me.tributoAvicolaField
        End Get
        Set
            Me.tributoAvicolaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            ' IsNullable False on the item means a Nothing entry gets no error element, rather
            ' than one marked xsi:nil.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class

''' <summary>
''' Reply to the expense query: one flattened gasto list plus the shared errores and metadata pair.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarGastosRespuesta
    
    ''' <summary>
    ''' Repeated gasto elements collect here in document order; none present leaves it Nothing.
    ''' </summary>
    Private gastoField() As CodigoDescripcion
    
    ''' <summary>
    ''' Wrapped list read from errores/error elements; stays Nothing if the reply has no errores
    ''' element.
    ''' </summary>
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("gasto", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property gasto() As CodigoDescripcion()
        Get
            ' Same reference the serializer filled; callers that modify it change the response
            ' object.
            Return Me.gastoField
        End Get
        Set
            Me.gastoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Check this for Nothing and for entries before trusting gasto, since both can arrive
            ' in one reply.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class


''' <summary>
''' Reply to the cuts query, with separate general and porcino lists next to errores and metadata.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarCortesRespuesta
    
    ''' <summary>
    ''' Filled from repeated corte elements; absent elements leave it Nothing.
    ''' </summary>
    Private corteField() As CodigoDescripcion
    
    ''' <summary>
    ''' Distinct porcino list; a reply that fills only corte leaves this Nothing.
    ''' </summary>
    Private cortePorcinoField() As CodigoDescripcion
    
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("corte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property corte() As CodigoDescripcion()
        Get
            Return Me.corteField
        End Get
        Set
            Me.corteField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("cortePorcino", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property cortePorcino() As CodigoDescripcion()
        Get
            Return Me.cortePorcinoField
        End Get
        Set
            Me.cortePorcinoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Items appear as error elements inside a single errores element, per the XmlArrayItem
            ' name.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class

''' <summary>
''' Reply to the breeds query: raza and razaPorcina lists plus errores and metadata.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarRazasRespuesta
    
    ''' <summary>
    ''' Flattened raza elements; the order of the array follows their order in the reply.
    ''' </summary>
    Private razaField() As CodigoDescripcion
    
    ''' <summary>
    ''' Separate razaPorcina elements land here independently of razaField.
    ''' </summary>
    Private razaPorcinaField() As CodigoDescripcion
    
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("raza", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property raza() As CodigoDescripcion()
        Get
            Return Me.razaField
        End Get
        Set
            Me.razaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("razaPorcina", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property razaPorcina() As CodigoDescripcion()
        Get
            Return Me.razaPorcinaField
        End Get
        Set
            Me.razaPorcinaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Same wrapped error layout as the other responses in this namespace.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class


''' <summary>
''' Reply to the reasons query, split into general, porcino and avicola lists.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarMotivosRespuesta
    
    ''' <summary>
    ''' Flattened motivo elements; Nothing when the reply has none.
    ''' </summary>
    Private motivoField() As CodigoDescripcion
    
    Private motivoPorcinoField() As CodigoDescripcion
    
    ''' <summary>
    ''' Avicola list filled only from motivoAvicola elements; the other two lists are unaffected by
    ''' it.
    ''' </summary>
    Private motivoAvicolaField() As CodigoDescripcion
    
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("motivo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property motivo() As CodigoDescripcion()
        Get
            Return Me.motivoField
        End Get
        Set
            Me.motivoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("motivoPorcino", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property motivoPorcino() As CodigoDescripcion()
        Get
            Return Me.motivoPorcinoField
        End Get
        Set
            Me.motivoPorcinoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("motivoAvicola", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property motivoAvicola() As CodigoDescripcion()
        Get
            Return Me.motivoAvicolaField
        End Get
        Set
            Me.motivoAvicolaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Wrapped errores list; IsNullable False on its items as elsewhere.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class

''' <summary>
''' Request for categories filtered by reason: both values are value types without Specified flags,
''' so both are always sent, as 0 when not set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarCategoriasPorMotivoSolicitud
    
    ''' <summary>
    ''' Integer key; a Short motivo from elsewhere widens into it implicitly, but nothing here
    ''' checks that the code exists.
    ''' </summary>
    Private especieField As Integer
    
    ''' <summary>
    ''' Short, so a reason code from a reply must fit -32768 to 32767 before assignment, or CShort
    ''' throws OverflowException.
    ''' </summary>
    Private motivoField As Short
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property especie() As Integer
        Get
            ' Plain read of the stored key with no defaulting beyond 0.
            Return Me.especieField
        End Get
        Set
            Me.especieField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property motivo() As Short
        Get
            ' Returns 0 when never set, and that 0 is still serialized.
            Return Me.motivoField
        End Get
        Set
            Me.motivoField = value
        End Set
    End Property
End Class


''' <summary>
''' Reply to the categories query, with categoria, categoriaPorcina and categoriaAvicola lists plus
''' errores and metadata.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")> _
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")> _
Public Class ConsultarCategoriasRespuesta

    ''' <summary>
    ''' Filled from repeated categoria elements; stays Nothing when none arrive.
    ''' </summary>
    Private categoriaField() As CodigoDescripcion

    Private categoriaPorcinaField() As CodigoDescripcion

    ''' <summary>
    ''' Avicola variant; Nothing unless the reply carries categoriaAvicola elements.
    ''' </summary>
    Private categoriaAvicolaField() As CodigoDescripcion

    Private erroresField() As CodigoDescripcion

    Private metadataField As Metadata

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("categoria", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property categoria() As CodigoDescripcion()
        Get
            Return Me.categoriaField
        End Get
        Set
            Me.categoriaField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("categoriaPorcina", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property categoriaPorcina() As CodigoDescripcion()
        Get
            Return Me.categoriaPorcinaField
        End Get
        Set
            Me.categoriaPorcinaField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("categoriaAvicola", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property categoriaAvicola() As CodigoDescripcion()
        Get
            Return Me.categoriaAvicolaField
        End Get
        Set
            Me.categoriaAvicolaField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Wrapped errores/error list; Nothing when the reply has no errores element.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class


''' <summary>
''' Reply to the participant-role query, with caracter, caracterPorcino and caracterAvicola lists
''' and the shared errores and metadata.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarCaracteresParticipanteRespuesta
    
    ''' <summary>
    ''' Flattened caracter elements in reply order.
    ''' </summary>
    Private caracterField() As CodigoDescripcion
    
    ''' <summary>
    ''' Porcino list read from its own element name, separate from caracterField.
    ''' </summary>
    Private caracterPorcinoField() As CodigoDescripcion
    
    Private caracterAvicolaField() As CodigoDescripcion
    
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("caracter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property caracter() As CodigoDescripcion()
        Get
            Return Me.caracterField
        End Get
        Set
            Me.caracterField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("caracterPorcino", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property caracterPorcino() As CodigoDescripcion()
        Get
            Return Me.caracterPorcinoField
        End Get
        Set
            Me.caracterPorcinoField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("caracterAvicola", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property caracterAvicola() As CodigoDescripcion()
        Get
            Return Me.caracterAvicolaField
        End Get
        Set
            Me.caracterAvicolaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Check before using the role lists, since an error reply may leave them Nothing.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class

''' <summary>
''' Reply to the liquidation-type query: one tipoLiquidacion list plus errores and metadata.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarTiposLiquidacionRespuesta
    
    ''' <summary>
    ''' Repeated tipoLiquidacion elements collect here; none present leaves Nothing.
    ''' </summary>
    Private tipoLiquidacionField() As CodigoDescripcion
    
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tipoLiquidacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property tipoLiquidacion() As CodigoDescripcion()
        Get
            Return Me.tipoLiquidacionField
        End Get
        Set
            Me.tipoLiquidacionField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Same wrapped error list as in the other responses.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class


''' <summary>
''' Reply to the voucher-type query: one tipoComprobante list plus errores and metadata.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarTiposComprobanteRespuesta
    
    ''' <summary>
    ''' Holds CodigoDescripcion entries, while requests use a Short tipoComprobante, so a chosen
    ''' entry must be converted to Short before use in a request.
    ''' </summary>
    Private tipoComprobanteField() As CodigoDescripcion
    
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("tipoComprobante", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property tipoComprobante() As CodigoDescripcion()
        Get
            Return Me.tipoComprobanteField
        End Get
        Set
            Me.tipoComprobanteField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Nothing unless the reply contains an errores element.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class

''' <summary>
''' Reply to the operations query, with operacion, operacionPorcina and operacionAvicola lists.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarOperacionesRespuesta
    
    ''' <summary>
    ''' Flattened operacion elements; GenerarLiquidacionSolicitud.codOperacion is a Short, so a
    ''' chosen code needs conversion.
    ''' </summary>
    Private operacionField() As CodigoDescripcion
    
    Private operacionPorcinaField() As CodigoDescripcion
    
    ''' <summary>
    ''' Avicola list; empty replies leave it Nothing, not zero-length.
    ''' </summary>
    Private operacionAvicolaField() As CodigoDescripcion
    
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("operacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property operacion() As CodigoDescripcion()
        Get
            Return Me.operacionField
        End Get
        Set
            Me.operacionField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("operacionPorcina", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property operacionPorcina() As CodigoDescripcion()
        Get
            Return Me.operacionPorcinaField
        End Get
        Set
            Me.operacionPorcinaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("operacionAvicola", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property operacionAvicola() As CodigoDescripcion()
        Get
            Return Me.operacionAvicolaField
        End Get
        Set
            Me.operacionAvicolaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Wrapped errores list, read the same way as in every other response class here.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class

''' <summary>
''' Reply to the last-number query: a single Long value instead of a list, plus errores and
''' metadata.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarUltNroComprobantePorPtoVtaRespuesta
    
    ''' <summary>
    ''' Long value type: if the reply omits nroComprobante, this stays 0, and an error reply cannot
    ''' be told apart by this field alone, so check errores too.
    ''' </summary>
    Private nroComprobanteField As Long
    
    ''' <summary>
    ''' Wrapped error list; inspect it before trusting nroComprobanteField.
    ''' </summary>
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property nroComprobante() As Long
        Get
            ' Long result; narrowing it into EmisorSolicitud.nroComprobante (Integer) throws
            ' OverflowException above 2147483647.
            Return Me.nroComprobanteField
        End Get
        Set
            Me.nroComprobanteField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property errores() As CodigoDescripcion()
        Get
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property metadata() As Metadata
        Get
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class

''' <summary>
''' Request keyed by point of sale and voucher type; both fields have the same types as in
''' EmisorSolicitud, so values copy across directly.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarUltNroComprobantePorPtoVtaSolicitud
    
    ''' <summary>
    ''' Always written, 0 when unset, since there is no Specified flag.
    ''' </summary>
    Private puntoVentaField As Integer
    
    ''' <summary>
    ''' Short voucher type, matching EmisorSolicitud.tipoComprobante.
    ''' </summary>
    Private tipoComprobanteField As Short
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property puntoVenta() As Integer
        Get
            ' Plain read; no check that the point of sale exists.
            Return Me.puntoVentaField
        End Get
        Set
            Me.puntoVentaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property tipoComprobante() As Short
        Get
            ' Returns 0 when never assigned, and that 0 is sent.
            Return Me.tipoComprobanteField
        End Get
        Set
            Me.tipoComprobanteField = value
        End Set
    End Property
End Class

''' <summary>
''' Reply to the point-of-sale query: one flattened puntoVenta list plus errores and metadata.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
Public Class ConsultarPuntosVentaRespuesta
    
    ''' <summary>
    ''' Entries are CodigoDescripcion, not Integer like puntoVenta in the requests, so a chosen
    ''' entry must be converted before it is used in ConsultarUltNroComprobantePorPtoVtaSolicitud.
    ''' </summary>
    Private puntoVentaField() As CodigoDescripcion
    
    Private erroresField() As CodigoDescripcion
    
    Private metadataField As Metadata
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("puntoVenta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property puntoVenta() As CodigoDescripcion()
        Get
            ' Nothing when the reply lists no points of sale; guard before iterating.
            Return Me.puntoVentaField
        End Get
        Set
            Me.puntoVentaField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
    Public Property errores() As CodigoDescripcion()
        Get
            ' Wrapped errores list with error items.
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property metadata() As Metadata
        Get
            ' Metadata reference as filled by the serializer; Nothing when that element is missing
            ' from the reply.
            Return Me.metadataField
        End Get
        Set
            Me.metadataField = value
        End Set
    End Property
End Class
End Namespace
