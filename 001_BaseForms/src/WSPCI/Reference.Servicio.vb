Namespace BaseForms.WSPCI

    ''' <summary>
    ''' SOAP client of the taxpayer register (constancia de inscripción, A5) with the operation that CAE calls. The address is set through Url.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PersonaServiceA5SoapBinding", [Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class PersonaServiceA5
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Declares the operation as document/literal with an empty SOAPAction. The Wrapped style
        ''' puts the four arguments inside one request element named getPersona in the service
        ''' namespace. Each argument element is unqualified, so it carries only the parameter name,
        ''' with no namespace. The reply is unwrapped the same way, and its personaReturn child
        ''' becomes the return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://a5.soap.ws.server.puc.sr/", ResponseNamespace:="http://a5.soap.ws.server.puc.sr/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getPersona(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal token As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal sign As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitRepresentada As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idPersona As Long) As <System.Xml.Serialization.XmlElementAttribute("personaReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> personaReturn
            ' Invoke finds this method through reflection by the string name and matches the array
            ' entries to its parameters by position. The name and the order token, sign,
            ' cuitRepresentada, idPersona must therefore follow any change to the signature. The
            ' call blocks until the reply is read. A SOAP fault is thrown as SoapException and an
            ' HTTP or network failure as WebException, so nothing is returned on failure. Both
            ' Long arguments are value types and are always written, so an unset id goes out as 0
            ' instead of being left out.
            Dim results() As Object = Me.Invoke("getPersona", New Object() {token, sign, cuitRepresentada, idPersona})
            ' Element 0 of results is the deserialized return value. A reply without a
            ' personaReturn element leaves it Nothing, and CType passes Nothing through, so
            ' callers need a Nothing test before reading any section.
            Return CType(results(0), personaReturn)
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class personaReturn

        ''' <summary>
        ''' Each property here maps to a child element named exactly like the property, with no
        ''' namespace prefix, so renaming a property makes it stay Nothing without any error. Every
        ''' section is Nothing when its element is absent, independently of the others.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property datosGenerales As datosGenerales

        ''' <summary>
        ''' The actividad and impuesto arrays and the category inside this section are optional too.
        ''' Reaching an item therefore needs a Nothing test at each level, for example
        ''' datosMonotributo, then its actividad array, then the item.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property datosMonotributo As datosMonotributo

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property datosRegimenGeneral As datosRegimenGeneral

        ''' <summary>
        ''' The three error sections are separate types, and nothing in these classes makes them
        ''' exclusive with the data sections. One reply can carry, for example, datosGenerales
        ''' together with errorMonotributo, so checking only one of them can miss the other.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorConstancia As errorConstancia

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorMonotributo As errorMonotributo

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorRegimenGeneral As errorRegimenGeneral

        ''' <summary>
        ''' The same metadata type is reused by personaListReturn, so a change to it affects both
        ''' replies.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property metadata As metadata

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class personaListReturn

        ''' <summary>
        ''' XmlElement on an array reads repeated persona elements that sit directly under the
        ''' parent, with no wrapping element. When none is present the property stays Nothing rather
        ''' than becoming an empty array, so loops over it need a Nothing test first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property persona As personaReturn()

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property metadata As metadata

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class dummyReturn

        ''' <summary>
        ''' Plain strings, each Nothing when its element is missing; none of the values is parsed or
        ''' checked by these classes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property appserver As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property authserver As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dbserver As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class metadata

        ''' <summary>
        ''' Date is a value type, so a missing fechaHora element leaves the default #1/1/0001
        ''' 12:00:00 AM instead of Nothing, and that cannot be told apart from a real value. The
        ''' element text is read as xs:dateTime, and text that does not parse makes deserialization,
        ''' and therefore getPersona, throw InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property fechaHora As Date

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property servidor As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class datosGenerales

        ''' <summary>
        ''' apellido, nombre and razonSocial are independent strings, and any of them is Nothing
        ''' when its element is absent, so display code that joins them must handle each one
        ''' missing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property apellido As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nombre As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property razonSocial As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property estadoClave As String

        ''' <summary>
        ''' A Long that reads as 0 when the element is absent. It has the same width as the
        ''' idPersona argument of getPersona, so the value can be passed back without narrowing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idPersona As Long

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoClave As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoPersona As String

        ''' <summary>
        ''' The wire element is named domicilioFiscal after this property, while domicilio only
        ''' names the .NET class. Renaming the class leaves the XML unchanged; renaming the property
        ''' does not.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property domicilioFiscal As domicilio

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class domicilio

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codPostal As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcionProvincia As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property direccion As String

        ''' <summary>
        ''' idProvincia is an Integer, so an absent element reads as 0 just like a real 0. A number
        ''' outside the Int32 range, for example 2147483648, makes deserialization throw
        ''' InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idProvincia As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property localidad As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoDomicilio As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class datosMonotributo

        ''' <summary>
        ''' Items are read from repeated actividad elements in document order. The array keeps that
        ''' order, and nothing here sorts by the orden value each item carries.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property actividad As actividad()

        ''' <summary>
        ''' The element is categoriaMonotributo while its type is categoria. It holds a single
        ''' object, not an array, unlike the other two members.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property categoriaMonotributo As categoria

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property impuesto As impuesto()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class datosRegimenGeneral

        ''' <summary>
        ''' datosRegimenGeneral reuses the actividad and impuesto item classes of datosMonotributo,
        ''' so a change to either class alters how both sections are read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property actividad As actividad()

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property impuesto As impuesto()

        ''' <summary>
        ''' Only this section carries regimen items. They are read from repeated regimen elements
        ''' and stay Nothing when there are none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property regimen As regimen()

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class actividad

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcionActividad As String

        ''' <summary>
        ''' idActividad is a Long, unlike the Integer ids of impuesto, regimen, categoria and
        ''' domicilio. Copying it into an Integer overflows for values above 2147483647.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idActividad As Long

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nomenclador As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property orden As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property periodo As Integer

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class impuesto

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcionImpuesto As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idImpuesto As Integer

        ''' <summary>
        ''' periodo is an Integer that reads as 0 when the element is missing; the same holds for
        ''' the periodo members of actividad, regimen and categoria.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property periodo As Integer

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class regimen

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcionRegimen As String

        ''' <summary>
        ''' Holds an idImpuesto of the same Integer type as impuesto.idImpuesto and
        ''' categoria.idImpuesto. Nothing in these classes relates them, so any matching between
        ''' items is left to the caller.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idImpuesto As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idRegimen As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property periodo As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoRegimen As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class categoria

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property descripcionCategoria As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idCategoria As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idImpuesto As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property periodo As Integer

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class errorConstancia

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property apellido As String

        ''' <summary>
        ''' The brackets only escape the Visual Basic keyword Error; the element name is still
        ''' error. Repeated error elements are read into a string array that is Nothing when there
        ''' are none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property [error] As String()

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idPersona As Long

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nombre As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class errorMonotributo

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property [error] As String()

        ''' <summary>
        ''' mensaje is one string beside the error array, so a reply can carry a message, a list of
        ''' errors, both or neither.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property mensaje As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/")>  _
    Partial Public Class errorRegimenGeneral

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property [error] As String()

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property mensaje As String

    End Class
End Namespace
