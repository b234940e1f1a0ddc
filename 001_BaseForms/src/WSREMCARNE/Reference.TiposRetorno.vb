' Defines the XML-mapped data shapes used with the remito web service, along with the completion
' arguments for its asynchronous calls. The classes ending in ReturnType are plain property bags
' over private fields. The XML serializer fills each one by matching child element names to
' property names, and callers then read codRemito, resultado, evento and the observation and error
' arrays. RecepcionMercaderiaType and AuthRequestType use the same mapping style but carry
' quantities and identifying values rather than outcome codes. Each CompletedEventArgs class keeps
' the object array handed over when an asynchronous call ends. Its Result property returns the
' first element cast to that operation's type, and throws instead if the call failed or was
' cancelled.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSREMCARNE
    
    ''' <summary>
    ''' Serializable allows runtime serialization of instances, and XmlType puts the type in the
    ''' service's XML namespace. Every property below maps with Form Unqualified, so its child
    ''' elements are matched only when they carry no namespace. A response that qualified them would
    ''' leave every property at its default, because unmatched elements are skipped.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class ModificarViajeReturnType
        
        ''' <summary>
        ''' As a Long value type with no companion Specified flag, this reads 0 when the element is
        ''' missing. Callers cannot tell an absent code from a real 0.
        ''' </summary>
        Private codRemitoField As Long
        
        Private resultadoField As ResultadoSimpleType
        
        Private eventoField As CodigoDescripcionType
        
        ''' <summary>
        ''' Array fields stay Nothing until the serializer meets their wrapper element. Code that
        ''' loops over them has to test for Nothing first, since a response with no observations may
        ''' not set this at all.
        ''' </summary>
        Private arrayObservacionesField() As CodigoDescripcionType
        
        Private arrayErroresField() As CodigoDescripcionType
        
        Private arrayErroresFormatoField() As CodigoDescripcionStringType
        
        ''' <summary>
        ''' No ElementName is given, so the XML element name is the property name itself. Renaming
        ''' the property changes the wire name, and that element would silently stop binding.
        ''' </summary>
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
        Public Property resultado() As ResultadoSimpleType
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property evento() As CodigoDescripcionType
            Get
                Return Me.eventoField
            End Get
            Set
                Me.eventoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlArray and XmlArrayItem together expect one wrapper element named arrayObservaciones,
        ''' holding repeated codigoDescripcion children. A wrapper with two such children yields a
        ''' two-item array, and an empty wrapper yields a zero-length array rather than Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayObservaciones() As CodigoDescripcionType()
            Get
                Return Me.arrayObservacionesField
            End Get
            Set
                Me.arrayObservacionesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Uses the same item name as arrayObservaciones. Only the wrapper name tells errors from
        ''' observations, so both arrays have to be checked to see everything the service reported.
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
        ''' Items here are named codigoDescripcionString and bind to a different item type. An item
        ''' named codigoDescripcion inside this wrapper would be skipped, and the reverse holds for
        ''' the other two arrays. IsNullable false means Nothing entries are left out on write
        ''' instead of being written as nil elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErroresFormato() As CodigoDescripcionStringType()
            Get
                Return Me.arrayErroresFormatoField
            End Get
            Set
                Me.arrayErroresFormatoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same six members, element names and array item names as ModificarViajeReturnType.
    ''' The two are separate types, so a change to the response shape must be repeated in each class
    ''' that shares it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class RegistrarRecepcionReturnType
        
        ''' <summary>
        ''' Defaults to 0 when the response omits it, exactly as in the other return types without a
        ''' Specified flag.
        ''' </summary>
        Private codRemitoField As Long
        
        Private resultadoField As ResultadoSimpleType
        
        Private eventoField As CodigoDescripcionType
        
        ''' <summary>
        ''' Nothing unless the response contains the arrayObservaciones wrapper. Test it before use.
        ''' </summary>
        Private arrayObservacionesField() As CodigoDescripcionType
        
        Private arrayErroresField() As CodigoDescripcionType
        
        Private arrayErroresFormatoField() As CodigoDescripcionStringType
        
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
        Public Property resultado() As ResultadoSimpleType
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property evento() As CodigoDescripcionType
            Get
                Return Me.eventoField
            End Get
            Set
                Me.eventoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The wrapper name arrayObservaciones and item name codigoDescripcion must match the
        ''' response exactly. Element matching is case-sensitive, so a differently cased element is
        ''' ignored.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayObservaciones() As CodigoDescripcionType()
            Get
                Return Me.arrayObservacionesField
            End Get
            Set
                Me.arrayObservacionesField = value
            End Set
        End Property
        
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
        ''' Format errors come back as codigoDescripcionString items and bind to
        ''' CodigoDescripcionStringType, apart from the codigoDescripcion items in arrayErrores.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErroresFormato() As CodigoDescripcionStringType()
            Get
                Return Me.arrayErroresFormatoField
            End Get
            Set
                Me.arrayErroresFormatoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds three numeric values with no Specified flags. All three elements are therefore always
    ''' written, and an unset property goes out as 0 rather than being left out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class RecepcionMercaderiaType
        
        ''' <summary>
        ''' Integer, so a value above 2147483647 in the XML makes deserialization throw instead of
        ''' wrapping.
        ''' </summary>
        Private ordenField As Integer
        
        ''' <summary>
        ''' Decimal keeps base-10 digits exactly. The serializer writes it in invariant form, so
        ''' 1234.5 becomes the text 1234.5 whatever the machine's regional settings are.
        ''' </summary>
        Private kilosField As Decimal
        
        Private unidadesField As Decimal
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property orden() As Integer
            Get
                Return Me.ordenField
            End Get
            Set
                Me.ordenField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property kilos() As Decimal
            Get
                Return Me.kilosField
            End Get
            Set
                Me.kilosField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Also Decimal, so fractional unit counts such as 2.5 survive a write and read unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property unidades() As Decimal
            Get
                Return Me.unidadesField
            End Get
            Set
                Me.unidadesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the other outcome types, this one has five members and no arrayObservaciones. If a
    ''' response carries an arrayObservaciones element here, it is skipped on read and lost to
    ''' callers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class AnularRemitoReturnType
        
        ''' <summary>
        ''' Reads 0 when the element is missing, with no flag to mark absence.
        ''' </summary>
        Private codRemitoField As Long
        
        Private resultadoField As ResultadoSimpleType
        
        Private eventoField As CodigoDescripcionType
        
        ''' <summary>
        ''' The only list of problems this type keeps, apart from format errors, because there is no
        ''' observations array.
        ''' </summary>
        Private arrayErroresField() As CodigoDescripcionType
        
        Private arrayErroresFormatoField() As CodigoDescripcionStringType
        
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
        Public Property resultado() As ResultadoSimpleType
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property evento() As CodigoDescripcionType
            Get
                Return Me.eventoField
            End Get
            Set
                Me.eventoField = value
            End Set
        End Property
        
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
        ''' Format errors use the codigoDescripcionString item name, the same as in the other return
        ''' types.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErroresFormato() As CodigoDescripcionStringType()
            Get
                Return Me.arrayErroresFormatoField
            End Get
            Set
                Me.arrayErroresFormatoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same shape and element mapping as ModificarViajeReturnType and
    ''' RegistrarRecepcionReturnType: code, resultado, evento and three arrays.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class AutorizarRemitoReturnType
        
        ''' <summary>
        ''' Like the other plain Long codes, this is 0 both when the element is missing and when it
        ''' is literally 0.
        ''' </summary>
        Private codRemitoField As Long
        
        Private resultadoField As ResultadoSimpleType
        
        Private eventoField As CodigoDescripcionType
        
        Private arrayObservacionesField() As CodigoDescripcionType
        
        Private arrayErroresField() As CodigoDescripcionType
        
        Private arrayErroresFormatoField() As CodigoDescripcionStringType
        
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
        Public Property resultado() As ResultadoSimpleType
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property evento() As CodigoDescripcionType
            Get
                Return Me.eventoField
            End Get
            Set
                Me.eventoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Observations arrive in their own wrapper, separate from arrayErrores. A response can
        ''' fill either one, both or neither.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayObservaciones() As CodigoDescripcionType()
            Get
                Return Me.arrayObservacionesField
            End Get
            Set
                Me.arrayObservacionesField = value
            End Set
        End Property
        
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
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErroresFormato() As CodigoDescripcionStringType()
            Get
                Return Me.arrayErroresFormatoField
            End Get
            Set
                Me.arrayErroresFormatoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The widest response shape in this namespace. It adds the emission data, a state string,
    ''' binary QR content and a list of receptor results to the common outcome members. Its three
    ''' numeric header values are paired with Specified flags, so absence can be told apart from
    ''' zero.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class RemitoReturnType
        
        Private codRemitoField As Long
        
        ''' <summary>
        ''' The serializer pairs this flag with codRemito by the name codRemito plus Specified. On
        ''' read, it sets the flag True only when the element is present. On write, it emits
        ''' codRemito only while the flag is True.
        ''' </summary>
        Private codRemitoFieldSpecified As Boolean
        
        Private tipoComprobanteField As Short
        
        Private tipoComprobanteFieldSpecified As Boolean
        
        Private puntoEmisionField As Integer
        
        ''' <summary>
        ''' Worked case: a response without puntoEmision leaves puntoEmision 0 and this flag False,
        ''' while one containing puntoEmision 0 gives 0 and True.
        ''' </summary>
        Private puntoEmisionFieldSpecified As Boolean
        
        Private datosEmisionField As DatosEmisionType
        
        Private estadoField As String
        
        Private qrField() As Byte
        
        Private resultadoField As ResultadoSimpleType
        
        Private eventoField As CodigoDescripcionType
        
        Private arrayResultadoReceptoresValidosField() As CodigoDescripcionType
        
        Private arrayObservacionesField() As CodigoDescripcionType
        
        Private arrayErroresField() As CodigoDescripcionType
        
        Private arrayErroresFormatoField() As CodigoDescripcionStringType
        
        ''' <summary>
        ''' Check codRemitoSpecified before trusting this value, since 0 is also what an absent
        ''' element produces.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codRemito() As Long
            Get
                Return Me.codRemitoField
            End Get
            Set
                Me.codRemitoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag from being written as an element of its own. The serializer
        ''' still links it to codRemito through the exact name, so renaming either member breaks the
        ''' pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codRemitoSpecified() As Boolean
            Get
                Return Me.codRemitoFieldSpecified
            End Get
            Set
                Me.codRemitoFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Short covers only -32768 to 32767. A larger number in the XML makes deserialization
        ''' throw rather than truncate.
        ''' </summary>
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
        ''' Without this flag set True, a tipoComprobante value assigned in code is not written out
        ''' when the object is serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tipoComprobanteSpecified() As Boolean
            Get
                Return Me.tipoComprobanteFieldSpecified
            End Get
            Set
                Me.tipoComprobanteFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Read together with puntoEmisionSpecified. A 0 here with the flag False means the
        ''' response had no such element.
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
        ''' A nested complex element. It stays Nothing when absent, so code reaching into its
        ''' members has to test it first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property datosEmision() As DatosEmisionType
            Get
                Return Me.datosEmisionField
            End Get
            Set
                Me.datosEmisionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A reference type with no Specified flag. Nothing means the element was absent on read,
        ''' and a Nothing value is left out on write.
        ''' </summary>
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
        ''' DataType base64Binary carries the bytes as base64 text and decodes them on read. For
        ''' example, the text AQID becomes the three bytes 1, 2 and 3. An absent element leaves this
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Property qr() As Byte()
            Get
                Return Me.qrField
            End Get
            Set
                Me.qrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Exists in every ReturnType here and is the field to read before the detail arrays.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property resultado() As ResultadoSimpleType
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property evento() As CodigoDescripcionType
            Get
                Return Me.eventoField
            End Get
            Set
                Me.eventoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Found only in this type, with the same codigoDescripcion item naming as the error and
        ''' observation arrays. It is Nothing when the response has no such wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayResultadoReceptoresValidos() As CodigoDescripcionType()
            Get
                Return Me.arrayResultadoReceptoresValidosField
            End Get
            Set
                Me.arrayResultadoReceptoresValidosField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayObservaciones() As CodigoDescripcionType()
            Get
                Return Me.arrayObservacionesField
            End Get
            Set
                Me.arrayObservacionesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Errors and observations may arrive alongside a populated codRemito. Read resultado and
        ''' these arrays together rather than judging by the code alone.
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
        
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property arrayErroresFormato() As CodigoDescripcionStringType()
            Get
                Return Me.arrayErroresFormatoField
            End Get
            Set
                Me.arrayErroresFormatoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds two strings and one Long under the same namespace and unqualified mapping as the other
    ''' types. token and sign are left out when Nothing, but cuitRepresentada has no Specified flag
    ''' and is always written, as 0 if never set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")>  _
    Public Class AuthRequestType
        
        Private tokenField As String
        
        Private signField As String
        
        ''' <summary>
        ''' Long reaches about 9.2 quintillion, so values past Integer's 2147483647 limit, such as
        ''' an eleven-digit number, fit without overflow.
        ''' </summary>
        Private cuitRepresentadaField As Long
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property sign() As String
            Get
                Return Me.signField
            End Get
            Set
                Me.signField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cuitRepresentada() As Long
            Get
                Return Me.cuitRepresentadaField
            End Get
            Set
                Me.cuitRepresentadaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Error, Cancelled and UserState come from AsyncCompletedEventArgs. This class adds only a
    ''' typed view of the first element of the results array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class dummyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw values handed over when the call ends. Only index 0 is ever read, as the
        ''' operation's return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to code in the same assembly. Passing exception and cancelled
        ''' to the base is what lets RaiseExceptionIfNecessary refuse to return a result for a
        ''' failed call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As DummyResponseType
            Get
                ' Throws a TargetInvocationException wrapping Error when the call failed, or an
                ' InvalidOperationException when it was cancelled. Because of this, the cast below
                ' only runs for a completed, successful call.
                Me.RaiseExceptionIfNecessary
                ' CType turns the stored Object into the declared type. A Nothing element comes
                ' back as Nothing, and an element of any other type raises an
                ' InvalidCastException.
                Return CType(Me.results(0),DummyResponseType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Follows the same pattern as dummyCompletedEventArgs but yields RemitoReturnType.
    ''' emitirRemitoCompletedEventArgs yields the same type, so handlers for both operations can
    ''' share code that reads it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generarRemitoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading this inside a completion handler after a failure throws, so check Error and
        ''' Cancelled first when an exception is unwanted.
        ''' </summary>
        Public ReadOnly Property Result() As RemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                ' The returned object carries Specified flags for codRemito, tipoComprobante and
                ' puntoEmision. A 0 in any of them with its flag False means the service did not
                ' send that value.
                Return CType(Me.results(0),RemitoReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields AutorizarRemitoReturnType, whose outcome members match ModificarViajeReturnType and
    ''' RegistrarRecepcionReturnType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class autorizarRemitoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AutorizarRemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 0 has to hold an AutorizarRemitoReturnType or Nothing, or this cast raises
                ' an InvalidCastException.
                Return CType(Me.results(0),AutorizarRemitoReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields AnularRemitoReturnType, the outcome type with no observations array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class anularRemitoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AnularRemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                ' A successful read still needs resultado and arrayErrores checked, because the
                ' service reports rejections inside the returned object rather than through Error.
                Return CType(Me.results(0),AnularRemitoReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields RemitoReturnType, the same result type as generarRemitoCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class emitirRemitoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RemitoReturnType
            Get
                ' On a cancelled call this throws before results is touched, even if the array was
                ' never filled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RemitoReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields RegistrarRecepcionReturnType. Its members and error handling are the same as for the
    ''' other outcome types with observations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class registrarRecepcionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RegistrarRecepcionReturnType
            Get
                Me.RaiseExceptionIfNecessary
                ' Casts the first result to RegistrarRecepcionReturnType. Only element 0 is read,
                ' whatever the array length.
                Return CType(Me.results(0),RegistrarRecepcionReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields ModificarViajeReturnType and follows the same pattern and failure rules as the other
    ''' completion classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class modificarViajeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ModificarViajeReturnType
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns Nothing without error if the stored element is Nothing. Callers should
                ' test the result before reading codRemito.
                Return CType(Me.results(0),ModificarViajeReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields InformarContingenciaReturnType through the same RaiseExceptionIfNecessary-then-cast
    ''' sequence.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class informarContingenciaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As InformarContingenciaReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),InformarContingenciaReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields ConsultarRemitoReturnType, the same type consultarRemitoCompletedEventArgs returns,
    ''' so one reader can handle both queries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarUltimoRemitoEmitidoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarRemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                ' When Error is set, this line is never reached. A TargetInvocationException from
                ' the line above carries the original fault as its inner exception.
                Return CType(Me.results(0),ConsultarRemitoReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Shares ConsultarRemitoReturnType with consultarUltimoRemitoEmitidoCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarRemitoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarRemitoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarRemitoReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields ConsultarTiposComprobanteReturnType through the same single-element cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposComprobanteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarTiposComprobanteReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarTiposComprobanteReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields ConsultarTiposEstadoReturnType. Like every completion class here, it keeps the whole
    ''' results array but reads only its first element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposEstadoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarTiposEstadoReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarTiposEstadoReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The operation name says TiposCategoriaReceptor, but the result type is named
    ''' ConsultarCategoriasReceptorReturnType. Searching by operation name will not find the type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposCategoriaReceptorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarCategoriasReceptorReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCategoriasReceptorReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The operation name says TiposCategoriaEmisor, while the result type is
    ''' ConsultarCategoriasEmisorReturnType, following the same naming split as the receptor
    ''' variant.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposCategoriaEmisorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarCategoriasEmisorReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCategoriasEmisorReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields ConsultarTiposContingenciaReturnType and throws on failure or cancellation before any
    ''' cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposContingenciaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarTiposContingenciaReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarTiposContingenciaReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields ConsultarCodigosDomicilioReturnType through the same guarded cast of element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarCodigosDomicilioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ConsultarCodigosDomicilioReturnType
            Get
                Me.RaiseExceptionIfNecessary
                ' If results is shorter than one element, indexing here throws an
                ' IndexOutOfRangeException rather than returning Nothing.
                Return CType(Me.results(0),ConsultarCodigosDomicilioReturnType)
            End Get
        End Property
    End Class
End Namespace
