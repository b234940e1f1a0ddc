' Defines data classes that the .NET XmlSerializer maps to and from the XML elements of a remote
' SOAP service's remito messages, with no logic beyond field-backed properties.
' RemitoNoCategImporteType and RemitoNoCategType carry the same emitter, holder, depositary,
' receiver, destination, trip and goods members, and the first adds one string, importeCot.
' InfoEstadoRemitoType holds a state, a date and a user, and ConsultarRemitosReturnType wraps a
' page of RemitoConsultaType rows with paging values and two error lists. Optional value-type
' elements pair a value property with an XmlIgnore'd ...Specified Boolean, so callers must set
' both to send the element and check the flag before trusting a received value.
Option Strict On
Option Explicit On


Namespace BaseForms.WSREMCARNE
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Partial Public Class RemitoNoCategImporteType
        
        ''' <summary>
        ''' No Specified companion exists for this field, so the element is written on every
        ''' serialization; an instance whose tipoMovimiento was never assigned sends the enum's
        ''' default (zero) value rather than leaving the element out.
        ''' </summary>
        Private tipoMovimientoField As TipoMovimientoSimpleType
        
        ''' <summary>
        ''' A Short holds -32768 to 32767; the setter does no range checking, so any value in that
        ''' range reaches the XML once categoriaEmisorSpecified is True.
        ''' </summary>
        Private categoriaEmisorField As Short
        
        ''' <summary>
        ''' The serializer reads this flag when writing and sets it when reading: with
        ''' categoriaEmisor = 3 and this flag False, no categoriaEmisor element is written at all,
        ''' and a received message without the element leaves this False and the value at 0.
        ''' </summary>
        Private categoriaEmisorFieldSpecified As Boolean
        
        ''' <summary>
        ''' Paired with puntoEmisionFieldSpecified below; the two must be set together for the point
        ''' of issue to be sent.
        ''' </summary>
        Private puntoEmisionField As Integer
        
        Private puntoEmisionFieldSpecified As Boolean
        
        ''' <summary>
        ''' A Long keeps the identifier as a number, so up to 19 digits fit but leading zeros are
        ''' not kept and the text form is the plain decimal digits.
        ''' </summary>
        Private cuitTitularMercaderiaField As Long
        
        ''' <summary>
        ''' Defaults to False, so a newly built instance omits cuitTitularMercaderia even when a
        ''' value was assigned, until this flag is set True.
        ''' </summary>
        Private cuitTitularMercaderiaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Same Long-plus-flag pattern as the holder identifier; both are optional and independent
        ''' of each other.
        ''' </summary>
        Private cuitDepositarioField As Long
        
        Private cuitDepositarioFieldSpecified As Boolean
        
        ''' <summary>
        ''' Integer code paired with codDomOrigenFieldSpecified; 0 is a legal Integer, so only the
        ''' flag tells a sent zero from an absent element.
        ''' </summary>
        Private codDomOrigenField As Integer
        
        Private codDomOrigenFieldSpecified As Boolean
        
        ''' <summary>
        ''' Unlike tipoMovimientoField, this enum is optional: its companion flag decides whether
        ''' the element appears, and when reading an absent element leaves the enum's default value
        ''' here with the flag False.
        ''' </summary>
        Private tipoReceptorField As TipoReceptorSimpleType
        
        Private tipoReceptorFieldSpecified As Boolean
        
        Private categoriaReceptorField As Short
        
        Private categoriaReceptorFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no Specified companion, so it is always serialized; an unassigned documentoReceptor
        ''' goes out as 0 rather than being left out, unlike the optional emitter and holder numbers
        ''' above.
        ''' </summary>
        Private documentoReceptorField As Long
        
        ''' <summary>
        ''' Reference-type strings need no Specified flag: Nothing omits the element, while an empty
        ''' string writes an empty element, so the two are not interchangeable on the wire.
        ''' </summary>
        Private denomReceptorField As String
        
        ''' <summary>
        ''' The four address strings below are independent members; nothing here checks that they
        ''' are filled together.
        ''' </summary>
        Private domDestinoCalleField As String
        
        Private domDestinoNumeroField As String
        
        Private domDestinoCpField As String
        
        Private domDestinoLocField As String
        
        ''' <summary>
        ''' Integer with no companion flag, so it is always written and sends 0 when unassigned.
        ''' </summary>
        Private domDestinoIdPciaField As Integer
        
        ''' <summary>
        ''' Nested complex element; when Nothing the viaje element is omitted entirely, and when set
        ''' its own members follow the same serialization rules as this class.
        ''' </summary>
        Private viajeField As ViajeType
        
        ''' <summary>
        ''' Nothing here omits the wrapper element, while a zero-length array writes an empty
        ''' wrapper; reading a present but empty wrapper yields an empty array and an absent wrapper
        ''' leaves Nothing.
        ''' </summary>
        Private arrayMercaderiasField() As MercaderiaType
        
        ''' <summary>
        ''' Optional Long paired with codRemRedestinadoFieldSpecified; the value is ignored on
        ''' output while the flag is False.
        ''' </summary>
        Private codRemRedestinadoField As Long
        
        Private codRemRedestinadoFieldSpecified As Boolean
        
        ''' <summary>
        ''' The only member that sets this class apart from RemitoNoCategType; as a String its text
        ''' is sent exactly as assigned, so number formatting such as the decimal separator is up to
        ''' the caller and nothing here parses or checks it.
        ''' </summary>
        Private importeCotField As String
        
        ''' <summary>
        ''' Form Unqualified writes the child element without a namespace prefix, and with no
        ''' ElementName the element name is the property name, so renaming a property renames the
        ''' XML element it maps to.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoMovimiento() As TipoMovimientoSimpleType
            Get
                Return Me.tipoMovimientoField
            End Get
            Set
                ' The setter stores the value with no validation; any check on allowed values has
                ' to happen before the object is serialized.
                Me.tipoMovimientoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element is written only when categoriaEmisorSpecified is True; the value property
        ''' alone is not enough.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property categoriaEmisor() As Short
            Get
                Return Me.categoriaEmisorField
            End Get
            Set
                Me.categoriaEmisorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML, while the serializer still consults it
        ''' by its ...Specified name to decide whether categoriaEmisor is emitted.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property categoriaEmisorSpecified() As Boolean
            Get
                Return Me.categoriaEmisorFieldSpecified
            End Get
            Set
                ' Setting this back to False after assigning a value suppresses the element
                ' without clearing the stored value, so the value reappears if the flag is set
                ' again.
                Me.categoriaEmisorFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Emitted only together with puntoEmisionSpecified = True, for example puntoEmision = 5
        ''' with the flag False produces no element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property puntoEmision() As Integer
            Get
                Return Me.puntoEmisionField
            End Get
            Set
                Me.puntoEmisionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer finds this flag by the ...Specified naming convention, so renaming either
        ''' this property or puntoEmision breaks the pairing and the element would then be written
        ''' unconditionally.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property puntoEmisionSpecified() As Boolean
            Get
                Return Me.puntoEmisionFieldSpecified
            End Get
            Set
                Me.puntoEmisionFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Long value sent only when cuitTitularMercaderiaSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitTitularMercaderia() As Long
            Get
                Return Me.cuitTitularMercaderiaField
            End Get
            Set
                Me.cuitTitularMercaderiaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' When reading, this becomes True only if the element was present, which is the way to
        ''' tell a missing identifier from one sent as 0.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitTitularMercaderiaSpecified() As Boolean
            Get
                Return Me.cuitTitularMercaderiaFieldSpecified
            End Get
            Set
                Me.cuitTitularMercaderiaFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Optional like the holder identifier; the two have separate flags, so either can be sent
        ''' without the other.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitDepositario() As Long
            Get
                Return Me.cuitDepositarioField
            End Get
            Set
                Me.cuitDepositarioField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitDepositarioSpecified() As Boolean
            Get
                Return Me.cuitDepositarioFieldSpecified
            End Get
            Set
                Me.cuitDepositarioFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Sent only when codDomOrigenSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codDomOrigen() As Integer
            Get
                Return Me.codDomOrigenField
            End Get
            Set
                Me.codDomOrigenField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codDomOrigenSpecified() As Boolean
            Get
                Return Me.codDomOrigenFieldSpecified
            End Get
            Set
                Me.codDomOrigenFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Optional enum element; unlike tipoMovimiento it is left out unless tipoReceptorSpecified
        ''' is set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoReceptor() As TipoReceptorSimpleType
            Get
                Return Me.tipoReceptorField
            End Get
            Set
                Me.tipoReceptorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tipoReceptorSpecified() As Boolean
            Get
                Return Me.tipoReceptorFieldSpecified
            End Get
            Set
                Me.tipoReceptorFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Sent only when categoriaReceptorSpecified is True; on reading, check that flag before
        ''' using the Short value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property categoriaReceptor() As Short
            Get
                Return Me.categoriaReceptorField
            End Get
            Set
                Me.categoriaReceptorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property categoriaReceptorSpecified() As Boolean
            Get
                Return Me.categoriaReceptorFieldSpecified
            End Get
            Set
                Me.categoriaReceptorFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Always serialized because no documentoReceptorSpecified property exists; the default 0
        ''' is sent when unassigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property documentoReceptor() As Long
            Get
                Return Me.documentoReceptorField
            End Get
            Set
                Me.documentoReceptorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing value omits the element, so a caller that must send an empty name has to
        ''' assign an empty string instead.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property denomReceptor() As String
            Get
                Return Me.denomReceptorField
            End Get
            Set
                Me.denomReceptorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoCalle() As String
            Get
                Return Me.domDestinoCalleField
            End Get
            Set
                Me.domDestinoCalleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoNumero() As String
            Get
                Return Me.domDestinoNumeroField
            End Get
            Set
                Me.domDestinoNumeroField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoCp() As String
            Get
                Return Me.domDestinoCpField
            End Get
            Set
                Me.domDestinoCpField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoLoc() As String
            Get
                Return Me.domDestinoLocField
            End Get
            Set
                Me.domDestinoLocField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Always serialized, with 0 sent when unassigned, because no companion flag exists.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoIdPcia() As Integer
            Get
                Return Me.domDestinoIdPciaField
            End Get
            Set
                Me.domDestinoIdPciaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' When reading, an absent viaje element leaves this Nothing, so callers must test for
        ''' Nothing before reaching into its members.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property viaje() As ViajeType
            Get
                Return Me.viajeField
            End Get
            Set
                Me.viajeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Items are written as mercaderia children inside an arrayMercaderias wrapper; with
        ''' IsNullable false a Nothing entry is skipped rather than written as nil, so an array of
        ''' three with a Nothing in the middle produces two mercaderia elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("mercaderia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayMercaderias() As MercaderiaType()
            Get
                ' Returns the stored array reference itself, so changes made to its elements
                ' through the returned array are seen by this object.
                Return Me.arrayMercaderiasField
            End Get
            Set
                Me.arrayMercaderiasField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Optional Long sent only while codRemRedestinadoSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codRemRedestinado() As Long
            Get
                Return Me.codRemRedestinadoField
            End Get
            Set
                Me.codRemRedestinadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codRemRedestinadoSpecified() As Boolean
            Get
                Return Me.codRemRedestinadoFieldSpecified
            End Get
            Set
                Me.codRemRedestinadoFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Always written when not Nothing, since String needs no Specified flag; it is the last
        ''' element of this type in declaration order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property importeCot() As String
            Get
                Return Me.importeCotField
            End Get
            Set
                Me.importeCotField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Partial Public Class RemitoNoCategType
        
        ''' <summary>
        ''' The fields below repeat those of RemitoNoCategImporteType without importeCotField; the
        ''' two classes share no base type, so a member changed in one is not changed in the other.
        ''' </summary>
        Private tipoMovimientoField As TipoMovimientoSimpleType
        
        ''' <summary>
        ''' Same Short-plus-flag pairing as in the importe variant; the element is omitted until
        ''' categoriaEmisorFieldSpecified is True.
        ''' </summary>
        Private categoriaEmisorField As Short
        
        Private categoriaEmisorFieldSpecified As Boolean
        
        Private puntoEmisionField As Integer
        
        Private puntoEmisionFieldSpecified As Boolean
        
        Private cuitTitularMercaderiaField As Long
        
        Private cuitTitularMercaderiaFieldSpecified As Boolean
        
        Private cuitDepositarioField As Long
        
        Private cuitDepositarioFieldSpecified As Boolean
        
        Private codDomOrigenField As Integer
        
        Private codDomOrigenFieldSpecified As Boolean
        
        Private tipoReceptorField As TipoReceptorSimpleType
        
        Private tipoReceptorFieldSpecified As Boolean
        
        Private categoriaReceptorField As Short
        
        Private categoriaReceptorFieldSpecified As Boolean
        
        ''' <summary>
        ''' Always serialized, with 0 when unassigned, because no companion flag exists.
        ''' </summary>
        Private documentoReceptorField As Long
        
        Private denomReceptorField As String
        
        Private domDestinoCalleField As String
        
        Private domDestinoNumeroField As String
        
        Private domDestinoCpField As String
        
        Private domDestinoLocField As String
        
        Private domDestinoIdPciaField As Integer
        
        Private viajeField As ViajeType
        
        ''' <summary>
        ''' Same wrapper and item rules as the importe variant: Nothing omits arrayMercaderias, and
        ''' Nothing entries are skipped.
        ''' </summary>
        Private arrayMercaderiasField() As MercaderiaType
        
        Private codRemRedestinadoField As Long
        
        Private codRemRedestinadoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Always written, so an unassigned instance sends the enum's default value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoMovimiento() As TipoMovimientoSimpleType
            Get
                Return Me.tipoMovimientoField
            End Get
            Set
                Me.tipoMovimientoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property categoriaEmisor() As Short
            Get
                Return Me.categoriaEmisorField
            End Get
            Set
                Me.categoriaEmisorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property categoriaEmisorSpecified() As Boolean
            Get
                Return Me.categoriaEmisorFieldSpecified
            End Get
            Set
                Me.categoriaEmisorFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property puntoEmision() As Integer
            Get
                Return Me.puntoEmisionField
            End Get
            Set
                Me.puntoEmisionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property puntoEmisionSpecified() As Boolean
            Get
                Return Me.puntoEmisionFieldSpecified
            End Get
            Set
                Me.puntoEmisionFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitTitularMercaderia() As Long
            Get
                Return Me.cuitTitularMercaderiaField
            End Get
            Set
                Me.cuitTitularMercaderiaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitTitularMercaderiaSpecified() As Boolean
            Get
                Return Me.cuitTitularMercaderiaFieldSpecified
            End Get
            Set
                Me.cuitTitularMercaderiaFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitDepositario() As Long
            Get
                Return Me.cuitDepositarioField
            End Get
            Set
                Me.cuitDepositarioField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cuitDepositarioSpecified() As Boolean
            Get
                Return Me.cuitDepositarioFieldSpecified
            End Get
            Set
                Me.cuitDepositarioFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codDomOrigen() As Integer
            Get
                Return Me.codDomOrigenField
            End Get
            Set
                Me.codDomOrigenField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codDomOrigenSpecified() As Boolean
            Get
                Return Me.codDomOrigenFieldSpecified
            End Get
            Set
                Me.codDomOrigenFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoReceptor() As TipoReceptorSimpleType
            Get
                Return Me.tipoReceptorField
            End Get
            Set
                Me.tipoReceptorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tipoReceptorSpecified() As Boolean
            Get
                Return Me.tipoReceptorFieldSpecified
            End Get
            Set
                Me.tipoReceptorFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property categoriaReceptor() As Short
            Get
                Return Me.categoriaReceptorField
            End Get
            Set
                Me.categoriaReceptorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property categoriaReceptorSpecified() As Boolean
            Get
                Return Me.categoriaReceptorFieldSpecified
            End Get
            Set
                Me.categoriaReceptorFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property documentoReceptor() As Long
            Get
                Return Me.documentoReceptorField
            End Get
            Set
                Me.documentoReceptorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property denomReceptor() As String
            Get
                Return Me.denomReceptorField
            End Get
            Set
                Me.denomReceptorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoCalle() As String
            Get
                Return Me.domDestinoCalleField
            End Get
            Set
                Me.domDestinoCalleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoNumero() As String
            Get
                Return Me.domDestinoNumeroField
            End Get
            Set
                Me.domDestinoNumeroField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoCp() As String
            Get
                Return Me.domDestinoCpField
            End Get
            Set
                Me.domDestinoCpField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoLoc() As String
            Get
                Return Me.domDestinoLocField
            End Get
            Set
                Me.domDestinoLocField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domDestinoIdPcia() As Integer
            Get
                Return Me.domDestinoIdPciaField
            End Get
            Set
                Me.domDestinoIdPciaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property viaje() As ViajeType
            Get
                Return Me.viajeField
            End Get
            Set
                Me.viajeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same mapping as the importe variant's arrayMercaderias: a wrapper element holding
        ''' unqualified mercaderia items.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("mercaderia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayMercaderias() As MercaderiaType()
            Get
                Return Me.arrayMercaderiasField
            End Get
            Set
                ' Stores the caller's array reference as is, so later changes to that array's
                ' elements appear in what is serialized.
                Me.arrayMercaderiasField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Optional, controlled by codRemRedestinadoSpecified below; this is the last element this
        ''' type writes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codRemRedestinado() As Long
            Get
                Return Me.codRemRedestinadoField
            End Get
            Set
                Me.codRemRedestinadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codRemRedestinadoSpecified() As Boolean
            Get
                Return Me.codRemRedestinadoFieldSpecified
            End Get
            Set
                Me.codRemRedestinadoFieldSpecified = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Partial Public Class InfoEstadoRemitoType
        
        ''' <summary>
        ''' String state value; Nothing on reading means the estado element was absent.
        ''' </summary>
        Private estadoField As String
        
        ''' <summary>
        ''' Date with no companion flag, so it is always serialized; an unassigned value is the Date
        ''' default of 1 January of year 1.
        ''' </summary>
        Private fechaField As Date
        
        ''' <summary>
        ''' Always written as a number, 0 when unassigned.
        ''' </summary>
        Private cuitUsuarioField As Long
        
        Private descUsuarioField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property estado() As String
            Get
                Return Me.estadoField
            End Get
            Set
                Me.estadoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataType date serializes only the calendar date in year-month-day form, so any time of
        ''' day in the value is dropped on output and a read value has a midnight time part.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fecha() As Date
            Get
                Return Me.fechaField
            End Get
            Set
                Me.fechaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitUsuario() As Long
            Get
                Return Me.cuitUsuarioField
            End Get
            Set
                Me.cuitUsuarioField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing omits this element on output, and an absent element reads back as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descUsuario() As String
            Get
                Return Me.descUsuarioField
            End Get
            Set
                Me.descUsuarioField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Partial Public Class RemitoConsultaType
        
        ''' <summary>
        ''' The first four fields have no companion flag, so cuitEmisor, codRemito, puntoEmision and
        ''' tipoComprobante are always written, 0 when unassigned.
        ''' </summary>
        Private cuitEmisorField As Long
        
        Private codRemitoField As Long
        
        Private puntoEmisionField As Integer
        
        Private tipoComprobanteField As Short
        
        ''' <summary>
        ''' Optional; when nroRemitoFieldSpecified is False on reading, the 0 left here does not
        ''' mean a remito number of zero.
        ''' </summary>
        Private nroRemitoField As Long
        
        Private nroRemitoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Optional Long with its own flag, independent of nroRemitoFieldSpecified.
        ''' </summary>
        Private idReqField As Long
        
        Private idReqFieldSpecified As Boolean
        
        ''' <summary>
        ''' A Nothing state omits the element, and an absent element reads back as Nothing.
        ''' </summary>
        Private estadoActualField As String
        
        ''' <summary>
        ''' Optional date: with fechaOperFieldSpecified False the element is neither written nor
        ''' read, and the field keeps its Date default.
        ''' </summary>
        Private fechaOperField As Date
        
        Private fechaOperFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitEmisor() As Long
            Get
                Return Me.cuitEmisorField
            End Get
            Set
                Me.cuitEmisorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codRemito() As Long
            Get
                Return Me.codRemitoField
            End Get
            Set
                Me.codRemitoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property puntoEmision() As Integer
            Get
                Return Me.puntoEmisionField
            End Get
            Set
                Me.puntoEmisionField = value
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
        
        ''' <summary>
        ''' Check nroRemitoSpecified before using this value from a received message.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroRemito() As Long
            Get
                Return Me.nroRemitoField
            End Get
            Set
                Me.nroRemitoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nroRemitoSpecified() As Boolean
            Get
                Return Me.nroRemitoFieldSpecified
            End Get
            Set
                Me.nroRemitoFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idReq() As Long
            Get
                Return Me.idReqField
            End Get
            Set
                Me.idReqField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idReqSpecified() As Boolean
            Get
                Return Me.idReqFieldSpecified
            End Get
            Set
                Me.idReqFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property estadoActual() As String
            Get
                Return Me.estadoActualField
            End Get
            Set
                Me.estadoActualField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like InfoEstadoRemitoType.fecha, DataType date drops the time of day, and the element
        ''' appears only when fechaOperSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaOper() As Date
            Get
                Return Me.fechaOperField
            End Get
            Set
                Me.fechaOperField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A received row without fechaOper leaves this False, so code that sorts or filters by
        ''' date must handle the unset case.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fechaOperSpecified() As Boolean
            Get
                Return Me.fechaOperFieldSpecified
            End Get
            Set
                Me.fechaOperFieldSpecified = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Partial Public Class ConsultarRemitosReturnType
        
        ''' <summary>
        ''' One received page of rows, read from a wrapper whose items are named remitosConsulta;
        ''' Nothing when the wrapper was absent.
        ''' </summary>
        Private arrayRemitosField() As RemitoConsultaType
        
        ''' <summary>
        ''' Optional page number; only meaningful when nroPaginaFieldSpecified is True.
        ''' </summary>
        Private nroPaginaField As Short
        
        Private nroPaginaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Optional enum; when hayMasFieldSpecified is False the field holds the enum's default
        ''' value, which says nothing about whether more pages exist.
        ''' </summary>
        Private hayMasField As SiNoSimpleType
        
        Private hayMasFieldSpecified As Boolean
        
        ''' <summary>
        ''' Structured errors, with items named codigoDescripcion; Nothing when the message carried
        ''' no such wrapper.
        ''' </summary>
        Private arrayErroresField() As CodigoDescripcionType
        
        ''' <summary>
        ''' A separate list with a different item type and item name, codigoDescripcionString;
        ''' callers looking for errors need to inspect both arrays.
        ''' </summary>
        Private arrayErroresFormatoField() As CodigoDescripcionStringType
        
        ''' <summary>
        ''' Wrapper arrayRemitos with unqualified remitosConsulta items; IsNullable false means no
        ''' nil items are produced or expected.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("remitosConsulta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayRemitos() As RemitoConsultaType()
            Get
                Return Me.arrayRemitosField
            End Get
            Set
                Me.arrayRemitosField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroPagina() As Short
            Get
                Return Me.nroPaginaField
            End Get
            Set
                Me.nroPaginaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nroPaginaSpecified() As Boolean
            Get
                Return Me.nroPaginaFieldSpecified
            End Get
            Set
                Me.nroPaginaFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Read hayMasSpecified first: a page without the hayMas element leaves this at the enum
        ''' default and the flag False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property hayMas() As SiNoSimpleType
            Get
                Return Me.hayMasField
            End Get
            Set
                Me.hayMasField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property hayMasSpecified() As Boolean
            Get
                Return Me.hayMasFieldSpecified
            End Get
            Set
                Me.hayMasFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Items of this list map to CodigoDescripcionType and are named codigoDescripcion inside
        ''' the arrayErrores wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErrores() As CodigoDescripcionType()
            Get
                Return Me.arrayErroresField
            End Get
            Set
                Me.arrayErroresField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Items of this list map to CodigoDescripcionStringType under the name
        ''' codigoDescripcionString inside arrayErroresFormato, separate from arrayErrores.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErroresFormato() As CodigoDescripcionStringType()
            Get
                ' Returns the stored array reference, which is Nothing when the response had no
                ' arrayErroresFormato wrapper.
                Return Me.arrayErroresFormatoField
            End Get
            Set
                Me.arrayErroresFormatoField = value
            End Set
        End Property
    End Class
    
End Namespace
