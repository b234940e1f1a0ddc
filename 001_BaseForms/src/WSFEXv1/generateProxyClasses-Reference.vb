' Plain data holders that XmlSerializer fills from, and writes to, XML web-service messages.
' Request objects such as ClsFEXAuthRequest and ClsFEX_LastCMP carry Token, Sign and Cuit plus
' query parameters. Each FEXResponse_* wrapper pairs a result slot with a ClsFEXErr slot and a
' ClsFEXEvents slot. The serializer creates each object with its parameterless constructor and
' then calls one setter per matching child element; no property reads another, so setter order
' carries no rule. Public property names, class names and the XmlType namespace are what the XML
' is matched against, so renaming any of them changes the wire format.
Option Strict Off
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace BaseForms.WSFEXv1
    
    ''' <summary>
    ''' Credential record: the Token and Sign strings and the numeric Cuit. ClsFEX_LastCMP repeats
    ''' the same three fields inline instead of holding one of these, so a change to the credential
    ''' shape must be made in both classes. The XmlType namespace places the type in the XML
    ''' namespace of the service; if it does not match the incoming XML, the serializer silently
    ''' skips the element and no exception is raised.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXAuthRequest
        Inherits Object
        
        ''' <summary>
        ''' Held exactly as given; nothing trims, checks or encodes it, and it stays Nothing until a
        ''' setter or the serializer assigns it.
        ''' </summary>
        Private tokenField As String
        
        Private signField As String
        
        ''' <summary>
        ''' Long because the identifier can exceed Integer's range of 2,147,483,647. An unassigned
        ''' Cuit is written as 0, not omitted, because value types have no Nothing state here.
        ''' </summary>
        Private cuitField As Long
        
        ''' <summary>
        ''' No validation in any setter of this class: Nothing, an empty string or an expired token
        ''' are all stored as they are, and the service's reply is the only check.
        ''' </summary>
        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
        
        Public Property Sign() As String
            Get
                Return Me.signField
            End Get
            Set
                Me.signField = value
            End Set
        End Property
        
        Public Property Cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One entry of an option catalogue: a numeric id, a description and a validity window given as
    ''' two strings. Instances arrive as the array items of FEXResponse_Opc.FEXResultGet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_Opc
        Inherits Object
        
        ''' <summary>
        ''' Short, so an id above 32,767 in the XML makes deserialization throw instead of
        ''' truncating; widening the type is needed if larger codes appear.
        ''' </summary>
        Private opc_IdField As Short
        
        Private opc_DsField As String
        
        ''' <summary>
        ''' Kept as raw text; no date parsing happens here, so callers must parse it and must cope
        ''' with whatever format or empty value the service sends.
        ''' </summary>
        Private opc_vig_desdeField As String
        
        ''' <summary>
        ''' Same as Opc_vig_desde: an unparsed string that stays Nothing if the element is absent.
        ''' </summary>
        Private opc_vig_hastaField As String
        
        Public Property Opc_Id() As Short
            Get
                Return Me.opc_IdField
            End Get
            Set
                Me.opc_IdField = value
            End Set
        End Property
        
        Public Property Opc_Ds() As String
            Get
                Return Me.opc_DsField
            End Get
            Set
                Me.opc_DsField = value
            End Set
        End Property
        
        Public Property Opc_vig_desde() As String
            Get
                Return Me.opc_vig_desdeField
            End Get
            Set
                Me.opc_vig_desdeField = value
            End Set
        End Property
        
        Public Property Opc_vig_hasta() As String
            Get
                Return Me.opc_vig_hastaField
            End Get
            Set
                Me.opc_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wrapper for an option-catalogue reply. The result is an array because the service returns
    ''' many entries. Error, events and result are independent slots, and any of them can be Nothing
    ''' when the XML lacks that element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Opc
        Inherits Object
        
        ''' <summary>
        ''' With XmlSerializer's default array mapping, the wrapper element takes the property name
        ''' and each item element takes the item type's XML name, here ClsFEXResponse_Opc. Renaming
        ''' that class therefore breaks matching of the items.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_Opc
        
        ''' <summary>
        ''' Nothing when the reply carries no error element. Read ErrCode only after checking for
        ''' Nothing, or a NullReferenceException follows.
        ''' </summary>
        Private fEXErrField As ClsFEXErr
        
        ''' <summary>
        ''' Same shape as FEXErr but a separate type, so events and errors are told apart by their
        ''' slot, not by their content.
        ''' </summary>
        Private fEXEventsField As ClsFEXEvents
        
        ''' <summary>
        ''' The getter hands back the stored array itself, not a copy: writing to an element of the
        ''' returned array changes this object's contents. An empty wrapper element gives a
        ''' zero-length array, while a missing element leaves Nothing, so check both before
        ''' indexing.
        ''' </summary>
        Public Property FEXResultGet() As ClsFEXResponse_Opc()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Error record shared by every response wrapper in this file. It has no link back to its
    ''' owner, so the same instance can be assigned to more than one wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXErr
        Inherits Object
        
        ''' <summary>
        ''' Integer default is 0, so a ClsFEXErr built in code without setting ErrCode is
        ''' indistinguishable by code alone from one that arrived with a 0 code.
        ''' </summary>
        Private errCodeField As Integer
        
        ''' <summary>
        ''' Free text from the service, stored as received; it may be Nothing even when ErrCode is
        ''' set.
        ''' </summary>
        Private errMsgField As String
        
        Public Property ErrCode() As Integer
            Get
                Return Me.errCodeField
            End Get
            Set
                Me.errCodeField = value
            End Set
        End Property
        
        Public Property ErrMsg() As String
            Get
                Return Me.errMsgField
            End Get
            Set
                Me.errMsgField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Event record, the same two-field shape as ClsFEXErr. Every wrapper declares one FEXEvents
    ''' slot, so a reply yields at most one event object here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXEvents
        Inherits Object
        
        ''' <summary>
        ''' Integer, so a code outside the Integer range in the XML makes deserialization throw.
        ''' </summary>
        Private eventCodeField As Integer
        
        Private eventMsgField As String
        
        Public Property EventCode() As Integer
            Get
                Return Me.eventCodeField
            End Get
            Set
                Me.eventCodeField = value
            End Set
        End Property
        
        Public Property EventMsg() As String
            Get
                Return Me.eventMsgField
            End Get
            Set
                Me.eventMsgField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Single-field result whose Status is kept as text; no enumeration or boolean conversion is
    ''' applied, so comparisons against it are plain string comparisons and are case-sensitive
    ''' unless the caller says otherwise.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_CheckPermiso
        Inherits Object
        
        ''' <summary>
        ''' Nothing when the element is absent, which differs from an empty string when the element
        ''' is present but empty.
        ''' </summary>
        Private statusField As String
        
        Public Property Status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the catalogue wrappers, FEXResultGet here is one object, not an array: the XML is
    ''' expected to carry a single result element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_CheckPermiso
        Inherits Object
        
        ''' <summary>
        ''' Typed as ClsFEXResponse_CheckPermiso, so the element under FEXResultGet is read as that
        ''' class's Status field.
        ''' </summary>
        Private fEXResultGetField As ClsFEXResponse_CheckPermiso
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_CheckPermiso
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One sales-point entry: a number, a blocked flag and a removal date. The flag and the date
    ''' are strings, so no boolean or date conversion happens on the way in.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_PtoVenta
        Inherits Object
        
        ''' <summary>
        ''' Integer, unlike the Short ids of the catalogue records, so sales-point numbers up to
        ''' 2,147,483,647 deserialize without overflow.
        ''' </summary>
        Private pve_NroField As Integer
        
        ''' <summary>
        ''' A flag held as text; whatever value the XML holds is kept verbatim, and code that treats
        ''' it as yes or no must do its own comparison.
        ''' </summary>
        Private pve_BloqueadoField As String
        
        ''' <summary>
        ''' Raw date text, possibly Nothing or empty for an active point.
        ''' </summary>
        Private pve_FchBajaField As String
        
        Public Property Pve_Nro() As Integer
            Get
                Return Me.pve_NroField
            End Get
            Set
                Me.pve_NroField = value
            End Set
        End Property
        
        Public Property Pve_Bloqueado() As String
            Get
                Return Me.pve_BloqueadoField
            End Get
            Set
                Me.pve_BloqueadoField = value
            End Set
        End Property
        
        Public Property Pve_FchBaja() As String
            Get
                Return Me.pve_FchBajaField
            End Get
            Set
                Me.pve_FchBajaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for sales-point entries, with the same three-slot layout as FEXResponse_Opc.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_PtoVenta
        Inherits Object
        
        ''' <summary>
        ''' Items are matched by the XML name of ClsFEXResponse_PtoVenta. A reply with several
        ''' points gives an array whose order follows the document order of the XML.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_PtoVenta
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_PtoVenta()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Single Long value. Its default of 0 is also what an object gets when the id element is
    ''' missing, so 0 alone does not show whether the service sent a value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_LastID
        Inherits Object
        
        ''' <summary>
        ''' Long, so values up to 9,223,372,036,854,775,807 load; anything larger, or non-numeric
        ''' text, makes deserialization throw.
        ''' </summary>
        Private idField As Long
        
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Single-object wrapper around ClsFEXResponse_LastID, with the same error and event slots as
    ''' the array wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_LastID
        Inherits Object
        
        ''' <summary>
        ''' Nothing when the reply holds only an error; check this before reading Id.
        ''' </summary>
        Private fEXResultGetField As ClsFEXResponse_LastID
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_LastID
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Exchange-rate result with a Decimal rate, so the XML text is parsed as a number on load. For
    ''' example, "1234.5678" becomes 1234.5678 exactly, without binary floating-point rounding, but
    ''' non-numeric text makes deserialization throw.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_Ctz
        Inherits Object
        
        ''' <summary>
        ''' Decimal keeps up to 28 to 29 significant digits. XmlSerializer reads it in XML number
        ''' format, with a dot as decimal separator, whatever the machine culture.
        ''' </summary>
        Private mon_ctzField As Decimal
        
        ''' <summary>
        ''' The rate date stays a string. Unlike Mon_ctz, no parsing happens, so a malformed date
        ''' never stops deserialization.
        ''' </summary>
        Private mon_fechaField As String
        
        Public Property Mon_ctz() As Decimal
            Get
                Return Me.mon_ctzField
            End Get
            Set
                Me.mon_ctzField = value
            End Set
        End Property
        
        Public Property Mon_fecha() As String
            Get
                Return Me.mon_fechaField
            End Get
            Set
                Me.mon_fechaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Single-object wrapper for the exchange-rate result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Ctz
        Inherits Object
        
        ''' <summary>
        ''' Only one rate per reply fits here; a second result element would not add a second entry.
        ''' </summary>
        Private fEXResultGetField As ClsFEXResponse_Ctz
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_Ctz
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Three status strings with no error or event slot, unlike every FEXResponse_* wrapper. Code
    ''' that handles replies generically cannot expect FEXErr on this type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class DummyResponse
        Inherits Object
        
        ''' <summary>
        ''' Each of the three values is passed through as text; nothing maps it to a status
        ''' enumeration.
        ''' </summary>
        Private appServerField As String
        
        Private dbServerField As String
        
        Private authServerField As String
        
        Public Property AppServer() As String
            Get
                Return Me.appServerField
            End Get
            Set
                Me.appServerField = value
            End Set
        End Property
        
        Public Property DbServer() As String
            Get
                Return Me.dbServerField
            End Get
            Set
                Me.dbServerField = value
            End Set
        End Property
        
        Public Property AuthServer() As String
            Get
                Return Me.authServerField
            End Get
            Set
                Me.authServerField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Last-document result: a Long number and a date string. It is held by FEXResponseLast_CMP
    ''' under a property name that differs from the FEXResultGet used elsewhere.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEX_LastCMP_Response
        Inherits Object
        
        ''' <summary>
        ''' 0 both when unset and when the service reports zero, since Long has no empty state here.
        ''' </summary>
        Private cbte_nroField As Long
        
        ''' <summary>
        ''' Date as raw text; no parsing or culture conversion occurs.
        ''' </summary>
        Private cbte_fechaField As String
        
        Public Property Cbte_nro() As Long
            Get
                Return Me.cbte_nroField
            End Get
            Set
                Me.cbte_nroField = value
            End Set
        End Property
        
        Public Property Cbte_fecha() As String
            Get
                Return Me.cbte_fechaField
            End Get
            Set
                Me.cbte_fechaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Response wrapper whose result slot is named FEXResult_LastCMP instead of FEXResultGet. The
    ''' serializer looks for an element of that exact name, so shared handling written for the other
    ''' wrappers does not apply to this one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponseLast_CMP
        Inherits Object
        
        ''' <summary>
        ''' Single ClsFEX_LastCMP_Response, not an array.
        ''' </summary>
        Private fEXResult_LastCMPField As ClsFEX_LastCMP_Response
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        ''' <summary>
        ''' Renaming this property changes the expected XML element name, and the result would then
        ''' silently stay Nothing.
        ''' </summary>
        Public Property FEXResult_LastCMP() As ClsFEX_LastCMP_Response
            Get
                Return Me.fEXResult_LastCMPField
            End Get
            Set
                Me.fEXResult_LastCMPField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request record combining the three credential fields with a sales-point number and a
    ''' document type. Because it does not reuse ClsFEXAuthRequest, the credential values must be
    ''' set on it separately.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEX_LastCMP
        Inherits Object
        
        ''' <summary>
        ''' Copied from nowhere automatically: callers must assign Token, Sign and Cuit on each new
        ''' instance.
        ''' </summary>
        Private tokenField As String
        
        Private signField As String
        
        Private cuitField As Long
        
        ''' <summary>
        ''' Integer, the same width as Pve_Nro in ClsFEXResponse_PtoVenta, so a number read from
        ''' that list fits here without conversion.
        ''' </summary>
        Private pto_ventaField As Integer
        
        ''' <summary>
        ''' Short: in code with Option Strict Off, assigning an Integer above 32,767 compiles but
        ''' throws OverflowException at run time.
        ''' </summary>
        Private cbte_TipoField As Short
        
        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
        
        Public Property Sign() As String
            Get
                Return Me.signField
            End Get
            Set
                Me.signField = value
            End Set
        End Property
        
        Public Property Cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
        
        Public Property Pto_venta() As Integer
            Get
                Return Me.pto_ventaField
            End Get
            Set
                Me.pto_ventaField = value
            End Set
        End Property
        
        Public Property Cbte_Tipo() As Short
            Get
                Return Me.cbte_TipoField
            End Get
            Set
                Me.cbte_TipoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Currency entry that carries a rate, where every field, including the rate, is a string. This
    ''' differs from ClsFEXResponse_Ctz, which holds its rate as Decimal.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_Mon_CON_Cotizacion
        Inherits Object
        
        Private mon_IdField As String
        
        Private mon_DsField As String
        
        ''' <summary>
        ''' Held as text, so no numeric parsing or culture handling happens on load. A caller doing
        ''' arithmetic must convert it, and should use an invariant culture so that a dot separator
        ''' is not misread.
        ''' </summary>
        Private mon_ctzField As String
        
        ''' <summary>
        ''' Rate date as raw text, possibly Nothing.
        ''' </summary>
        Private fecha_ctzField As String
        
        Public Property Mon_Id() As String
            Get
                Return Me.mon_IdField
            End Get
            Set
                Me.mon_IdField = value
            End Set
        End Property
        
        Public Property Mon_Ds() As String
            Get
                Return Me.mon_DsField
            End Get
            Set
                Me.mon_DsField = value
            End Set
        End Property
        
        Public Property Mon_ctz() As String
            Get
                Return Me.mon_ctzField
            End Get
            Set
                Me.mon_ctzField = value
            End Set
        End Property
        
        Public Property Fecha_ctz() As String
            Get
                Return Me.fecha_ctzField
            End Get
            Set
                Me.fecha_ctzField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for currencies with rates. Its class name is spelled in upper case while its
    ''' item type uses mixed case, and each name is matched as written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Mon_CON_COTIZACION
        Inherits Object
        
        ''' <summary>
        ''' Items are matched by the XML name of ClsFEXResponse_Mon_CON_Cotizacion, so that class
        ''' name is part of the contract.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_Mon_CON_Cotizacion
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_Mon_CON_Cotizacion()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Currency catalogue entry: a string id, a description and a validity window. Unlike the Short
    ''' ids of the option and unit catalogues, Mon_Id is text, so codes with letters or leading
    ''' zeros survive intact.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_Mon
        Inherits Object
        
        ''' <summary>
        ''' A string id is compared as text: "1" and "01" are different values here.
        ''' </summary>
        Private mon_IdField As String
        
        Private mon_DsField As String
        
        Private mon_vig_desdeField As String
        
        Private mon_vig_hastaField As String
        
        Public Property Mon_Id() As String
            Get
                Return Me.mon_IdField
            End Get
            Set
                Me.mon_IdField = value
            End Set
        End Property
        
        Public Property Mon_Ds() As String
            Get
                Return Me.mon_DsField
            End Get
            Set
                Me.mon_DsField = value
            End Set
        End Property
        
        Public Property Mon_vig_desde() As String
            Get
                Return Me.mon_vig_desdeField
            End Get
            Set
                Me.mon_vig_desdeField = value
            End Set
        End Property
        
        Public Property Mon_vig_hasta() As String
            Get
                Return Me.mon_vig_hastaField
            End Get
            Set
                Me.mon_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for the currency catalogue, with the same three-slot layout as the other
    ''' catalogue wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Mon
        Inherits Object
        
        ''' <summary>
        ''' Zero-length when the service sends an empty list; Nothing when the element is missing
        ''' altogether.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_Mon
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_Mon()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Pairs a Long identifier with a description for one destination entry.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_DST_cuit
        Inherits Object
        
        ''' <summary>
        ''' Long, matching the width of Cuit in the request types, so the same numbers can be
        ''' compared without conversion.
        ''' </summary>
        Private dST_CUITField As Long
        
        Private dST_DsField As String
        
        Public Property DST_CUIT() As Long
            Get
                Return Me.dST_CUITField
            End Get
            Set
                Me.dST_CUITField = value
            End Set
        End Property
        
        Public Property DST_Ds() As String
            Get
                Return Me.dST_DsField
            End Get
            Set
                Me.dST_DsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for destination-identifier entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_DST_cuit
        Inherits Object
        
        ''' <summary>
        ''' The getter returns the live array; sorting it in place reorders this object's data for
        ''' every other holder of the reference.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_DST_cuit
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_DST_cuit()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for destination-country entries, with the same error and event slots as the
    ''' other wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_DST_pais
        Inherits Object
        
        ''' <summary>
        ''' Items are matched by the XML name of ClsFEXResponse_DST_pais, so renaming that type
        ''' changes what this property reads.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_DST_pais
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_DST_pais()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unit-of-measure catalogue entry with a Short id and a validity window kept as strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_UMed
        Inherits Object
        
        ''' <summary>
        ''' Short: an id above 32,767 makes the whole reply fail to deserialize, not just this
        ''' entry.
        ''' </summary>
        Private umed_IdField As Short
        
        Private umed_DsField As String
        
        Private umed_vig_desdeField As String
        
        Private umed_vig_hastaField As String
        
        Public Property Umed_Id() As Short
            Get
                Return Me.umed_IdField
            End Get
            Set
                Me.umed_IdField = value
            End Set
        End Property
        
        Public Property Umed_Ds() As String
            Get
                Return Me.umed_DsField
            End Get
            Set
                Me.umed_DsField = value
            End Set
        End Property
        
        Public Property Umed_vig_desde() As String
            Get
                Return Me.umed_vig_desdeField
            End Get
            Set
                Me.umed_vig_desdeField = value
            End Set
        End Property
        
        Public Property Umed_vig_hasta() As String
            Get
                Return Me.umed_vig_hastaField
            End Get
            Set
                Me.umed_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for units of measure. Its class name ends in Umed while the item type ends in
    ''' UMed; the serializer matches each name exactly as declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Umed
        Inherits Object
        
        ''' <summary>
        ''' Items are matched by the XML name of ClsFEXResponse_UMed.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_UMed
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_UMed()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Language catalogue entry, with the same id, description and validity layout as the option
    ''' and unit entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_Idi
        Inherits Object
        
        ''' <summary>
        ''' Short, so the overflow rule of the other Short ids applies here too.
        ''' </summary>
        Private idi_IdField As Short
        
        Private idi_DsField As String
        
        Private idi_vig_desdeField As String
        
        Private idi_vig_hastaField As String
        
        Public Property Idi_Id() As Short
            Get
                Return Me.idi_IdField
            End Get
            Set
                Me.idi_IdField = value
            End Set
        End Property
        
        Public Property Idi_Ds() As String
            Get
                Return Me.idi_DsField
            End Get
            Set
                Me.idi_DsField = value
            End Set
        End Property
        
        Public Property Idi_vig_desde() As String
            Get
                Return Me.idi_vig_desdeField
            End Get
            Set
                Me.idi_vig_desdeField = value
            End Set
        End Property
        
        Public Property Idi_vig_hasta() As String
            Get
                Return Me.idi_vig_hastaField
            End Get
            Set
                Me.idi_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for languages; FEXErr and FEXEvents behave as in every other wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Idi
        Inherits Object
        
        Private fEXResultGetField() As ClsFEXResponse_Idi
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_Idi()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Catalogue entry whose id is a string. Alphanumeric codes are kept verbatim, unlike the Short
    ''' ids of the unit, language and option entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_Inc
        Inherits Object
        
        ''' <summary>
        ''' Text id: "FOB" and "fob" count as different values unless the caller compares without
        ''' case.
        ''' </summary>
        Private inc_IdField As String
        
        Private inc_DsField As String
        
        Private inc_vig_desdeField As String
        
        Private inc_vig_hastaField As String
        
        Public Property Inc_Id() As String
            Get
                Return Me.inc_IdField
            End Get
            Set
                Me.inc_IdField = value
            End Set
        End Property
        
        Public Property Inc_Ds() As String
            Get
                Return Me.inc_DsField
            End Get
            Set
                Me.inc_DsField = value
            End Set
        End Property
        
        Public Property Inc_vig_desde() As String
            Get
                Return Me.inc_vig_desdeField
            End Get
            Set
                Me.inc_vig_desdeField = value
            End Set
        End Property
        
        Public Property Inc_vig_hasta() As String
            Get
                Return Me.inc_vig_hastaField
            End Get
            Set
                Me.inc_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for the string-keyed catalogue above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Inc
        Inherits Object
        
        Private fEXResultGetField() As ClsFEXResponse_Inc
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_Inc()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Catalogue entry with a Short id, description and validity strings, the same layout as
    ''' ClsFEXResponse_Idi.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_Tex
        Inherits Object
        
        ''' <summary>
        ''' Short id, subject to the same overflow rule as the other Short catalogue ids.
        ''' </summary>
        Private tex_IdField As Short
        
        Private tex_DsField As String
        
        Private tex_vig_desdeField As String
        
        Private tex_vig_hastaField As String
        
        Public Property Tex_Id() As Short
            Get
                Return Me.tex_IdField
            End Get
            Set
                Me.tex_IdField = value
            End Set
        End Property
        
        Public Property Tex_Ds() As String
            Get
                Return Me.tex_DsField
            End Get
            Set
                Me.tex_DsField = value
            End Set
        End Property
        
        Public Property Tex_vig_desde() As String
            Get
                Return Me.tex_vig_desdeField
            End Get
            Set
                Me.tex_vig_desdeField = value
            End Set
        End Property
        
        Public Property Tex_vig_hasta() As String
            Get
                Return Me.tex_vig_hastaField
            End Get
            Set
                Me.tex_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Array wrapper for the ClsFEXResponse_Tex catalogue, and the last of the three-slot wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Tex
        Inherits Object
        
        ''' <summary>
        ''' Items are matched by the XML name of ClsFEXResponse_Tex.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_Tex
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        ''' <summary>
        ''' Same caveats as the other array results: it may be Nothing or empty, and it is returned
        ''' by reference.
        ''' </summary>
        Public Property FEXResultGet() As ClsFEXResponse_Tex()
            Get
                Return Me.fEXResultGetField
            End Get
            Set
                Me.fEXResultGetField = value
            End Set
        End Property
        
        Public Property FEXErr() As ClsFEXErr
            Get
                Return Me.fEXErrField
            End Get
            Set
                Me.fEXErrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Independent of FEXResultGet: a reply can carry events alongside a full result, so
        ''' reading one slot says nothing about the others.
        ''' </summary>
        Public Property FEXEvents() As ClsFEXEvents
            Get
                Return Me.fEXEventsField
            End Get
            Set
                Me.fEXEventsField = value
            End Set
        End Property
    End Class
    
End Namespace
