' Holds data classes that XmlSerializer writes to and reads back from the XML elements of a SOAP
' web service. There is an adjustment-generation request, a lookup request keyed by point of sale,
' voucher type and number, and response types that nest inside each other:
' DatosLiquidacionRespuesta carries a FrigorificoRespuesta, and ItemDetalleLiquidacionRespuesta
' carries a Raza and a LiquidacionCompraAsociada array. Every class is only private fields behind
' plain get/set properties, with no logic or validation, so all behaviour comes from the
' serialization attributes. Most value-type members are paired with an XmlIgnore'd ...Specified
' flag, which decides whether their element is written and records whether it was read.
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
    ''' Every class here carries the same attribute set. Serializable lets runtime formatters copy
    ''' the private fields. DebuggerStepThrough makes the debugger step over these accessors rather
    ''' than into them. DesignerCategory("code") keeps Visual Studio from opening the file in a
    ''' component designer. XmlType places the type in the service's XML namespace. XmlType sets
    ''' only the namespace, so the XML type name is the class name, and renaming a class changes the
    ''' name the serializer uses as well.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class GenerarAjusteSolicitud
        
        ''' <summary>
        ''' No member of this class has a ...Specified companion. Each value-type member is
        ''' therefore written on every serialization whatever it holds, and reference-type members
        ''' are written only when they are not Nothing.
        ''' </summary>
        Private tipoAjusteField As TipoAjuste
        
        ''' <summary>
        ''' If never assigned, this keeps Date's default value, Date.MinValue, and that is what gets
        ''' sent, because nothing suppresses the element.
        ''' </summary>
        Private fechaComprobanteField As Date
        
        ''' <summary>
        ''' Nested request object. When it is left Nothing, the emisor element is omitted entirely
        ''' instead of being written empty.
        ''' </summary>
        Private emisorField As EmisorAjusteSolicitud
        
        ''' <summary>
        ''' The property hands out this same array reference without copying it, so changes made
        ''' through it after assignment also change what gets serialized.
        ''' </summary>
        Private itemDetalleAjusteLiquidacionField() As ItemDetalleAjusteSolicitud
        
        ''' <summary>
        ''' Omitted from the XML when Nothing, like the other class-typed members.
        ''' </summary>
        Private ajusteFinancieroField As AjusteFinancieroSolicitud
        
        ''' <summary>
        ''' Free-text string. Nothing omits the element, while an empty string still writes an empty
        ''' datosAdicionales element, so the two do not produce the same XML.
        ''' </summary>
        Private datosAdicionalesField As String
        
        ''' <summary>
        ''' Form Unqualified, used on every element in this file, writes child elements in no
        ''' namespace while only the enclosing type belongs to the service namespace. Changing it
        ''' would move the children into that namespace and change every element's qualified name.
        ''' </summary>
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
        ''' DataType date makes the serializer write only the calendar day, in xs:date form, so any
        ''' time-of-day part of the value is dropped on the way out.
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
        
        ''' <summary>
        ''' An element name is given here and there is no XmlArray attribute, so each array entry
        ''' becomes its own itemDetalleAjusteLiquidacion element directly under the request, with no
        ''' wrapper element around them. A Nothing or empty array writes no items at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("itemDetalleAjusteLiquidacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemDetalleAjusteLiquidacion() As ItemDetalleAjusteSolicitud()
            Get
                Return Me.itemDetalleAjusteLiquidacionField
            End Get
            Set
                Me.itemDetalleAjusteLiquidacionField = value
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ConsultarLiquidacionPorNroComprobanteSolicitud
        
        ''' <summary>
        ''' All three lookup keys are plain value types with no Specified flag, so all three
        ''' elements are always sent. A key that was never assigned goes out as 0 instead of being
        ''' left out.
        ''' </summary>
        Private puntoVentaField As Integer
        
        ''' <summary>
        ''' Short limits the voucher type to -32,768 through 32,767. Option Strict Off lets an
        ''' Integer be assigned here without an explicit conversion, so the narrowing happens at run
        ''' time rather than being caught by the compiler.
        ''' </summary>
        Private tipoComprobanteField As Short
        
        Private nroComprobanteField As Integer
        
        ''' <summary>
        ''' When reading, a missing element leaves the matching key at 0, and nothing records that
        ''' it was absent, because these members have no Specified companions.
        ''' </summary>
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
        Public Property tipoComprobante() As Short
            Get
                Return Me.tipoComprobanteField
            End Get
            Set
                Me.tipoComprobanteField = value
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ItemDetalleLiquidacionRespuesta
        
        ''' <summary>
        ''' Response line item. Each value-type element is tied to its ...FieldSpecified flag
        ''' through the public ...Specified property. On reading, a present element sets both the
        ''' value and the flag to True, while an absent one leaves the value at its default and the
        ''' flag False. For example, nroItem 0 with nroItemSpecified False means the element never
        ''' arrived, whereas 0 with True means the service sent a literal 0.
        ''' </summary>
        Private nroItemField As Integer
        
        ''' <summary>
        ''' If this object is ever serialized, this flag must be set to True along with nroItem.
        ''' Otherwise the element is skipped even though a value was assigned.
        ''' </summary>
        Private nroItemFieldSpecified As Boolean
        
        ''' <summary>
        ''' Long rather than Integer, so values above Integer's 2,147,483,647 limit still fit.
        ''' </summary>
        Private cuitClienteField As Long
        
        Private cuitClienteFieldSpecified As Boolean
        
        Private codCategoriaField As Integer
        
        Private codCategoriaFieldSpecified As Boolean
        
        Private cantidadField As Integer
        
        Private cantidadFieldSpecified As Boolean
        
        Private cantidadCabezasField As Integer
        
        Private cantidadCabezasFieldSpecified As Boolean
        
        ''' <summary>
        ''' This member is class-typed, so it has no Specified flag. A missing raza element leaves
        ''' it Nothing, and code reading the item has to check for that before using codRaza or
        ''' detalle.
        ''' </summary>
        Private razaField As Raza
        
        Private tipoLiquidacionField As Integer
        
        Private tipoLiquidacionFieldSpecified As Boolean
        
        ''' <summary>
        ''' The amounts in this class use Decimal, which keeps base-10 digits exactly, so values
        ''' read from the XML text are not rounded through binary floating point.
        ''' </summary>
        Private precioUnitarioField As Decimal
        
        Private precioUnitarioFieldSpecified As Boolean
        
        ''' <summary>
        ''' Unlike the Decimal amounts around it, this is a Single with about seven significant
        ''' binary floating-point digits. The rate read from XML may not equal its decimal text
        ''' exactly, and arithmetic on it picks up rounding.
        ''' </summary>
        Private alicuotaIVAField As Single
        
        Private alicuotaIVAFieldSpecified As Boolean
        
        ''' <summary>
        ''' A string with no Specified flag: Nothing versus a value marks whether it is present, and
        ''' its text is taken as-is with no conversion.
        ''' </summary>
        Private tipoIVANuloField As String
        
        ''' <summary>
        ''' Long like cuitCliente, and it has its own Specified flag.
        ''' </summary>
        Private nroTropaField As Long
        
        Private nroTropaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Integer, so only whole kilograms can be held here, while promedioKgVivo and precioKgVivo
        ''' below are Decimal and keep fractions.
        ''' </summary>
        Private cantidadKgVivoField As Integer
        
        Private cantidadKgVivoFieldSpecified As Boolean
        
        Private cantidadPorCorteField As Integer
        
        Private cantidadPorCorteFieldSpecified As Boolean
        
        Private precioRecuperoField As Decimal
        
        Private precioRecuperoFieldSpecified As Boolean
        
        Private codCorteField As Integer
        
        Private codCorteFieldSpecified As Boolean
        
        ''' <summary>
        ''' Another unparsed string. Nothing means the element was absent, and any text the service
        ''' sends is kept unchanged.
        ''' </summary>
        Private unidadMedidaField As String
        
        Private importeBrutoField As Decimal
        
        Private importeBrutoFieldSpecified As Boolean
        
        Private importeIVAField As Decimal
        
        Private importeIVAFieldSpecified As Boolean
        
        ''' <summary>
        ''' promedioKgVivo, promedioUM, rinde and precioKgVivo are stored exactly as received.
        ''' Nothing in this class derives them from cantidad, cantidadKgVivo or the amounts, so
        ''' editing one locally does not update the others.
        ''' </summary>
        Private promedioKgVivoField As Decimal
        
        Private promedioKgVivoFieldSpecified As Boolean
        
        Private promedioUMField As Decimal
        
        Private promedioUMFieldSpecified As Boolean
        
        Private rindeField As Decimal
        
        Private rindeFieldSpecified As Boolean
        
        Private precioKgVivoField As Decimal
        
        Private precioKgVivoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Also a stored value. The class does not compute it as a sum of importeBruto and
        ''' importeIVA, and does not check that it matches them.
        ''' </summary>
        Private importeTotalField As Decimal
        
        Private importeTotalFieldSpecified As Boolean
        
        ''' <summary>
        ''' One item can contain several liquidacionCompraAsociada elements in a row, and the
        ''' serializer gathers them into this array.
        ''' </summary>
        Private liquidacionCompraAsociadaField() As LiquidacionCompraAsociada
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroItem() As Integer
            Get
                Return Me.nroItemField
            End Get
            Set
                Me.nroItemField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer still finds it through
        ''' the name pattern, member name plus Specified, and consults it. Renaming either the flag
        ''' or nroItem breaks that pairing without any compile error.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nroItemSpecified() As Boolean
            Get
                Return Me.nroItemFieldSpecified
            End Get
            Set
                Me.nroItemFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitCliente() As Long
            Get
                Return Me.cuitClienteField
            End Get
            Set
                Me.cuitClienteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitClienteSpecified() As Boolean
            Get
                Return Me.cuitClienteFieldSpecified
            End Get
            Set
                Me.cuitClienteFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codCategoria() As Integer
            Get
                Return Me.codCategoriaField
            End Get
            Set
                Me.codCategoriaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codCategoriaSpecified() As Boolean
            Get
                Return Me.codCategoriaFieldSpecified
            End Get
            Set
                Me.codCategoriaFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' cantidad and cantidadCabezas are separate elements with separate flags. The class
        ''' neither requires nor checks that they agree.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidad() As Integer
            Get
                Return Me.cantidadField
            End Get
            Set
                Me.cantidadField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadSpecified() As Boolean
            Get
                Return Me.cantidadFieldSpecified
            End Get
            Set
                Me.cantidadFieldSpecified = value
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
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadCabezasSpecified() As Boolean
            Get
                Return Me.cantidadCabezasFieldSpecified
            End Get
            Set
                Me.cantidadCabezasFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Reading creates a new Raza from the nested element. Assigning Nothing here makes writing
        ''' skip the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property raza() As Raza
            Get
                Return Me.razaField
            End Get
            Set
                Me.razaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoLiquidacion() As Integer
            Get
                Return Me.tipoLiquidacionField
            End Get
            Set
                Me.tipoLiquidacionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tipoLiquidacionSpecified() As Boolean
            Get
                Return Me.tipoLiquidacionFieldSpecified
            End Get
            Set
                Me.tipoLiquidacionFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property precioUnitario() As Decimal
            Get
                Return Me.precioUnitarioField
            End Get
            Set
                Me.precioUnitarioField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property precioUnitarioSpecified() As Boolean
            Get
                Return Me.precioUnitarioFieldSpecified
            End Get
            Set
                Me.precioUnitarioFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property alicuotaIVA() As Single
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
        Public Property tipoIVANulo() As String
            Get
                Return Me.tipoIVANuloField
            End Get
            Set
                Me.tipoIVANuloField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroTropa() As Long
            Get
                Return Me.nroTropaField
            End Get
            Set
                Me.nroTropaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nroTropaSpecified() As Boolean
            Get
                Return Me.nroTropaFieldSpecified
            End Get
            Set
                Me.nroTropaFieldSpecified = value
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
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cantidadPorCorte() As Integer
            Get
                Return Me.cantidadPorCorteField
            End Get
            Set
                Me.cantidadPorCorteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cantidadPorCorteSpecified() As Boolean
            Get
                Return Me.cantidadPorCorteFieldSpecified
            End Get
            Set
                Me.cantidadPorCorteFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property precioRecupero() As Decimal
            Get
                Return Me.precioRecuperoField
            End Get
            Set
                Me.precioRecuperoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property precioRecuperoSpecified() As Boolean
            Get
                Return Me.precioRecuperoFieldSpecified
            End Get
            Set
                Me.precioRecuperoFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like the other codes in this item, the class stores the number received and does not
        ''' check it against any list of allowed values.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codCorte() As Integer
            Get
                Return Me.codCorteField
            End Get
            Set
                Me.codCorteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codCorteSpecified() As Boolean
            Get
                Return Me.codCorteFieldSpecified
            End Get
            Set
                Me.codCorteFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property unidadMedida() As String
            Get
                Return Me.unidadMedidaField
            End Get
            Set
                Me.unidadMedidaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property importeBruto() As Decimal
            Get
                Return Me.importeBrutoField
            End Get
            Set
                Me.importeBrutoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property importeBrutoSpecified() As Boolean
            Get
                Return Me.importeBrutoFieldSpecified
            End Get
            Set
                Me.importeBrutoFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property importeIVA() As Decimal
            Get
                Return Me.importeIVAField
            End Get
            Set
                Me.importeIVAField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property importeIVASpecified() As Boolean
            Get
                Return Me.importeIVAFieldSpecified
            End Get
            Set
                Me.importeIVAFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property promedioKgVivo() As Decimal
            Get
                Return Me.promedioKgVivoField
            End Get
            Set
                Me.promedioKgVivoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property promedioKgVivoSpecified() As Boolean
            Get
                Return Me.promedioKgVivoFieldSpecified
            End Get
            Set
                Me.promedioKgVivoFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property promedioUM() As Decimal
            Get
                Return Me.promedioUMField
            End Get
            Set
                Me.promedioUMField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property promedioUMSpecified() As Boolean
            Get
                Return Me.promedioUMFieldSpecified
            End Get
            Set
                Me.promedioUMFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property rinde() As Decimal
            Get
                Return Me.rindeField
            End Get
            Set
                Me.rindeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property rindeSpecified() As Boolean
            Get
                Return Me.rindeFieldSpecified
            End Get
            Set
                Me.rindeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting precioKgVivo without also setting precioKgVivoSpecified to True leaves it out of
        ''' any XML written from this object.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property precioKgVivo() As Decimal
            Get
                Return Me.precioKgVivoField
            End Get
            Set
                Me.precioKgVivoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property precioKgVivoSpecified() As Boolean
            Get
                Return Me.precioKgVivoFieldSpecified
            End Get
            Set
                Me.precioKgVivoFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property importeTotal() As Decimal
            Get
                Return Me.importeTotalField
            End Get
            Set
                Me.importeTotalField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property importeTotalSpecified() As Boolean
            Get
                Return Me.importeTotalFieldSpecified
            End Get
            Set
                Me.importeTotalFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same repeated-element mapping as itemDetalleAjusteLiquidacion: there is no wrapper, and
        ''' each array entry becomes one liquidacionCompraAsociada element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("liquidacionCompraAsociada", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property liquidacionCompraAsociada() As LiquidacionCompraAsociada()
            Get
                Return Me.liquidacionCompraAsociadaField
            End Get
            Set
                Me.liquidacionCompraAsociadaField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class Raza
        
        ''' <summary>
        ''' codRaza has no Specified flag, so whenever a Raza is written its code is included, as 0
        ''' if unassigned. detalle is omitted when it is Nothing.
        ''' </summary>
        Private codRazaField As Short
        
        Private detalleField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codRaza() As Short
            Get
                Return Me.codRazaField
            End Get
            Set
                Me.codRazaField = value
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
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class DTERespuesta
        
        ''' <summary>
        ''' Both identifiers are kept as String, so leading zeros, dashes or letters survive the
        ''' round trip exactly instead of being parsed as numbers.
        ''' </summary>
        Private nroDTEField As String
        
        Private nroRenspaField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroDTE() As String
            Get
                Return Me.nroDTEField
            End Get
            Set
                Me.nroDTEField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroRenspa() As String
            Get
                Return Me.nroRenspaField
            End Get
            Set
                Me.nroRenspaField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class GuiaRespuesta
        
        ''' <summary>
        ''' The only member of this class. A GuiaRespuesta whose nroGuia is Nothing still writes its
        ''' own element, just without a nroGuia child.
        ''' </summary>
        Private nroGuiaField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroGuia() As String
            Get
                Return Me.nroGuiaField
            End Get
            Set
                Me.nroGuiaField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class FrigorificoRespuesta
        
        ''' <summary>
        ''' cuit and nroPlanta have Specified flags. razonSocial has none, because a Nothing string
        ''' already marks it as absent.
        ''' </summary>
        Private cuitField As Long
        
        Private cuitFieldSpecified As Boolean
        
        Private razonSocialField As String
        
        Private nroPlantaField As Integer
        
        Private nroPlantaFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitSpecified() As Boolean
            Get
                Return Me.cuitFieldSpecified
            End Get
            Set
                Me.cuitFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property razonSocial() As String
            Get
                Return Me.razonSocialField
            End Get
            Set
                Me.razonSocialField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroPlanta() As Integer
            Get
                Return Me.nroPlantaField
            End Get
            Set
                Me.nroPlantaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nroPlantaSpecified() As Boolean
            Get
                Return Me.nroPlantaFieldSpecified
            End Get
            Set
                Me.nroPlantaFieldSpecified = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class DatosLiquidacionRespuesta
        
        ''' <summary>
        ''' Every date in this block has a Specified flag, so a missing date can be told apart from
        ''' Date.MinValue, which is what the field holds when its element is absent.
        ''' </summary>
        Private fechaComprobanteField As Date
        
        Private fechaComprobanteFieldSpecified As Boolean
        
        Private fechaOperacionField As Date
        
        Private fechaOperacionFieldSpecified As Boolean
        
        Private lugarRealizacionField As String
        
        Private codMotivoField As Integer
        
        Private codMotivoFieldSpecified As Boolean
        
        Private fechaRecepcionField As Date
        
        Private fechaRecepcionFieldSpecified As Boolean
        
        Private fechaFaenaField As Date
        
        Private fechaFaenaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Nested FrigorificoRespuesta. It is Nothing when the response has no frigorifico element,
        ''' so check for Nothing before reading its cuit or nroPlanta.
        ''' </summary>
        Private frigorificoField As FrigorificoRespuesta
        
        ''' <summary>
        ''' Because of DataType date, the value is parsed from xs:date text and comes back with its
        ''' time set to midnight.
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
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fechaComprobanteSpecified() As Boolean
            Get
                Return Me.fechaComprobanteFieldSpecified
            End Get
            Set
                Me.fechaComprobanteFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaOperacion() As Date
            Get
                Return Me.fechaOperacionField
            End Get
            Set
                Me.fechaOperacionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fechaOperacionSpecified() As Boolean
            Get
                Return Me.fechaOperacionFieldSpecified
            End Get
            Set
                Me.fechaOperacionFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property lugarRealizacion() As String
            Get
                Return Me.lugarRealizacionField
            End Get
            Set
                Me.lugarRealizacionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' An absent codMotivo element leaves the value at 0, so use codMotivoSpecified to tell
        ''' whether a code was actually sent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codMotivo() As Integer
            Get
                Return Me.codMotivoField
            End Get
            Set
                Me.codMotivoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codMotivoSpecified() As Boolean
            Get
                Return Me.codMotivoFieldSpecified
            End Get
            Set
                Me.codMotivoFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaRecepcion() As Date
            Get
                Return Me.fechaRecepcionField
            End Get
            Set
                Me.fechaRecepcionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fechaRecepcionSpecified() As Boolean
            Get
                Return Me.fechaRecepcionFieldSpecified
            End Get
            Set
                Me.fechaRecepcionFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaFaena() As Date
            Get
                Return Me.fechaFaenaField
            End Get
            Set
                Me.fechaFaenaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fechaFaenaSpecified() As Boolean
            Get
                Return Me.fechaFaenaFieldSpecified
            End Get
            Set
                Me.fechaFaenaFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Assigning Nothing omits the frigorifico element when writing. A non-Nothing object is
        ''' written even if all of its own members are empty.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property frigorifico() As FrigorificoRespuesta
            Get
                Return Me.frigorificoField
            End Get
            Set
                Me.frigorificoField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Public Class ReceptorRespuesta
        
        ''' <summary>
        ''' In this receiver block, the numeric codes and identifiers use Specified flags, while the
        ''' names, address text and tax-status strings rely on Nothing to show they are absent.
        ''' </summary>
        Private cuitField As Long
        
        Private cuitFieldSpecified As Boolean
        
        Private nombreField As String
        
        Private codCaracterField As Integer
        
        Private codCaracterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Kept as String, so any format the service uses comes through unparsed.
        ''' </summary>
        Private iibbField As String
        
        Private fechaInicioActividadesField As Date
        
        Private fechaInicioActividadesFieldSpecified As Boolean
        
        Private nroRenspaField As String
        
        ''' <summary>
        ''' Integer with a Specified flag. An absent element reads as 0 with nroRUCASpecified False.
        ''' </summary>
        Private nroRUCAField As Integer
        
        Private nroRUCAFieldSpecified As Boolean
        
        ''' <summary>
        ''' cuitAutorizado and nombreAutorizado sit side by side, but nothing here links them, so
        ''' either one can be present without the other.
        ''' </summary>
        Private cuitAutorizadoField As Long
        
        Private cuitAutorizadoFieldSpecified As Boolean
        
        Private nombreAutorizadoField As String
        
        Private situacionIVAField As String
        
        Private domicilioField As String
        
        Private nombreLocalidadField As String
        
        Private codProvinciaField As Integer
        
        Private codProvinciaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Because this is an Integer, postal code text such as 0123 parses to 123 and loses its
        ''' leading zero. Text containing anything other than a number makes deserialization fail.
        ''' </summary>
        Private codigoPostalField As Integer
        
        Private codigoPostalFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitSpecified() As Boolean
            Get
                Return Me.cuitFieldSpecified
            End Get
            Set
                Me.cuitFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nombre() As String
            Get
                Return Me.nombreField
            End Get
            Set
                Me.nombreField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codCaracter() As Integer
            Get
                Return Me.codCaracterField
            End Get
            Set
                Me.codCaracterField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codCaracterSpecified() As Boolean
            Get
                Return Me.codCaracterFieldSpecified
            End Get
            Set
                Me.codCaracterFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property iibb() As String
            Get
                Return Me.iibbField
            End Get
            Set
                Me.iibbField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because of DataType date, only the day is exchanged, so a time-of-day part set on the
        ''' value is lost when written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaInicioActividades() As Date
            Get
                Return Me.fechaInicioActividadesField
            End Get
            Set
                Me.fechaInicioActividadesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fechaInicioActividadesSpecified() As Boolean
            Get
                Return Me.fechaInicioActividadesFieldSpecified
            End Get
            Set
                Me.fechaInicioActividadesFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroRenspa() As String
            Get
                Return Me.nroRenspaField
            End Get
            Set
                Me.nroRenspaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroRUCA() As Integer
            Get
                Return Me.nroRUCAField
            End Get
            Set
                Me.nroRUCAField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nroRUCASpecified() As Boolean
            Get
                Return Me.nroRUCAFieldSpecified
            End Get
            Set
                Me.nroRUCAFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitAutorizado() As Long
            Get
                Return Me.cuitAutorizadoField
            End Get
            Set
                Me.cuitAutorizadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitAutorizadoSpecified() As Boolean
            Get
                Return Me.cuitAutorizadoFieldSpecified
            End Get
            Set
                Me.cuitAutorizadoFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nombreAutorizado() As String
            Get
                Return Me.nombreAutorizadoField
            End Get
            Set
                Me.nombreAutorizadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property situacionIVA() As String
            Get
                Return Me.situacionIVAField
            End Get
            Set
                Me.situacionIVAField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domicilio() As String
            Get
                Return Me.domicilioField
            End Get
            Set
                Me.domicilioField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nombreLocalidad() As String
            Get
                Return Me.nombreLocalidadField
            End Get
            Set
                Me.nombreLocalidadField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codProvincia() As Integer
            Get
                Return Me.codProvinciaField
            End Get
            Set
                Me.codProvinciaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codProvinciaSpecified() As Boolean
            Get
                Return Me.codProvinciaFieldSpecified
            End Get
            Set
                Me.codProvinciaFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codigoPostal() As Integer
            Get
                Return Me.codigoPostalField
            End Get
            Set
                Me.codigoPostalField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codigoPostalSpecified() As Boolean
            Get
                Return Me.codigoPostalFieldSpecified
            End Get
            Set
                Me.codigoPostalFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
