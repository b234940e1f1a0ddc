' Types of the WSREMCARNE web service that CAE uses, as the service's schema defines them.
Namespace BaseForms.WSREMCARNE
    ''' <summary>
    ''' No member carries an XmlEnum attribute, so XmlSerializer writes and reads each value as the
    ''' exact member name. Renaming a member changes the text exchanged with the service. A response
    ''' holding text that matches no member makes deserialization throw an InvalidOperationException
    ''' instead of yielding a value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Public Enum ResultadoSimpleType
        ''' <summary>
        ''' This is the first member, so its underlying value is 0 and it is what an unassigned
        ''' ResultadoSimpleType holds.
        ''' </summary>
        A
        ''' <summary>
        ''' The underlying value is 1. The wire text depends only on the name, but code that stores
        ''' or compares the numeric value would shift if a member were inserted above this one.
        ''' </summary>
        R
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class RangoFechasType
        ''' <summary>
        ''' DataType "date" makes the serializer write only the calendar date as year-month-day and
        ''' drop the time of day, so two Date values differing only in their hour serialize
        ''' identically. There is no fechaDesdeSpecified companion, so the element is always
        ''' written, with Date.MinValue's calendar date if never assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaDesde As Date
        ''' <summary>
        ''' The same date-only rule applies. Nothing in this type checks that fechaHasta is not
        ''' earlier than fechaDesde, so any ordering between the two is left to the caller or the
        ''' service.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaHasta As Date
    End Class

    ''' <summary>
    ''' The serializer uses member names as the wire text here too. Because the first member has
    ''' value 0, a RemitoType whose tipoReceptor is never assigned holds MI, which is why that
    ''' property is paired with a Specified flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Public Enum TipoReceptorSimpleType
        ''' <summary>
        ''' This is the default value 0 of the enum.
        ''' </summary>
        MI
        ''' <summary>
        ''' The underlying value is 1.
        ''' </summary>
        EM
    End Enum

    ''' <summary>
    ''' RemitoType.tipoMovimiento has no Specified companion, so a value of this enum is always
    ''' sent, and the first member goes out when the caller never sets it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Public Enum TipoMovimientoSimpleType
        ''' <summary>
        ''' This is underlying value 0 and the value an unassigned tipoMovimiento holds.
        ''' </summary>
        ENV
        ''' <summary>
        ''' The underlying value is 1.
        ''' </summary>
        PLA
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class DatosEmisionType
        ''' <summary>
        ''' As a Long value type with no Specified flag, nroRemito is always serialized, so an unset
        ''' field is sent or read as 0 rather than left out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nroRemito As Long
        ''' <summary>
        ''' codAutorizacion follows the same rule: it is always present in the XML and is 0 when
        ''' unset or when the response omitted it, so 0 cannot be told apart from absence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codAutorizacion As Long
        ''' <summary>
        ''' Only the calendar date is kept. A missing element in a response leaves Date.MinValue,
        ''' because there is no companion flag to report absence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
        Public Property fechaVencimiento As Date
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarRemitoReturnType
        ''' <summary>
        ''' idReq is paired with idReqSpecified below. When reading a response, the serializer sets
        ''' that flag to True only if the idReq element was present, so callers should test the flag
        ''' before trusting a 0 here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property idReq As Long
        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire. XmlSerializer recognizes the
        ''' "&lt;property&gt;Specified" name pattern and uses it to decide whether to write idReq
        ''' and to record whether idReq arrived.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property idReqSpecified As Boolean
        ''' <summary>
        ''' This is a reference type, so it stays Nothing when the response has no remito element.
        ''' Callers must check for Nothing before reading codRemito or the nested arrays.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property remito As RemitoType
        ''' <summary>
        ''' DataType "base64Binary" makes the byte array travel as base64 text and be decoded back
        ''' into raw bytes on receipt. A Nothing array omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
        Public Property qr As Byte()
        ''' <summary>
        ''' evento is Nothing when the response carries no evento element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property evento As CodigoDescripcionType
        ''' <summary>
        ''' XmlArray writes a wrapper element named after the property, with one "codigoDescripcion"
        ''' child per item. IsNullable False means Nothing entries are skipped rather than sent as
        ''' nil. An absent wrapper leaves the property Nothing, not an empty array, so loops must
        ''' guard against Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayObservaciones As CodigoDescripcionType()
        ''' <summary>
        ''' This has the same wrapper and item layout as arrayObservaciones. Nothing here versus a
        ''' zero-length array reflects whether the wrapper element was present at all.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        ''' <summary>
        ''' Unlike the two arrays above, its items use CodigoDescripcionStringType and the item
        ''' element name "codigoDescripcionString". Changing either the type or the name would stop
        ''' those items from being read.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    ''' <summary>
    ''' Values are serialized by member name. The first member is the default 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Public Enum RolAutorizadorSimpleType
        ''' <summary>
        ''' This is underlying value 0.
        ''' </summary>
        E
        ''' <summary>
        ''' The underlying value is 1. A member with the same name in ResultadoSimpleType is a
        ''' separate value, so the two enums cannot be assigned to each other without conversion.
        ''' </summary>
        R
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class RemitoType
        ''' <summary>
        ''' codRemito is written only while codRemitoSpecified is True. For example, codRemito = 0
        ''' with the flag False produces no element, while the same 0 with the flag True sends an
        ''' explicit 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codRemito As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codRemitoSpecified As Boolean
        ''' <summary>
        ''' tipoComprobante has no Specified flag, so it is always written. As a Short it holds only
        ''' -32768 to 32767, and a larger number in a response makes deserialization fail.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tipoComprobante As Short
        ''' <summary>
        ''' tipoMovimiento is always emitted. If the caller never assigns it, the enum's first
        ''' member is sent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tipoMovimiento As TipoMovimientoSimpleType
        ''' <summary>
        ''' Setting categoriaEmisor alone does not put it on the wire: categoriaEmisorSpecified must
        ''' also be True, otherwise the element is omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property categoriaEmisor As Short
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property categoriaEmisorSpecified As Boolean
        ''' <summary>
        ''' puntoEmision is an Integer gated by puntoEmisionSpecified. Both values must be set
        ''' together for the element to be sent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property puntoEmision As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property puntoEmisionSpecified As Boolean
        ''' <summary>
        ''' The Long value is written only when cuitTitularMercaderiaSpecified is True. After
        ''' deserialization, a False flag means the element was absent and the 0 here is only the
        ''' default.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cuitTitularMercaderia As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cuitTitularMercaderiaSpecified As Boolean
        ''' <summary>
        ''' cuitDepositario follows the same Specified gating as the other optional numeric fields.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cuitDepositario As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cuitDepositarioSpecified As Boolean
        ''' <summary>
        ''' An unset tipoReceptor already equals the enum's first member. Only tipoReceptorSpecified
        ''' decides whether anything is sent, so forgetting the flag silently drops a deliberately
        ''' chosen value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property tipoReceptor As TipoReceptorSimpleType
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property tipoReceptorSpecified As Boolean
        ''' <summary>
        ''' categoriaReceptor is an optional Short and is omitted unless categoriaReceptorSpecified
        ''' is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property categoriaReceptor As Short
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property categoriaReceptorSpecified As Boolean
        ''' <summary>
        ''' cuitReceptor is written only with cuitReceptorSpecified set. A received 0 is meaningful
        ''' only when that flag came back True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cuitReceptor As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cuitReceptorSpecified As Boolean
        ''' <summary>
        ''' codDomOrigen is an optional Integer gated by codDomOrigenSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codDomOrigen As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codDomOrigenSpecified As Boolean
        ''' <summary>
        ''' codDomDestino is gated the same way by codDomDestinoSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codDomDestino As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codDomDestinoSpecified As Boolean
        ''' <summary>
        ''' viaje is a reference type, so Nothing omits the element without any flag, and a response
        ''' lacking it leaves Nothing here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property viaje As ViajeType
        ''' <summary>
        ''' The wrapper is named arrayMercaderias, with one "mercaderia" element per item. Nothing
        ''' items are skipped, and a missing wrapper leaves Nothing, not an empty array.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("mercaderia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayMercaderias As MercaderiaType()
        ''' <summary>
        ''' estado is plain text with no enum mapping, so any value the service sends is accepted as
        ''' is. Nothing omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property estado As String
        ''' <summary>
        ''' datosEmision is Nothing unless the response includes the nested emission data. Its
        ''' numeric fields are always written once the object exists.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property datosEmision As DatosEmisionType
        ''' <summary>
        ''' codRemRedestinado is written only when codRemRedestinadoSpecified is True. On reading,
        ''' that flag shows whether the element was present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property codRemRedestinado As Long
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property codRemRedestinadoSpecified As Boolean
        ''' <summary>
        ''' This array uses "contingencia" item elements. As with the other arrays, Nothing means
        ''' the wrapper was absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("contingencia", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayContingencias As ContingenciaType()
    End Class

    ''' <summary>
    ''' Values are serialized by exact member name, and the first member is the default 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Public Enum SiNoSimpleType
        ''' <summary>
        ''' This is underlying value 0, held by any unassigned field of this type.
        ''' </summary>
        S
        ''' <summary>
        ''' The underlying value is 1.
        ''' </summary>
        N
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class InformarContingenciaReturnType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarTiposEstadoReturnType
        ''' <summary>
        ''' Each lookup reply type in this file pairs a result array with arrayErrores and
        ''' arrayErroresFormato. Any of the three may be Nothing when its wrapper element is absent,
        ''' so callers should check the error arrays before using the result list.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayTiposEstado As CodigoDescripcionStringType()
        ''' <summary>
        ''' Items are "codigoDescripcion" elements of CodigoDescripcionType, the same layout used
        ''' for errors in every reply type here.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        ''' <summary>
        ''' Format errors use the string-code item type and the "codigoDescripcionString" element
        ''' name, matching the other reply types.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarTiposContingenciaReturnType
        ''' <summary>
        ''' The result list uses the numeric-code item type, unlike arrayTiposEstado, which uses the
        ''' string-code type.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayTiposContingencia As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarTiposComprobanteReturnType
        ''' <summary>
        ''' Items are read as CodigoDescripcionType from "codigoDescripcion" elements, and the list
        ''' stays Nothing when the wrapper is missing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayTiposComprobante As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarCodigosDomicilioReturnType
        ''' <summary>
        ''' Each entry is read from a "codigoDescripcion" element. The array is Nothing, not empty,
        ''' when the wrapper is missing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayDomicilios As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarCategoriasReceptorReturnType
        ''' <summary>
        ''' The list follows the same wrapper and item layout as the other lookup results, so the
        ''' same Nothing check applies.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayCategoriasReceptor As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarCategoriasEmisorReturnType
        ''' <summary>
        ''' The same layout applies, and the list is Nothing if the wrapper is absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayCategoriasEmisor As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class consultarReceptoresValidosReturnType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarTiposCarneReturnType
        ''' <summary>
        ''' This result list uses CodigoDescripcionStringType items named "codigoDescripcionString".
        ''' Switching it to the numeric-code type would break reading.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayTiposCarne As CodigoDescripcionStringType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarPuntosEmisionReturnType
        ''' <summary>
        ''' Items are CodigoDescripcionType under "codigoDescripcion". Callers must check for
        ''' Nothing before iterating.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayPuntosEmision As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarProvinciasReturnType
        ''' <summary>
        ''' The list is Nothing when the response omits the wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayProvincias As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarGruposCarneReturnType
        ''' <summary>
        ''' This list holds string-code items ("codigoDescripcionString"), like arrayTiposCarne and
        ''' arrayTiposEstado.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayGruposCarne As CodigoDescripcionStringType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErrores As CodigoDescripcionType()
        ''' <summary>
        ''' Format errors are read like those of every other reply type here, and the property is
        ''' Nothing when no such errors were sent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        <System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcionString", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property arrayErroresFormato As CodigoDescripcionStringType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsremcarne/RemCarneService/")> _
    Partial Public Class ConsultarEstadosRemitoReturnType
    End Class

End Namespace
