' Defines the XML data shapes and asynchronous-result wrappers that a web-service client in this
' namespace exchanges with its service. Callers fill request shapes such as ClsFEXRequest and
' ClsFEXGetCMP, and XmlSerializer writes them into the call. The serializer also builds reply
' shapes such as FEXResponseAuthorize, FEXGetCMPResponse and FEXResponse_Cbte_Tipo, which callers
' then read property by property. Permiso, Cmp_asoc, Item and Opcional are nested inside both the
' outgoing request and the returned voucher. The CompletedEventArgs classes hand the first element
' of an asynchronous call's results array to the event handler as a typed Result.
Option Strict On
Option Explicit On


Namespace BaseForms.WSFEXv1
    
    ''' <summary>
    ''' One entry of a comprehensive list, reached through FEXResponse_Cbte_Tipo.FEXResultGet. No
    ''' XmlElementAttribute is applied, so each element name is the property name exactly as
    ''' spelled. Renaming a property therefore changes what the serializer reads from the reply.
    ''' XmlTypeAttribute binds the type to the XML namespace given there, and the reply must use
    ''' that namespace for the type to match.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXResponse_Cbte_Tipo
        
        ''' <summary>
        ''' Short holds only -32768 to 32767. Option Strict On forbids implicit narrowing, so
        ''' callers assigning an Integer must convert it explicitly. For example, CShort(40000)
        ''' throws OverflowException and never silently wraps.
        ''' </summary>
        Private cbte_IdField As Short
        
        Private cbte_DsField As String
        
        ''' <summary>
        ''' Both validity bounds are kept as plain strings and are never parsed here. A malformed or
        ''' empty date in the reply arrives unchanged, and any date comparison must be parsed by the
        ''' caller.
        ''' </summary>
        Private cbte_vig_desdeField As String
        
        Private cbte_vig_hastaField As String
        
        Public Property Cbte_Id() As Short
            Get
                Return Me.cbte_IdField
            End Get
            Set
                Me.cbte_IdField = value
            End Set
        End Property
        
        Public Property Cbte_Ds() As String
            Get
                Return Me.cbte_DsField
            End Get
            Set
                Me.cbte_DsField = value
            End Set
        End Property
        
        Public Property Cbte_vig_desde() As String
            Get
                Return Me.cbte_vig_desdeField
            End Get
            Set
                Me.cbte_vig_desdeField = value
            End Set
        End Property
        
        Public Property Cbte_vig_hasta() As String
            Get
                Return Me.cbte_vig_hastaField
            End Get
            Set
                Me.cbte_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Envelope for one list query. FEXResultGet carries the list, while FEXErr and FEXEvents carry
    ''' separate error and event blocks. The serializer fills only the members whose elements are
    ''' present in the reply, so any of the three can be Nothing. Check each one before
    ''' dereferencing it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponse_Cbte_Tipo
        
        ''' <summary>
        ''' When the list element is missing, the array stays Nothing. When the list is present but
        ''' has no entries, the array is empty. Use a null check before reading Length or looping
        ''' with For Each.
        ''' </summary>
        Private fEXResultGetField() As ClsFEXResponse_Cbte_Tipo
        
        ''' <summary>
        ''' Read alongside FEXResultGet. The class does not link the two, so a reply can populate
        ''' either one, both, or neither.
        ''' </summary>
        Private fEXErrField As ClsFEXErr
        
        ''' <summary>
        ''' Kept apart from FEXErr, so event content does not by itself mean the result is missing.
        ''' </summary>
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXResponse_Cbte_Tipo()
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
    ''' Voucher returned by a single-voucher lookup. Its fields up to Idioma_cbte and Items, plus
    ''' Opcionales and Fecha_pago, mirror ClsFEXRequest member for member. Between Items and
    ''' Opcionales it adds the Fecha_cbte_cae, Fch_venc_Cae, Cae, Resultado and Motivos_Obs fields.
    ''' The two classes share no base type, so moving data between them means copying each property
    ''' by hand.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXGetCMPR
        
        ''' <summary>
        ''' 64-bit identifier. It is value-typed, so an unset Id reads 0 rather than Nothing.
        ''' </summary>
        Private idField As Long
        
        ''' <summary>
        ''' The date is kept as text in whatever format the reply uses. This class performs no
        ''' DateTime conversion.
        ''' </summary>
        Private fecha_cbteField As String
        
        ''' <summary>
        ''' This property is spelled Cbte_tipo, while ClsFEXRequest spells it Cbte_Tipo. XML element
        ''' names are case-sensitive, so the two classes map to differently cased elements.
        ''' </summary>
        Private cbte_tipoField As Short
        
        Private punto_vtaField As Integer
        
        Private cbte_nroField As Long
        
        Private tipo_expoField As Short
        
        ''' <summary>
        ''' The text flag and the Permisos array below are independent fields. Nothing here keeps
        ''' one consistent with the other.
        ''' </summary>
        Private permiso_existenteField As String
        
        ''' <summary>
        ''' Each array element becomes a child element named Permiso inside a Permisos wrapper,
        ''' which is the serializer's default for an unattributed array.
        ''' </summary>
        Private permisosField() As Permiso
        
        Private dst_cmpField As Short
        
        Private clienteField As String
        
        ''' <summary>
        ''' Stored as Long, so leading zeros in the reply value are lost on reading. An absent
        ''' element leaves the field at 0.
        ''' </summary>
        Private cuit_pais_clienteField As Long
        
        Private domicilio_clienteField As String
        
        Private id_impositivoField As String
        
        Private moneda_IdField As String
        
        ''' <summary>
        ''' Decimal values are written and read with the invariant XML number format, whatever the
        ''' thread culture. For example, 1234.5 travels as "1234.5" even on a machine whose culture
        ''' uses a comma for decimals.
        ''' </summary>
        Private moneda_ctzField As Decimal
        
        Private obs_comercialesField As String
        
        ''' <summary>
        ''' The total is stored exactly as received. It is not recomputed from Items or checked
        ''' against them.
        ''' </summary>
        Private imp_totalField As Decimal
        
        Private obsField As String
        
        ''' <summary>
        ''' Same array rules as Permisos, with child elements named Cmp_asoc.
        ''' </summary>
        Private cmps_asocField() As Cmp_asoc
        
        Private forma_pagoField As String
        
        Private incotermsField As String
        
        Private incoterms_DsField As String
        
        Private idioma_cbteField As Short
        
        ''' <summary>
        ''' Line detail of the voucher, one Item per array element. Nothing on this class sums the
        ''' items or ties them to Imp_total.
        ''' </summary>
        Private itemsField() As Item
        
        ''' <summary>
        ''' The five string fields from here to Motivos_Obs have no counterpart in ClsFEXRequest.
        ''' Copying a request into this type leaves them Nothing unless the reply supplies them.
        ''' </summary>
        Private fecha_cbte_caeField As String
        
        Private fch_venc_CaeField As String
        
        Private caeField As String
        
        Private resultadoField As String
        
        Private motivos_ObsField As String
        
        ''' <summary>
        ''' Free-form Id/Valor pairs. A duplicate Id is kept as a separate element, since the array
        ''' does no lookup or de-duplication.
        ''' </summary>
        Private opcionalesField() As Opcional
        
        Private fecha_pagoField As String
        
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property Fecha_cbte() As String
            Get
                Return Me.fecha_cbteField
            End Get
            Set
                Me.fecha_cbteField = value
            End Set
        End Property
        
        Public Property Cbte_tipo() As Short
            Get
                Return Me.cbte_tipoField
            End Get
            Set
                Me.cbte_tipoField = value
            End Set
        End Property
        
        Public Property Punto_vta() As Integer
            Get
                Return Me.punto_vtaField
            End Get
            Set
                Me.punto_vtaField = value
            End Set
        End Property
        
        Public Property Cbte_nro() As Long
            Get
                Return Me.cbte_nroField
            End Get
            Set
                Me.cbte_nroField = value
            End Set
        End Property
        
        Public Property Tipo_expo() As Short
            Get
                Return Me.tipo_expoField
            End Get
            Set
                Me.tipo_expoField = value
            End Set
        End Property
        
        Public Property Permiso_existente() As String
            Get
                Return Me.permiso_existenteField
            End Get
            Set
                Me.permiso_existenteField = value
            End Set
        End Property
        
        Public Property Permisos() As Permiso()
            Get
                Return Me.permisosField
            End Get
            Set
                Me.permisosField = value
            End Set
        End Property
        
        Public Property Dst_cmp() As Short
            Get
                Return Me.dst_cmpField
            End Get
            Set
                Me.dst_cmpField = value
            End Set
        End Property
        
        Public Property Cliente() As String
            Get
                Return Me.clienteField
            End Get
            Set
                Me.clienteField = value
            End Set
        End Property
        
        Public Property Cuit_pais_cliente() As Long
            Get
                Return Me.cuit_pais_clienteField
            End Get
            Set
                Me.cuit_pais_clienteField = value
            End Set
        End Property
        
        Public Property Domicilio_cliente() As String
            Get
                Return Me.domicilio_clienteField
            End Get
            Set
                Me.domicilio_clienteField = value
            End Set
        End Property
        
        Public Property Id_impositivo() As String
            Get
                Return Me.id_impositivoField
            End Get
            Set
                Me.id_impositivoField = value
            End Set
        End Property
        
        Public Property Moneda_Id() As String
            Get
                Return Me.moneda_IdField
            End Get
            Set
                Me.moneda_IdField = value
            End Set
        End Property
        
        Public Property Moneda_ctz() As Decimal
            Get
                Return Me.moneda_ctzField
            End Get
            Set
                Me.moneda_ctzField = value
            End Set
        End Property
        
        Public Property Obs_comerciales() As String
            Get
                Return Me.obs_comercialesField
            End Get
            Set
                Me.obs_comercialesField = value
            End Set
        End Property
        
        Public Property Imp_total() As Decimal
            Get
                Return Me.imp_totalField
            End Get
            Set
                Me.imp_totalField = value
            End Set
        End Property
        
        Public Property Obs() As String
            Get
                Return Me.obsField
            End Get
            Set
                Me.obsField = value
            End Set
        End Property
        
        Public Property Cmps_asoc() As Cmp_asoc()
            Get
                Return Me.cmps_asocField
            End Get
            Set
                Me.cmps_asocField = value
            End Set
        End Property
        
        Public Property Forma_pago() As String
            Get
                Return Me.forma_pagoField
            End Get
            Set
                Me.forma_pagoField = value
            End Set
        End Property
        
        Public Property Incoterms() As String
            Get
                Return Me.incotermsField
            End Get
            Set
                Me.incotermsField = value
            End Set
        End Property
        
        Public Property Incoterms_Ds() As String
            Get
                Return Me.incoterms_DsField
            End Get
            Set
                Me.incoterms_DsField = value
            End Set
        End Property
        
        Public Property Idioma_cbte() As Short
            Get
                Return Me.idioma_cbteField
            End Get
            Set
                Me.idioma_cbteField = value
            End Set
        End Property
        
        Public Property Items() As Item()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
        
        Public Property Fecha_cbte_cae() As String
            Get
                Return Me.fecha_cbte_caeField
            End Get
            Set
                Me.fecha_cbte_caeField = value
            End Set
        End Property
        
        Public Property Fch_venc_Cae() As String
            Get
                Return Me.fch_venc_CaeField
            End Get
            Set
                Me.fch_venc_CaeField = value
            End Set
        End Property
        
        Public Property Cae() As String
            Get
                Return Me.caeField
            End Get
            Set
                Me.caeField = value
            End Set
        End Property
        
        Public Property Resultado() As String
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        Public Property Motivos_Obs() As String
            Get
                Return Me.motivos_ObsField
            End Get
            Set
                Me.motivos_ObsField = value
            End Set
        End Property
        
        Public Property Opcionales() As Opcional()
            Get
                Return Me.opcionalesField
            End Get
            Set
                Me.opcionalesField = value
            End Set
        End Property
        
        Public Property Fecha_pago() As String
            Get
                Return Me.fecha_pagoField
            End Get
            Set
                Me.fecha_pagoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Shared by ClsFEXRequest and ClsFEXGetCMPR through their Permisos arrays. A Permiso instance
    ''' assigned into one array is the same object if also placed in another.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class Permiso
        
        Private id_permisoField As String
        
        ''' <summary>
        ''' Integer with no range check. Unset values serialize as 0, because a value type with no
        ''' companion Specified member is always written.
        ''' </summary>
        Private dst_mercField As Integer
        
        Public Property Id_permiso() As String
            Get
                Return Me.id_permisoField
            End Get
            Set
                Me.id_permisoField = value
            End Set
        End Property
        
        Public Property Dst_merc() As Integer
            Get
                Return Me.dst_mercField
            End Get
            Set
                Me.dst_mercField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reference to another voucher, listed in the Cmps_asoc arrays of both request and result. All
    ''' four members are value types, so each always appears in the serialized output, at 0 when
    ''' unset.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class Cmp_asoc
        
        Private cbte_tipoField As Short
        
        Private cbte_punto_vtaField As Integer
        
        Private cbte_nroField As Long
        
        Private cbte_cuitField As Long
        
        Public Property Cbte_tipo() As Short
            Get
                Return Me.cbte_tipoField
            End Get
            Set
                Me.cbte_tipoField = value
            End Set
        End Property
        
        Public Property Cbte_punto_vta() As Integer
            Get
                Return Me.cbte_punto_vtaField
            End Get
            Set
                Me.cbte_punto_vtaField = value
            End Set
        End Property
        
        Public Property Cbte_nro() As Long
            Get
                Return Me.cbte_nroField
            End Get
            Set
                Me.cbte_nroField = value
            End Set
        End Property
        
        Public Property Cbte_cuit() As Long
            Get
                Return Me.cbte_cuitField
            End Get
            Set
                Me.cbte_cuitField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One line of a voucher. Each property is an independent stored value. For example, with
    ''' Pro_qty 2 and Pro_precio_uni 10, Pro_total_item stays 0 unless the caller assigns it,
    ''' because nothing multiplies or subtracts Pro_bonificacion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class Item
        
        Private pro_codigoField As String
        
        Private pro_dsField As String
        
        ''' <summary>
        ''' Decimal quantity, so fractional amounts such as 2.5 are representable. It is written in
        ''' invariant format like the other Decimal fields.
        ''' </summary>
        Private pro_qtyField As Decimal
        
        Private pro_umedField As Integer
        
        Private pro_precio_uniField As Decimal
        
        Private pro_bonificacionField As Decimal
        
        ''' <summary>
        ''' Not derived from the fields above it. Whatever the caller assigns is exactly what gets
        ''' serialized.
        ''' </summary>
        Private pro_total_itemField As Decimal
        
        Public Property Pro_codigo() As String
            Get
                Return Me.pro_codigoField
            End Get
            Set
                Me.pro_codigoField = value
            End Set
        End Property
        
        Public Property Pro_ds() As String
            Get
                Return Me.pro_dsField
            End Get
            Set
                Me.pro_dsField = value
            End Set
        End Property
        
        Public Property Pro_qty() As Decimal
            Get
                Return Me.pro_qtyField
            End Get
            Set
                Me.pro_qtyField = value
            End Set
        End Property
        
        Public Property Pro_umed() As Integer
            Get
                Return Me.pro_umedField
            End Get
            Set
                Me.pro_umedField = value
            End Set
        End Property
        
        Public Property Pro_precio_uni() As Decimal
            Get
                Return Me.pro_precio_uniField
            End Get
            Set
                Me.pro_precio_uniField = value
            End Set
        End Property
        
        Public Property Pro_bonificacion() As Decimal
            Get
                Return Me.pro_bonificacionField
            End Get
            Set
                Me.pro_bonificacionField = value
            End Set
        End Property
        
        Public Property Pro_total_item() As Decimal
            Get
                Return Me.pro_total_itemField
            End Get
            Set
                Me.pro_total_itemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Generic identifier/value pair carried in the Opcionales arrays. Both members are strings, so
    ''' a Nothing Valor is omitted from the XML rather than written as empty.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class Opcional
        
        Private idField As String
        
        Private valorField As String
        
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property Valor() As String
            Get
                Return Me.valorField
            End Get
            Set
                Me.valorField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Envelope for the single-voucher lookup. Unlike FEXResponse_Cbte_Tipo, FEXResultGet here is
    ''' one object rather than an array, so a missing result shows up as Nothing, not as an empty
    ''' list.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXGetCMPResponse
        
        ''' <summary>
        ''' Filled only when the reply contains the result element. Read FEXErr in the same instance
        ''' to tell a failed lookup from a successful one.
        ''' </summary>
        Private fEXResultGetField As ClsFEXGetCMPR
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultGet() As ClsFEXGetCMPR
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
    ''' Key that selects one voucher: type, point, and number. The reply to it is a ClsFEXGetCMPR
    ''' inside FEXGetCMPResponse. All three members are value types, so a field left unset is still
    ''' sent, as 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXGetCMP
        
        Private cbte_tipoField As Short
        
        Private punto_vtaField As Integer
        
        Private cbte_nroField As Long
        
        Public Property Cbte_tipo() As Short
            Get
                Return Me.cbte_tipoField
            End Get
            Set
                Me.cbte_tipoField = value
            End Set
        End Property
        
        Public Property Punto_vta() As Integer
            Get
                Return Me.punto_vtaField
            End Get
            Set
                Me.punto_vtaField = value
            End Set
        End Property
        
        Public Property Cbte_nro() As Long
            Get
                Return Me.cbte_nroField
            End Get
            Set
                Me.cbte_nroField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Outcome of an authorization request, wrapped by FEXResponseAuthorize. Its Cbte_tipo,
    ''' Punto_vta and Cbte_nro carry the same kinds of values as ClsFEXRequest.Cbte_Tipo, Punto_vta
    ''' and Cbte_nro. The class itself does not compare them with the request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXOutAuthorize
        
        Private idField As Long
        
        Private cuitField As Long
        
        Private cbte_tipoField As Short
        
        Private punto_vtaField As Integer
        
        Private cbte_nroField As Long
        
        ''' <summary>
        ''' This string and the date strings after it are kept exactly as received. No format or
        ''' emptiness check happens here.
        ''' </summary>
        Private caeField As String
        
        Private fch_venc_CaeField As String
        
        Private fch_cbteField As String
        
        Private resultadoField As String
        
        ''' <summary>
        ''' Separate flag from Resultado. Callers read both; this class derives neither from the
        ''' other.
        ''' </summary>
        Private reprocesoField As String
        
        Private motivos_ObsField As String
        
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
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
        
        Public Property Cbte_tipo() As Short
            Get
                Return Me.cbte_tipoField
            End Get
            Set
                Me.cbte_tipoField = value
            End Set
        End Property
        
        Public Property Punto_vta() As Integer
            Get
                Return Me.punto_vtaField
            End Get
            Set
                Me.punto_vtaField = value
            End Set
        End Property
        
        Public Property Cbte_nro() As Long
            Get
                Return Me.cbte_nroField
            End Get
            Set
                Me.cbte_nroField = value
            End Set
        End Property
        
        Public Property Cae() As String
            Get
                Return Me.caeField
            End Get
            Set
                Me.caeField = value
            End Set
        End Property
        
        Public Property Fch_venc_Cae() As String
            Get
                Return Me.fch_venc_CaeField
            End Get
            Set
                Me.fch_venc_CaeField = value
            End Set
        End Property
        
        Public Property Fch_cbte() As String
            Get
                Return Me.fch_cbteField
            End Get
            Set
                Me.fch_cbteField = value
            End Set
        End Property
        
        Public Property Resultado() As String
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        Public Property Reproceso() As String
            Get
                Return Me.reprocesoField
            End Get
            Set
                Me.reprocesoField = value
            End Set
        End Property
        
        Public Property Motivos_Obs() As String
            Get
                Return Me.motivos_ObsField
            End Get
            Set
                Me.motivos_ObsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Envelope for the authorization reply. As in the other envelopes, FEXResultAuth, FEXErr and
    ''' FEXEvents are filled independently by the serializer, and any of them may be Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class FEXResponseAuthorize
        
        ''' <summary>
        ''' Nothing when the reply carries no result element. Dereferencing it without a check then
        ''' raises NullReferenceException.
        ''' </summary>
        Private fEXResultAuthField As ClsFEXOutAuthorize
        
        Private fEXErrField As ClsFEXErr
        
        Private fEXEventsField As ClsFEXEvents
        
        Public Property FEXResultAuth() As ClsFEXOutAuthorize
            Get
                Return Me.fEXResultAuthField
            End Get
            Set
                Me.fEXResultAuthField = value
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
    ''' Request body for authorization, filled by the caller before the call is made. Value-typed
    ''' members such as Id, Cbte_nro and Imp_total are always serialized and default to 0. String
    ''' and array members left Nothing are omitted from the XML entirely. An array set to a
    ''' zero-length value is written as an empty wrapper element instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class ClsFEXRequest
        
        Private idField As Long
        
        Private fecha_cbteField As String
        
        ''' <summary>
        ''' Spelled with a capital T, unlike Cbte_tipo on ClsFEXGetCMPR, ClsFEXGetCMP and Cmp_asoc.
        ''' The element name follows this exact casing.
        ''' </summary>
        Private cbte_TipoField As Short
        
        Private punto_vtaField As Integer
        
        Private cbte_nroField As Long
        
        Private tipo_expoField As Short
        
        Private permiso_existenteField As String
        
        ''' <summary>
        ''' Callers own these arrays. The property returns the stored reference, so changing an
        ''' element after assignment also changes what will be serialized.
        ''' </summary>
        Private permisosField() As Permiso
        
        Private dst_cmpField As Short
        
        Private clienteField As String
        
        Private cuit_pais_clienteField As Long
        
        Private domicilio_clienteField As String
        
        Private id_impositivoField As String
        
        Private moneda_IdField As String
        
        ''' <summary>
        ''' No link to Moneda_Id is enforced. The serializer writes the Decimal as-is in invariant
        ''' format.
        ''' </summary>
        Private moneda_ctzField As Decimal
        
        Private obs_comercialesField As String
        
        Private imp_totalField As Decimal
        
        Private obsField As String
        
        Private cmps_asocField() As Cmp_asoc
        
        Private forma_pagoField As String
        
        Private incotermsField As String
        
        Private incoterms_DsField As String
        
        Private idioma_cbteField As Short
        
        ''' <summary>
        ''' Each line becomes an Item element in order. An empty array still produces the Items
        ''' wrapper, while Nothing omits it.
        ''' </summary>
        Private itemsField() As Item
        
        ''' <summary>
        ''' Order of the pairs is preserved as given in the array.
        ''' </summary>
        Private opcionalesField() As Opcional
        
        Private fecha_pagoField As String
        
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property Fecha_cbte() As String
            Get
                Return Me.fecha_cbteField
            End Get
            Set
                Me.fecha_cbteField = value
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
        
        Public Property Punto_vta() As Integer
            Get
                Return Me.punto_vtaField
            End Get
            Set
                Me.punto_vtaField = value
            End Set
        End Property
        
        Public Property Cbte_nro() As Long
            Get
                Return Me.cbte_nroField
            End Get
            Set
                Me.cbte_nroField = value
            End Set
        End Property
        
        Public Property Tipo_expo() As Short
            Get
                Return Me.tipo_expoField
            End Get
            Set
                Me.tipo_expoField = value
            End Set
        End Property
        
        Public Property Permiso_existente() As String
            Get
                Return Me.permiso_existenteField
            End Get
            Set
                Me.permiso_existenteField = value
            End Set
        End Property
        
        Public Property Permisos() As Permiso()
            Get
                Return Me.permisosField
            End Get
            Set
                Me.permisosField = value
            End Set
        End Property
        
        Public Property Dst_cmp() As Short
            Get
                Return Me.dst_cmpField
            End Get
            Set
                Me.dst_cmpField = value
            End Set
        End Property
        
        Public Property Cliente() As String
            Get
                Return Me.clienteField
            End Get
            Set
                Me.clienteField = value
            End Set
        End Property
        
        Public Property Cuit_pais_cliente() As Long
            Get
                Return Me.cuit_pais_clienteField
            End Get
            Set
                Me.cuit_pais_clienteField = value
            End Set
        End Property
        
        Public Property Domicilio_cliente() As String
            Get
                Return Me.domicilio_clienteField
            End Get
            Set
                Me.domicilio_clienteField = value
            End Set
        End Property
        
        Public Property Id_impositivo() As String
            Get
                Return Me.id_impositivoField
            End Get
            Set
                Me.id_impositivoField = value
            End Set
        End Property
        
        Public Property Moneda_Id() As String
            Get
                Return Me.moneda_IdField
            End Get
            Set
                Me.moneda_IdField = value
            End Set
        End Property
        
        Public Property Moneda_ctz() As Decimal
            Get
                Return Me.moneda_ctzField
            End Get
            Set
                Me.moneda_ctzField = value
            End Set
        End Property
        
        Public Property Obs_comerciales() As String
            Get
                Return Me.obs_comercialesField
            End Get
            Set
                Me.obs_comercialesField = value
            End Set
        End Property
        
        Public Property Imp_total() As Decimal
            Get
                Return Me.imp_totalField
            End Get
            Set
                Me.imp_totalField = value
            End Set
        End Property
        
        Public Property Obs() As String
            Get
                Return Me.obsField
            End Get
            Set
                Me.obsField = value
            End Set
        End Property
        
        Public Property Cmps_asoc() As Cmp_asoc()
            Get
                Return Me.cmps_asocField
            End Get
            Set
                Me.cmps_asocField = value
            End Set
        End Property
        
        Public Property Forma_pago() As String
            Get
                Return Me.forma_pagoField
            End Get
            Set
                Me.forma_pagoField = value
            End Set
        End Property
        
        Public Property Incoterms() As String
            Get
                Return Me.incotermsField
            End Get
            Set
                Me.incotermsField = value
            End Set
        End Property
        
        Public Property Incoterms_Ds() As String
            Get
                Return Me.incoterms_DsField
            End Get
            Set
                Me.incoterms_DsField = value
            End Set
        End Property
        
        Public Property Idioma_cbte() As Short
            Get
                Return Me.idioma_cbteField
            End Get
            Set
                Me.idioma_cbteField = value
            End Set
        End Property
        
        Public Property Items() As Item()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
        
        Public Property Opcionales() As Opcional()
            Get
                Return Me.opcionalesField
            End Get
            Set
                Me.opcionalesField = value
            End Set
        End Property
        
        Public Property Fecha_pago() As String
            Get
                Return Me.fecha_pagoField
            End Get
            Set
                Me.fecha_pagoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Delivers the outcome of an asynchronous authorization call. The results array stores the
    ''' call's return values, with the typed reply in slot 0. Error, Cancelled and UserState come
    ''' from AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXAuthorizeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array reference passed to the constructor. The constructor does not copy it.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly constructs these arguments. The exception and
        ''' cancelled values decide whether Result will throw.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' No check is made for a Nothing or empty array. Result relies on slot 0 existing.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Read Error and Cancelled first. Reading Result when either is set throws instead of
        ''' returning.
        ''' </summary>
        Public ReadOnly Property Result() As FEXResponseAuthorize
            Get
                ' The inherited check throws TargetInvocationException wrapping Error when an
                ' error was recorded, and InvalidOperationException when the call was cancelled.
                ' The cast below runs only when neither applies.
                Me.RaiseExceptionIfNecessary
                ' Option Strict requires this explicit conversion from Object. A slot holding
                ' another type raises InvalidCastException. A Nothing slot returns Nothing, and an
                ' empty array raises IndexOutOfRangeException.
                Return CType(Me.results(0),FEXResponseAuthorize)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the asynchronous single-voucher lookup. The typed reply is the
    ''' FEXGetCMPResponse in results slot 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetCMPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXGetCMPResponse
            Get
                ' Throws for a recorded error or a cancellation before any cast, so a handler
                ' reading Result first must be ready to catch.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEXGetCMPResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the list query whose reply is FEXResponse_Cbte_Tipo. Result yields
    ''' the envelope, and its FEXResultGet array may still be Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_Cbte_TipoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_Cbte_Tipo
            Get
                ' The same guard as the other Result properties. Inspect Error and Cancelled
                ' before touching Result, or the read throws.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEXResponse_Cbte_Tipo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_Tex.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_Tipo_ExpoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_Tex
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast succeeds only when slot 0 holds a FEXResponse_Tex or Nothing.
                Return CType(Me.results(0),FEXResponse_Tex)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_Inc.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_IncotermsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_Inc
            Get
                Me.RaiseExceptionIfNecessary
                ' If the call's results array is empty, this index raises
                ' IndexOutOfRangeException.
                Return CType(Me.results(0),FEXResponse_Inc)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_Idi.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_IdiomasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_Idi
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the stored object reference, so repeated reads yield the same instance.
                Return CType(Me.results(0),FEXResponse_Idi)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_Umed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_UMedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_Umed
            Get
                Me.RaiseExceptionIfNecessary
                ' Only slot 0 is read. Any further elements in the array are ignored.
                Return CType(Me.results(0),FEXResponse_Umed)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_DST_pais.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_DST_paisCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_DST_pais
            Get
                Me.RaiseExceptionIfNecessary
                ' A different object type in slot 0 raises InvalidCastException here.
                Return CType(Me.results(0),FEXResponse_DST_pais)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_DST_cuit.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_DST_CUITCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_DST_cuit
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast happens only after the error and cancellation checks have passed.
                Return CType(Me.results(0),FEXResponse_DST_cuit)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_Mon.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_MONCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_Mon
            Get
                Me.RaiseExceptionIfNecessary
                ' The result is Nothing when slot 0 is Nothing, so check before using the
                ' envelope.
                Return CType(Me.results(0),FEXResponse_Mon)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_Mon_CON_COTIZACION.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_MON_CON_COTIZACIONCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_Mon_CON_COTIZACION
            Get
                Me.RaiseExceptionIfNecessary
                ' As in every CompletedEventArgs class here, the cast is unchecked beyond the
                ' runtime type test.
                Return CType(Me.results(0),FEXResponse_Mon_CON_COTIZACION)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponseLast_CMP.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetLast_CMPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponseLast_CMP
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws before returning when the call failed or was cancelled, so a handler may
                ' never see a partial result.
                Return CType(Me.results(0),FEXResponseLast_CMP)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as DummyResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXDummyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As DummyResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The array is shared with whoever constructed these arguments, so a later change
                ' to slot 0 would show through here.
                Return CType(Me.results(0),DummyResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose results slot 0 is read as FEXResponse_Ctz.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_CtzCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_Ctz
            Get
                Me.RaiseExceptionIfNecessary
                ' The same sequence as the other Result properties: the inherited check first,
                ' then a cast of slot 0.
                Return CType(Me.results(0),FEXResponse_Ctz)
            End Get
        End Property
    End Class
    
End Namespace
