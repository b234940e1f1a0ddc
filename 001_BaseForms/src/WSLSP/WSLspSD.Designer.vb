Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BaseForms.WSLSP

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class ItemDetalleLiquidacionAvicolaSolicitud

        Private cuitClienteField As Long

        Private cuitClienteFieldSpecified As Boolean

        Private tipoLiquidacionField As Short

        Private codCategoriaField As Long

        Private codCategoriaFieldSpecified As Boolean

        Private cantidadField As Integer

        Private cantidadCabezasField As Integer

        Private cantidadCabezasFieldSpecified As Boolean

        Private cantidadKgVivoField As Integer

        Private cantidadKgVivoFieldSpecified As Boolean

        Private tipoCarneAviarField As Short

        Private tipoCarneAviarFieldSpecified As Boolean

        Private precioUnitarioField As Decimal

        Private alicuotaIVAField As Decimal

        Private alicuotaIVAFieldSpecified As Boolean

        Private liquidacionCompraAsociadaField() As LiquidacionCompraAsociada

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
        Public Property tipoLiquidacion() As Short
            Get
                Return Me.tipoLiquidacionField
            End Get
            Set
                Me.tipoLiquidacionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codCategoria() As Long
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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoCarneAviar() As Short
            Get
                Return Me.tipoCarneAviarField
            End Get
            Set
                Me.tipoCarneAviarField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tipoCarneAviarSpecified() As Boolean
            Get
                Return Me.tipoCarneAviarFieldSpecified
            End Get
            Set
                Me.tipoCarneAviarFieldSpecified = value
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
    Partial Public Class DTEAvicolaSolicitud

        Private tipoDTEField As TipoDTEAvicola

        Private nroDTEField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoDTE() As TipoDTEAvicola
            Get
                Return Me.tipoDTEField
            End Get
            Set
                Me.tipoDTEField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroDTE() As String
            Get
                Return Me.nroDTEField
            End Get
            Set
                Me.nroDTEField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class CondicionVentaSolicitud

        Private codigoField As Integer

        Private detalleField As String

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
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class DatosLiquidacionAvicolaSolicitud

        Private fechaComprobanteField As Date

        Private fechaOperacionField As Date

        Private codMotivoField As Short

        Private granjaField As DatosGranjaAvicola

        Private condicionVentaField() As CondicionVentaSolicitud

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaComprobante() As Date
            Get
                Return Me.fechaComprobanteField
            End Get
            Set
                Me.fechaComprobanteField = value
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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codMotivo() As Short
            Get
                Return Me.codMotivoField
            End Get
            Set
                Me.codMotivoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property granja() As DatosGranjaAvicola
            Get
                Return Me.granjaField
            End Get
            Set
                Me.granjaField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("condicionVenta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property condicionVenta() As CondicionVentaSolicitud()
            Get
                Return Me.condicionVentaField
            End Get
            Set
                Me.condicionVentaField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class ReceptorAvicolaSolicitud

        Private codCaracterField As Short

        Private tipoDocField As Short

        Private nroDocField As Long

        Private iibbField As String

        Private nombreApellidoField As String

        Private domicilioField As String

        Private nombreLocalidadField As String

        Private codProvinciaField As Short

        Private codProvinciaFieldSpecified As Boolean

        Private codigoPostalField As Short

        Private codigoPostalFieldSpecified As Boolean

        Private nroRUCAField As Long

        Private nroRUCAFieldSpecified As Boolean

        Private nroRenspaField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codCaracter() As Short
            Get
                Return Me.codCaracterField
            End Get
            Set
                Me.codCaracterField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipoDoc() As Short
            Get
                Return Me.tipoDocField
            End Get
            Set
                Me.tipoDocField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroDoc() As Long
            Get
                Return Me.nroDocField
            End Get
            Set
                Me.nroDocField = value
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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nombreApellido() As String
            Get
                Return Me.nombreApellidoField
            End Get
            Set
                Me.nombreApellidoField = value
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
        Public Property codProvincia() As Short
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
        Public Property codigoPostal() As Short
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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroRUCA() As Long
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
    Partial Public Class EmisorAvicolaSolicitud

        Private puntoVentaField As Integer

        Private tipoComprobanteField As Short

        Private nroComprobanteField As Integer

        Private codCaracterField As Short

        Private fechaInicioActividadesField As Date

        Private iibbField As String

        Private nroRUCAField As Long

        Private nroRUCAFieldSpecified As Boolean

        Private nroRenspaField As String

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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codCaracter() As Short
            Get
                Return Me.codCaracterField
            End Get
            Set
                Me.codCaracterField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property fechaInicioActividades() As Date
            Get
                Return Me.fechaInicioActividadesField
            End Get
            Set
                Me.fechaInicioActividadesField = value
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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroRUCA() As Long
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
    Partial Public Class GenerarLiquidacionAvicolaSolicitud

        Private codOperacionField As Short

        Private emisorField As EmisorAvicolaSolicitud

        Private receptorField As ReceptorAvicolaSolicitud

        Private datosLiquidacionField As DatosLiquidacionAvicolaSolicitud

        Private dteField() As DTEAvicolaSolicitud

        Private remitoField() As RemitoSolicitud

        Private itemDetalleLiquidacionField() As ItemDetalleLiquidacionAvicolaSolicitud

        Private resultadoProductivoField As ResultadoProductivoAvicolaSolicitud

        Private bonificacionesPenalizacionesField() As BonificacionPenalizacionAvicola

        Private gastoField() As GastoSolicitud

        Private tributoField() As TributoSolicitud

        Private datosAdicionalesField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codOperacion() As Short
            Get
                Return Me.codOperacionField
            End Get
            Set
                Me.codOperacionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property emisor() As EmisorAvicolaSolicitud
            Get
                Return Me.emisorField
            End Get
            Set
                Me.emisorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property receptor() As ReceptorAvicolaSolicitud
            Get
                Return Me.receptorField
            End Get
            Set
                Me.receptorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property datosLiquidacion() As DatosLiquidacionAvicolaSolicitud
            Get
                Return Me.datosLiquidacionField
            End Get
            Set
                Me.datosLiquidacionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("dte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dte() As DTEAvicolaSolicitud()
            Get
                Return Me.dteField
            End Get
            Set
                Me.dteField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("remito", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property remito() As RemitoSolicitud()
            Get
                Return Me.remitoField
            End Get
            Set
                Me.remitoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("itemDetalleLiquidacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemDetalleLiquidacion() As ItemDetalleLiquidacionAvicolaSolicitud()
            Get
                Return Me.itemDetalleLiquidacionField
            End Get
            Set
                Me.itemDetalleLiquidacionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property resultadoProductivo() As ResultadoProductivoAvicolaSolicitud
            Get
                Return Me.resultadoProductivoField
            End Get
            Set
                Me.resultadoProductivoField = value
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
    Partial Public Class RemitoSolicitud

        Private nroRemitoField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nroRemito() As String
            Get
                Return Me.nroRemitoField
            End Get
            Set
                Me.nroRemitoField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class TipoConceptoAvicolaRespuesta

        Private codigoField As Integer

        Private codigoFieldSpecified As Boolean

        Private tipoField As String

        Private descripcionField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codigo() As Integer
            Get
                Return Me.codigoField
            End Get
            Set
                Me.codigoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codigoSpecified() As Boolean
            Get
                Return Me.codigoFieldSpecified
            End Get
            Set
                Me.codigoFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipo() As String
            Get
                Return Me.tipoField
            End Get
            Set
                Me.tipoField = value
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
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class ConsultarConceptosAvicolaRespuesta

        Private conceptoField() As TipoConceptoAvicolaRespuesta

        Private erroresField() As CodigoDescripcion

        Private metadataField As Metadata

        <System.Xml.Serialization.XmlElementAttribute("concepto", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property concepto() As TipoConceptoAvicolaRespuesta()
            Get
                Return Me.conceptoField
            End Get
            Set
                Me.conceptoField = value
            End Set
        End Property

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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class AjusteMonetarioSolicitud

        Private precioUnitarioField As Decimal

        Private precioRecuperoField As Decimal

        Private precioRecuperoFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property precioUnitario() As Decimal
            Get
                Return Me.precioUnitarioField
            End Get
            Set
                Me.precioUnitarioField = value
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
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class AjusteFisicoSolicitud

        Private cantidadField As Integer

        Private cantidadCabezasField As Integer

        Private cantidadCabezasFieldSpecified As Boolean

        Private cantidadKgVivoField As Integer

        Private cantidadKgVivoFieldSpecified As Boolean

        Private cantidadPorCorteField As Integer

        Private cantidadPorCorteFieldSpecified As Boolean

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
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://serviciosjava.afip.gob.ar/wslsp/")>  _
    Partial Public Class ItemDetalleAjusteSolicitud

        Private nroItemAjustarField As Short

        Private ajusteFisicoField As AjusteFisicoSolicitud

        Private ajusteMonetarioField As AjusteMonetarioSolicitud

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
        Public Property ajusteFisico() As AjusteFisicoSolicitud
            Get
                Return Me.ajusteFisicoField
            End Get
            Set
                Me.ajusteFisicoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ajusteMonetario() As AjusteMonetarioSolicitud
            Get
                Return Me.ajusteMonetarioField
            End Get
            Set
                Me.ajusteMonetarioField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("ajusteCompraAsociada", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ajusteCompraAsociada() As LiquidacionCompraAsociada()
            Get
                Return Me.ajusteCompraAsociadaField
            End Get
            Set
                Me.ajusteCompraAsociadaField = value
            End Set
        End Property
    End Class

End Namespace
