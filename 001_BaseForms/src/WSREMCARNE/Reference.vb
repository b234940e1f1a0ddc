' Defines the data classes that XmlSerializer maps to and from a service's XML messages: a
' diagnostic reply holding three server fields, code-and-description pairs, and the reply of a
' remito query that nests the remito with its trip, vehicle, goods lines and contingencies. The
' classes hold no logic; each property only reads or writes its private backing field, so all
' behavior comes from the serialization attributes. Every class shares one XmlType namespace,
' while child elements are written unqualified. Many value-typed properties are paired with an
' XmlIgnore Boolean named after them plus Specified, which decides whether the element is written
' and reports whether it was read.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSREMCARNE

    ''' <summary>
    ''' Wraps one dummyReturn element. When dummyReturn is Nothing the element is left out on
    ''' serialization, and after deserialization it stays Nothing if the reply had no such element.
    ''' DebuggerStepThrough makes step-into skip these accessors, and SerializableAttribute marks
    ''' instances for runtime serialization as well as XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class DummyResponseType

        Private dummyReturnField As DummyReturnType

        ''' <summary>
        ''' Unqualified form means the child element is written without a namespace prefix, as a
        ''' plain dummyReturn tag. On reading it is matched only under that name with no namespace,
        ''' so a reply that qualifies the element would leave this property Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dummyReturn() As DummyReturnType
            Get
                Return Me.dummyReturnField
            End Get
            Set(ByVal value As DummyReturnType)
                Me.dummyReturnField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Three independent strings, each Nothing when the reply omits its element. Nothing here
    ''' checks their content, so callers decide what a given text in appserver, authserver or
    ''' dbserver means.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class DummyReturnType

        Private appserverField As String

        Private authserverField As String

        Private dbserverField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property appserver() As String
            Get
                Return Me.appserverField
            End Get
            Set(ByVal value As String)
                Me.appserverField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property authserver() As String
            Get
                Return Me.authserverField
            End Get
            Set(ByVal value As String)
                Me.authserverField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dbserver() As String
            Get
                Return Me.dbserverField
            End Get
            Set(ByVal value As String)
                Me.dbserverField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Code and description pair with a numeric code. codigo is a Short with no Specified
    ''' companion, so it is always written, as 0 when unset; an incoming code that is not numeric or
    ''' falls outside -32768 to 32767 makes deserialization throw instead of producing an object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class CodigoDescripcionType

        ''' <summary>
        ''' Short width: a code of 40000 would not fit and fails on read, while 999 fits.
        ''' </summary>
        Private codigoField As Short

        Private descripcionField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codigo() As Short
            Get
                Return Me.codigoField
            End Get
            Set(ByVal value As Short)
                Me.codigoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set(ByVal value As String)
                Me.descripcionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as CodigoDescripcionType but keeps codigo as text, so a code containing letters
    ''' or leading zeros survives unchanged. It is the item type of arrayErroresFormato, whose items
    ''' use their own element name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class CodigoDescripcionStringType

        ''' <summary>
        ''' Unlike the Short version, an absent codigo here reads as Nothing rather than 0, and a
        ''' Nothing codigo is left out when written.
        ''' </summary>
        Private codigoField As String

        Private descripcionField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codigo() As String
            Get
                Return Me.codigoField
            End Get
            Set(ByVal value As String)
                Me.codigoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set(ByVal value As String)
                Me.descripcionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds a single receiver number. With no Specified flag the cuitReceptor element is always
    ''' written, so a new instance serializes as 0 rather than being omitted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class ReceptoresType

        ''' <summary>
        ''' Long rather than Integer: an 11-digit number such as 20000000001 exceeds Integer's
        ''' maximum of 2,147,483,647 but fits easily within Long.
        ''' </summary>
        Private cuitReceptorField As Long

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitReceptor() As Long
            Get
                Return Me.cuitReceptorField
            End Get
            Set(ByVal value As Long)
                Me.cuitReceptorField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply to the remito query: a request id, the remito itself, a QR payload, an event and three
    ''' message lists. Every reference-typed member stays Nothing when its element is absent from
    ''' the reply, so a caller reading remito, evento or any of the arrays must test for Nothing
    ''' before dereferencing or indexing. Elements are serialized in the order the properties are
    ''' declared here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class ConsultarRemitoImporteReturnType

        ''' <summary>
        ''' Request id echoed in the reply; it reads 0 both when the reply sent 0 and when it sent
        ''' nothing, which is why idReqSpecified exists.
        ''' </summary>
        Private idReqField As Long

        ''' <summary>
        ''' Backing field for idReqSpecified. XmlSerializer writes idReq only when this is True and
        ''' sets it to True when an idReq element is read, so after deserialization a False flag
        ''' means the reply carried no id even though idReq reads 0.
        ''' </summary>
        Private idReqFieldSpecified As Boolean

        Private remitoField As RemitoImporteType

        Private qrField() As Byte

        Private eventoField As CodigoDescripcionType

        Private arrayObservacionesField() As CodigoDescripcionType

        Private arrayErroresField() As CodigoDescripcionType

        Private arrayErroresFormatoField() As CodigoDescripcionStringType

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idReq() As Long
            Get
                Return Me.idReqField
            End Get
            Set(ByVal value As Long)
                Me.idReqField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer pairs it with idReq
        ''' purely by the name idReq plus Specified, so renaming either property silently breaks the
        ''' pairing and idReq would then be written always.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idReqSpecified() As Boolean
            Get
                Return Me.idReqFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.idReqFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Nested remito; when absent the property is Nothing, so check it before reading any of
        ''' its fields.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property remito() As RemitoImporteType
            Get
                Return Me.remitoField
            End Get
            Set(ByVal value As RemitoImporteType)
                Me.remitoField = value
            End Set
        End Property

        ''' <summary>
        ''' base64Binary: the byte array is written as base64 text and decoded back into raw bytes
        ''' on read, every 3 bytes taking 4 characters, so a 300-byte payload travels as 400
        ''' characters. A Nothing array omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Property qr() As Byte()
            Get
                Return Me.qrField
            End Get
            Set(ByVal value() As Byte)
                Me.qrField = value
            End Set
        End Property

        ''' <summary>
        ''' Single event pair; like every other reference member it is Nothing when the reply has no
        ''' evento element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property evento() As CodigoDescripcionType
            Get
                Return Me.eventoField
            End Get
            Set(ByVal value As CodigoDescripcionType)
                Me.eventoField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlArray makes a wrapper element named arrayObservaciones holding one codigoDescripcion
        ''' element per item. With IsNullable False, Nothing entries are skipped rather than written
        ''' as nil elements. A reply with no wrapper leaves the property Nothing, not an empty
        ''' array, so loops must guard for it.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayObservaciones() As CodigoDescripcionType()
            Get
                Return Me.arrayObservacionesField
            End Get
            Set(ByVal value() As CodigoDescripcionType)
                Me.arrayObservacionesField = value
            End Set
        End Property

        ''' <summary>
        ''' Same wrapper-and-item layout as arrayObservaciones and even the same item name; the two
        ''' lists are told apart only by their wrapper element names, so renaming the property
        ''' changes which list it binds to.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErrores() As CodigoDescripcionType()
            Get
                Return Me.arrayErroresField
            End Get
            Set(ByVal value() As CodigoDescripcionType)
                Me.arrayErroresField = value
            End Set
        End Property

        ''' <summary>
        ''' Items are named codigoDescripcionString and carry string codes, so this list cannot be
        ''' merged with arrayErrores without changing both the item element name and the item type.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErroresFormato() As CodigoDescripcionStringType()
            Get
                Return Me.arrayErroresFormatoField
            End Get
            Set(ByVal value() As CodigoDescripcionStringType)
                Me.arrayErroresFormatoField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Remito record nested in the query reply. tipoComprobante and tipoMovimiento have no
    ''' Specified flag, while codRemito, the emitter, point, party, domicile and redirection numbers
    ''' each go out only when their flag is True. viaje, the two arrays, estado and importeCot are
    ''' omitted when Nothing. Since elements follow declaration order, moving a property changes the
    ''' sequence the service receives.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class RemitoImporteType

        Private codRemitoField As Long

        ''' <summary>
        ''' Setting codRemito alone does not send it: codRemitoSpecified must also be True. Example:
        ''' codRemito = 555 with the flag left False produces no codRemito element at all, and a
        ''' reply without one leaves the flag False and codRemito at 0.
        ''' </summary>
        Private codRemitoFieldSpecified As Boolean

        ''' <summary>
        ''' No Specified partner, so a new instance writes tipoComprobante as 0 unless it is
        ''' assigned.
        ''' </summary>
        Private tipoComprobanteField As Short

        ''' <summary>
        ''' No Specified flag follows this member, unlike tipoReceptor below.
        ''' </summary>
        Private tipoMovimientoField As TipoMovimientoSimpleType

        ''' <summary>
        ''' Short, optional through categoriaEmisorSpecified; categoriaReceptor below follows the
        ''' same pattern.
        ''' </summary>
        Private categoriaEmisorField As Short

        Private categoriaEmisorFieldSpecified As Boolean

        ''' <summary>
        ''' Integer, optional; 0 is sent only if puntoEmisionSpecified is True.
        ''' </summary>
        Private puntoEmisionField As Integer

        Private puntoEmisionFieldSpecified As Boolean

        ''' <summary>
        ''' cuitTitularMercaderia and cuitDepositario are separate optional Long values, each with
        ''' its own flag, so either can be sent without the other.
        ''' </summary>
        Private cuitTitularMercaderiaField As Long

        Private cuitTitularMercaderiaFieldSpecified As Boolean

        Private cuitDepositarioField As Long

        Private cuitDepositarioFieldSpecified As Boolean

        ''' <summary>
        ''' tipoReceptor is optional like the numeric fields here; its value reaches the XML only
        ''' when tipoReceptorSpecified is True.
        ''' </summary>
        Private tipoReceptorField As TipoReceptorSimpleType

        Private tipoReceptorFieldSpecified As Boolean

        Private categoriaReceptorField As Short

        Private categoriaReceptorFieldSpecified As Boolean

        ''' <summary>
        ''' Same Long width as ReceptoresType.cuitReceptor, but optional here through
        ''' cuitReceptorSpecified, whereas ReceptoresType always writes its value.
        ''' </summary>
        Private cuitReceptorField As Long

        Private cuitReceptorFieldSpecified As Boolean

        ''' <summary>
        ''' codDomOrigen and codDomDestino are independent optional Integer codes; setting one flag
        ''' does not cause the other element to be written.
        ''' </summary>
        Private codDomOrigenField As Integer

        Private codDomOrigenFieldSpecified As Boolean

        Private codDomDestinoField As Integer

        Private codDomDestinoFieldSpecified As Boolean

        ''' <summary>
        ''' Nested trip; omitted when Nothing, and when present its own always-written members are
        ''' sent even if unset.
        ''' </summary>
        Private viajeField As ViajeType

        Private arrayMercaderiasField() As MercaderiaType

        ''' <summary>
        ''' Free text kept exactly as received; nothing here restricts its values.
        ''' </summary>
        Private estadoField As String

        Private datosEmisionField As DatosEmisionType

        ''' <summary>
        ''' Optional Long; a reply that omits it leaves codRemRedestinadoSpecified False, which
        ''' distinguishes missing from a real 0.
        ''' </summary>
        Private codRemRedestinadoField As Long

        Private codRemRedestinadoFieldSpecified As Boolean

        Private arrayContingenciasField() As ContingenciaType

        ''' <summary>
        ''' Kept as String, so the amount passes through exactly as received with no decimal parsing
        ''' or culture formatting; callers that compute with it must parse it themselves and handle
        ''' Nothing.
        ''' </summary>
        Private importeCotField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codRemito() As Long
            Get
                Return Me.codRemitoField
            End Get
            Set(ByVal value As Long)
                Me.codRemitoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codRemitoSpecified() As Boolean
            Get
                Return Me.codRemitoFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.codRemitoFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoComprobante() As Short
            Get
                Return Me.tipoComprobanteField
            End Get
            Set(ByVal value As Short)
                Me.tipoComprobanteField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoMovimiento() As TipoMovimientoSimpleType
            Get
                Return Me.tipoMovimientoField
            End Get
            Set(ByVal value As TipoMovimientoSimpleType)
                Me.tipoMovimientoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property categoriaEmisor() As Short
            Get
                Return Me.categoriaEmisorField
            End Get
            Set(ByVal value As Short)
                Me.categoriaEmisorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property categoriaEmisorSpecified() As Boolean
            Get
                Return Me.categoriaEmisorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.categoriaEmisorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property puntoEmision() As Integer
            Get
                Return Me.puntoEmisionField
            End Get
            Set(ByVal value As Integer)
                Me.puntoEmisionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property puntoEmisionSpecified() As Boolean
            Get
                Return Me.puntoEmisionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.puntoEmisionFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitTitularMercaderia() As Long
            Get
                Return Me.cuitTitularMercaderiaField
            End Get
            Set(ByVal value As Long)
                Me.cuitTitularMercaderiaField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitTitularMercaderiaSpecified() As Boolean
            Get
                Return Me.cuitTitularMercaderiaFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cuitTitularMercaderiaFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitDepositario() As Long
            Get
                Return Me.cuitDepositarioField
            End Get
            Set(ByVal value As Long)
                Me.cuitDepositarioField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitDepositarioSpecified() As Boolean
            Get
                Return Me.cuitDepositarioFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cuitDepositarioFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoReceptor() As TipoReceptorSimpleType
            Get
                Return Me.tipoReceptorField
            End Get
            Set(ByVal value As TipoReceptorSimpleType)
                Me.tipoReceptorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tipoReceptorSpecified() As Boolean
            Get
                Return Me.tipoReceptorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.tipoReceptorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property categoriaReceptor() As Short
            Get
                Return Me.categoriaReceptorField
            End Get
            Set(ByVal value As Short)
                Me.categoriaReceptorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property categoriaReceptorSpecified() As Boolean
            Get
                Return Me.categoriaReceptorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.categoriaReceptorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitReceptor() As Long
            Get
                Return Me.cuitReceptorField
            End Get
            Set(ByVal value As Long)
                Me.cuitReceptorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitReceptorSpecified() As Boolean
            Get
                Return Me.cuitReceptorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cuitReceptorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codDomOrigen() As Integer
            Get
                Return Me.codDomOrigenField
            End Get
            Set(ByVal value As Integer)
                Me.codDomOrigenField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codDomOrigenSpecified() As Boolean
            Get
                Return Me.codDomOrigenFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.codDomOrigenFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codDomDestino() As Integer
            Get
                Return Me.codDomDestinoField
            End Get
            Set(ByVal value As Integer)
                Me.codDomDestinoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codDomDestinoSpecified() As Boolean
            Get
                Return Me.codDomDestinoFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.codDomDestinoFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property viaje() As ViajeType
            Get
                Return Me.viajeField
            End Get
            Set(ByVal value As ViajeType)
                Me.viajeField = value
            End Set
        End Property

        ''' <summary>
        ''' Wrapper arrayMercaderias with one mercaderia element per goods line; Nothing entries are
        ''' skipped, and an absent wrapper leaves the property Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("mercaderia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayMercaderias() As MercaderiaType()
            Get
                Return Me.arrayMercaderiasField
            End Get
            Set(ByVal value() As MercaderiaType)
                Me.arrayMercaderiasField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property estado() As String
            Get
                Return Me.estadoField
            End Get
            Set(ByVal value As String)
                Me.estadoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property datosEmision() As DatosEmisionType
            Get
                Return Me.datosEmisionField
            End Get
            Set(ByVal value As DatosEmisionType)
                Me.datosEmisionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codRemRedestinado() As Long
            Get
                Return Me.codRemRedestinadoField
            End Get
            Set(ByVal value As Long)
                Me.codRemRedestinadoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codRemRedestinadoSpecified() As Boolean
            Get
                Return Me.codRemRedestinadoFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.codRemRedestinadoFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Wrapper arrayContingencias with one contingencia element per item, following the same
        ''' Nothing and skipping rules as arrayMercaderias.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("contingencia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayContingencias() As ContingenciaType()
            Get
                Return Me.arrayContingenciasField
            End Get
            Set(ByVal value() As ContingenciaType)
                Me.arrayContingenciasField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property importeCot() As String
            Get
                Return Me.importeCotField
            End Get
            Set(ByVal value As String)
                Me.importeCotField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Trip data. cuitTransportista, fechaInicioViaje and distanciaKm have no Specified flag, so
    ''' they are always written even at their defaults; only cuitConductor is optional, and vehiculo
    ''' is left out when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class ViajeType

        Private cuitTransportistaField As Long

        ''' <summary>
        ''' Optional Long; cuitConductorSpecified must be True for the conductor to be sent, while
        ''' cuitTransportista above is always sent.
        ''' </summary>
        Private cuitConductorField As Long

        Private cuitConductorFieldSpecified As Boolean

        ''' <summary>
        ''' An unset value holds the Date type's minimum, and because the element is always written
        ''' that minimum would be sent.
        ''' </summary>
        Private fechaInicioViajeField As Date

        Private distanciaKmField As Decimal

        Private vehiculoField As VehiculoType

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitTransportista() As Long
            Get
                Return Me.cuitTransportistaField
            End Get
            Set(ByVal value As Long)
                Me.cuitTransportistaField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitConductor() As Long
            Get
                Return Me.cuitConductorField
            End Get
            Set(ByVal value As Long)
                Me.cuitConductorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitConductorSpecified() As Boolean
            Get
                Return Me.cuitConductorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cuitConductorFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' DataType date writes only the year, month and day; any time of day held in the value is
        ''' dropped, and a value read back has a time of midnight.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaInicioViaje() As Date
            Get
                Return Me.fechaInicioViajeField
            End Get
            Set(ByVal value As Date)
                Me.fechaInicioViajeField = value
            End Set
        End Property

        ''' <summary>
        ''' Decimal is written with a period as the decimal separator regardless of the machine's
        ''' culture, so 12.5 is sent as 12.5 even where the local format would show 12,5. A new
        ''' instance sends 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property distanciaKm() As Decimal
            Get
                Return Me.distanciaKmField
            End Get
            Set(ByVal value As Decimal)
                Me.distanciaKmField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property vehiculo() As VehiculoType
            Get
                Return Me.vehiculoField
            End Get
            Set(ByVal value As VehiculoType)
                Me.vehiculoField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Two plate strings written as given and omitted when Nothing; no format is checked here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class VehiculoType

        Private dominioVehiculoField As String

        Private dominioAcopladoField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dominioVehiculo() As String
            Get
                Return Me.dominioVehiculoField
            End Get
            Set(ByVal value As String)
                Me.dominioVehiculoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dominioAcoplado() As String
            Get
                Return Me.dominioAcopladoField
            End Get
            Set(ByVal value As String)
                Me.dominioAcopladoField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One goods line. orden has no Specified flag and is always written; codTipoProd is omitted
    ''' when Nothing; tropa, kilos, unidades, kilosRec and unidadesRec are each written only when
    ''' their own flag is True, so a line can carry kilos without unidades.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class MercaderiaType

        ''' <summary>
        ''' Always written; a new line sends orden 0 unless assigned, so numbering several lines is
        ''' left to the caller.
        ''' </summary>
        Private ordenField As Integer

        Private codTipoProdField As String

        ''' <summary>
        ''' Long, optional; absent on read means tropaSpecified stays False and tropa reads 0.
        ''' </summary>
        Private tropaField As Long

        Private tropaFieldSpecified As Boolean

        ''' <summary>
        ''' Decimal keeps fractional weights exactly, for example 1250.75, without binary rounding.
        ''' </summary>
        Private kilosField As Decimal

        Private kilosFieldSpecified As Boolean

        Private unidadesField As Decimal

        Private unidadesFieldSpecified As Boolean

        ''' <summary>
        ''' A separate pair from kilos with its own flag; setting kilosRec does not cause kilos to
        ''' be sent, nor the reverse, and the same holds for unidadesRec and unidades.
        ''' </summary>
        Private kilosRecField As Decimal

        Private kilosRecFieldSpecified As Boolean

        Private unidadesRecField As Decimal

        Private unidadesRecFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property orden() As Integer
            Get
                Return Me.ordenField
            End Get
            Set(ByVal value As Integer)
                Me.ordenField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codTipoProd() As String
            Get
                Return Me.codTipoProdField
            End Get
            Set(ByVal value As String)
                Me.codTipoProdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tropa() As Long
            Get
                Return Me.tropaField
            End Get
            Set(ByVal value As Long)
                Me.tropaField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tropaSpecified() As Boolean
            Get
                Return Me.tropaFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.tropaFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property kilos() As Decimal
            Get
                Return Me.kilosField
            End Get
            Set(ByVal value As Decimal)
                Me.kilosField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property kilosSpecified() As Boolean
            Get
                Return Me.kilosFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.kilosFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property unidades() As Decimal
            Get
                Return Me.unidadesField
            End Get
            Set(ByVal value As Decimal)
                Me.unidadesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property unidadesSpecified() As Boolean
            Get
                Return Me.unidadesFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.unidadesFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property kilosRec() As Decimal
            Get
                Return Me.kilosRecField
            End Get
            Set(ByVal value As Decimal)
                Me.kilosRecField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property kilosRecSpecified() As Boolean
            Get
                Return Me.kilosRecFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.kilosRecFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property unidadesRec() As Decimal
            Get
                Return Me.unidadesRecField
            End Get
            Set(ByVal value As Decimal)
                Me.unidadesRecField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property unidadesRecSpecified() As Boolean
            Get
                Return Me.unidadesRecFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.unidadesRecFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Contingency entry: tipoContingencia is a Long always written, 0 when unset, and observacion
    ''' is omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class ContingenciaType

        Private tipoContingenciaField As Long

        Private observacionField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoContingencia() As Long
            Get
                Return Me.tipoContingenciaField
            End Get
            Set(ByVal value As Long)
                Me.tipoContingenciaField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property observacion() As String
            Get
                Return Me.observacionField
            End Get
            Set(ByVal value As String)
                Me.observacionField = value
            End Set
        End Property
    End Class

End Namespace
